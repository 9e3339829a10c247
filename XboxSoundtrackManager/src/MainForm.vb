Imports System.IO
Imports System.Xml
Imports StDB
Imports XboxSoundtrackManager.Un4seen.BassLib21

Public Class MainForm

    ''' <summary>
    ''' This equals the Status column's designed width.
    ''' </summary>
    Private Const columnSize As Integer = 70

    Private SPG As StatusProgressBar

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        InitializeStatusBar()
    End Sub

    Private Sub InitializeStatusBar()
        With Me.Controls
            .AddRange(New Control() {stbMain})

            With prgMain
                .Maximum = 100
                .Step = 1
                .TabIndex = 2
            End With

            With pnlStatus1
                .Style = StatusBarPanelStyle.Text
                .Text = "Ready"
                .AutoSize = StatusBarPanelAutoSize.Spring
            End With

            With pnlStatus2
                .MinWidth = 150
                .Width = 150
                .AutoSize = StatusBarPanelAutoSize.Contents
            End With

            With pnlStatus3
                .Alignment = HorizontalAlignment.Center
                .Text = "Disconnected"
                .AutoSize = StatusBarPanelAutoSize.Contents
            End With

            With pnlStatus4
                .Text = Now.Date
                .AutoSize = StatusBarPanelAutoSize.Contents
            End With

            With pnlStatus5
                .MinWidth = 70
                .Text = Now.ToShortTimeString
                .AutoSize = StatusBarPanelAutoSize.Contents
            End With

            With stbMain
                ' pnlStatus2 is left out here. It is only added while the progress bar is shown.
                .Panels.AddRange(New StatusBarPanel() {pnlStatus1, pnlStatus3, pnlStatus4, pnlStatus5})
                .ShowPanels = True
            End With
        End With
    End Sub

#Region "Declarations"

    Public DB As SoundtrackDB
    Private intFileSize As Integer
    Private blnUploading As Boolean = False
    Private blnBusy As Boolean = False
    Private dblFileTime As Double
    Private songQueue As New Queue
    Private sqiCurrent As SongQueueItem
    Public prgMain As New ProgressBar
    Private stbMain As New StatusBar
    Public pnlStatus1 As New StatusBarPanel
    Public pnlStatus2 As New StatusBarPanel
    Public pnlStatus3 As New StatusBarPanel
    Public pnlStatus4 As New StatusBarPanel
    Public pnlStatus5 As New StatusBarPanel
#End Region

#Region "Methods"

    Public Sub Connect(ByVal strIP As String, Optional ByVal intPort As Integer = 21, _
    Optional ByVal strUser As String = "xbox", _
    Optional ByVal strPass As String = "xbox")
        ' Start connecting.

        On Error GoTo generalError


        Dim xboxDevice As New StDB.Xbox(strIP, strUser, strPass, intPort)

        DB = New StDB.SoundtrackDB(xboxDevice)
        DB.Open(xboxDevice)

        ' The handlers are attached after DB.Open, so transfers made while opening never reach
        ' them, and before anything else can fail while the menus show connected.
        AddHandler xboxDevice.OnTransferStarted, AddressOf Me.XboxTransferStarted
        AddHandler xboxDevice.OnTransferProgress, AddressOf Me.XboxTransferProgress
        AddHandler xboxDevice.OnTransferComplete, AddressOf Me.XboxTransferComplete

        MenuButtons(True)
        pnlStatus3.Text = "Connected"

        frmConnect.Close()

        DB.Fill(tvXbox)
        lvXbox.Items.Clear()
        ' Counts all descendants, not just direct children.
        Dim intNodeCount As Integer = tvXbox.TopNode.GetNodeCount(True)
        ' If the node count is 0 (no nodes to expand) then we hilight the top
        ' because you can't expand it to hilight the first subnode.
        If intNodeCount = 0 Then
            tvXbox.SelectedNode = tvXbox.TopNode
        Else
            tvXbox.SelectedNode = tvXbox.TopNode.FirstNode
        End If

        ' Overwrites the settings file with only the latest address.
        WriteSettings(strIP)

        Return

' Any failure while connecting only shows the message. If it happens before MenuButtons, the menus
' stay in the disconnected state.
generalError:
        MsgBox(Err.Description)

        Return

    End Sub

    Private Sub Disconnect()
        ' Cleanup the device.
        SaveSTDB()
        ' The database is saved and uploaded first, while the connection is still open.
        DB.Xbox.Disconnect()
        pnlStatus3.Text = "Disconnected"
        MenuButtons(False)
    End Sub

    Private Sub AddSong(ByVal sqiItem As SongQueueItem)
        ' Set the uploading flag to true so our flag says the next
        ' xboxevent handled belongs to us.
        blnUploading = True
        pnlStatus1.Text = "Uploading file..."
        ' Update our status.
        sqiItem.ListViewItem.SubItems(1).Text = "Transfering"
        ' Create the data and upload the file.
        sqiItem.Soundtrack.Add(sqiItem.SongTime, sqiItem.SongName).Upload(sqiItem.OutputFile)
    End Sub

    Private Sub AddSoundtrack(ByVal strName As String)
        DB.Add(strName)
        SaveSTDB()
        DB.Fill(tvXbox)
        lvXbox.Items.Clear()
        tvXbox.SelectedNode = tvXbox.TopNode.LastNode
    End Sub

    Private Sub SaveSTDB()
        ' Clearing the flag keeps the ST.DB transfer's events from driving the song progress bar
        ' or touching sqiCurrent.
        blnUploading = False
        pnlStatus1.Text = "Uploading ST.DB..."
        DB.Save()
        DB.Upload()
    End Sub

    Private Sub XboxTransferStarted(ByVal sender As Object, ByVal e As System.EventArgs)
        If blnUploading Then
            ' A transfer was started while we were already uploading
            ' A transfer from the other is already in progress, it can only be ours.
            prgMain.Maximum = intFileSize
            ShowProgressBar()
        End If
    End Sub

    Private Sub XboxTransferProgress(ByVal sender As StDB.Xbox, ByVal byteCount As Long)
        ' Handle upload progress
        If blnUploading Then
            prgMain.Value = CInt(byteCount)
        End If
    End Sub

    ''' <summary>
    ''' Songs are handled one at a time. Each completed upload deletes its temp file, records the
    ''' result, and then converts the next queued song. When the queue is empty, it saves the
    ''' database instead.
    ''' </summary>
    Private Sub XboxTransferComplete(ByVal sender As StDB.Xbox, ByVal e As StDB.XboxEventArgs)
        If blnUploading Then
            ' Hide the progress bar.
            HideProgressBar()
            ' Delete the file.
            File.Delete(sqiCurrent.OutputFile)
            If e.Failed Then
                ' If it failed set status to failed.
                sqiCurrent.ListViewItem.SubItems(1).Text = "Failed"
            Else
                ' If it succeeded, set status to success.
                sqiCurrent.ListViewItem.SubItems(1).Text = "Success"
            End If
            StDB.SoundtrackDB.SoundtrackChanged(sqiCurrent.Node, lvXbox)
            ' If the current queue has something in it then start it up and lets go!
            If songQueue.Count > 0 Then
                ConvertToWMA(CType(songQueue.Dequeue, SongQueueItem))
            Else
                System.Threading.Thread.Sleep(1000)
                QueueIsEmpty()
            End If
        Else
            pnlStatus1.Text = "Ready"
        End If
    End Sub

    ''' <summary>
    ''' Undoes the column widths changed in mnuPUpload_Click. The two must stay paired, or the Name
    ''' column drifts by columnSize each run.
    ''' </summary>
    Private Sub QueueIsEmpty()
        ' Set our column width back
        With lvPC.Columns(0)
            .Width = .Width + columnSize
        End With
        With lvPC.Columns(1)
            .Width = .Width - columnSize
        End With
        ' Blank the status info for the next run.
        Dim lviItem As ListViewItem
        For Each lviItem In lvPC.Items
            lviItem.SubItems(1).Text = ""
        Next
        mnuPUpload.Enabled = True
        SaveSTDB()
    End Sub

    Private Sub WriteSettings(ByVal strIP As String)
        ' Save our settings to settings.xml

        'Start with an XMLTextWriter
        Dim xwSettings As New XmlTextWriter(strSettingsPath, System.Text.Encoding.UTF8)
        With xwSettings
            'Write Starting node
            .WriteStartElement("Settings")
            ' The newline and tab only indent the file so it is readable.
            .WriteString(vbNewLine & vbTab)

            .WriteElementString("IPAddress", strIP)

            ' Close Settings
            .WriteString(vbNewLine)
            .WriteEndElement()

            ' Close the file
            .Close()
        End With
    End Sub

    Public Sub MenuButtons(ByVal blnStatus As Boolean)
        mnuCConnect.Enabled = Not blnStatus
        mnuCDisconnect.Enabled = blnStatus
        mnuPUpload.Enabled = blnStatus
        mnuSoundtrack.Enabled = blnStatus
    End Sub

    ''' <summary>
    ''' Returns Nothing when no item has a matching Tag.
    ''' </summary>
    Private Function GetListViewItemFromTag(ByVal strTag As String, ByVal lvItem As ListView) As ListViewItem
        For Each lviItem As ListViewItem In lvItem.Items
            If lviItem.Tag = strTag Then
                Return lviItem
            End If
        Next
    End Function

    Private Function RandomFile() As String
        Dim strNewFile As String
        Dim intCount As Integer

        ' Seeds Rnd from the system timer, so names differ between runs.
        Randomize()

        strNewFile &= Application.StartupPath & "\temp\"
        For intCount = 1 To 10
            ' Rnd is in [0, 1), so 25 * Rnd + 97 lies in [97, 122). After CInt rounding this gives
            ' 97 to 122, the letters a to z.
            strNewFile &= Chr(CInt((25 * Rnd()) + 97))
        Next
        strNewFile &= ".xsm"

        Return strNewFile
    End Function

    Public Sub ShowProgressBar()
        prgMain.Value = 0
        ' Need to set it to 0 in case of a second run and it exceeds the old maximum.

        ' Resets the panels to default and tosses the progressbar into the first column.
        With stbMain
            .Panels.Clear()
            ' pnlStatus2 is inserted second, to make room for the progress bar.
            .Panels.AddRange(New StatusBarPanel() {pnlStatus1, pnlStatus2, pnlStatus3, pnlStatus4, pnlStatus5})
            .ShowPanels = True
        End With

        ' Puts the ProgressBar into the first column of the first row of the statusbaritself.
        SPG = New StatusProgressBar(prgMain, stbMain, 1, 2)
    End Sub

    Public Sub HideProgressBar()
        ' Remove the progressbar from the statusbar and put the panels back as the defaults.
        With stbMain
            .Panels.Clear()
            ' Leaves pnlStatus2 out again, matching the layout set up at startup.
            .Panels.AddRange(New StatusBarPanel() {pnlStatus1, pnlStatus3, pnlStatus4, pnlStatus5})
            .ShowPanels = True
        End With
        ' To allow the function to delete it... (saves coding and not checking for existence when resizing)
        SPG.ProgressBar.Visible = False
        SPG.ProgressBar.Value = 0
        pnlStatus1.Text = "Ready"
    End Sub

    Private Sub AddToListView(ByVal strFile As String, ByVal lvItem As ListView)
        ' This is the single sub to add to any listview that has the following setup:
        ' Name - Status - Bitrate - Size
        Dim lviSong As New ListViewItem
        With lviSong
            .Tag = strFile
            .Text = DisplayName(strFile)
            .SubItems.Add("")
            .SubItems.Add("")
            .SubItems.Add(FileSize(strFile))
        End With
        lvItem.Items.Add(lviSong)
    End Sub

    Private Function DisplayName(ByVal strFile As String) As String
        ' InStrRev returns 0 when there is no directory separator, so the whole string is returned.
        Return Mid(strFile, InStrRev(strFile, Path.DirectorySeparatorChar) + 1)
    End Function

    Private Function FileSize(ByVal strFile As String) As String
        Dim dblFileSize As Double = FileLen(strFile)
        Dim strSize() As String = Split("B|KB|MB|", "|")
        Dim intCount As Integer = 0

        ' Divides by 1024 until the value is below 1024, counting steps for the unit. For example,
        ' 3,500,000 bytes becomes 3417.97 KB, then 3.34 MB.
        While dblFileSize >= 1024
            dblFileSize = dblFileSize / 1024
            intCount += 1
        End While

        Return Format(dblFileSize, "0.00") & " " & strSize(intCount)
    End Function

    Private Function GetBitrate(ByVal strFile As String) As String
        Bass.BASS_StreamFree(strm)
        Bass.BASS_MusicFree(strm)
        strm = Bass.BASS_StreamCreateFile(Bass.BassBool.BassFalse, strFile, 0, 0, Bass.StreamCreateFile.BASS_STREAM_AUTOFREE)
        If strm = 0 Then
            strm = BassWMA.BASS_WMA_StreamCreateFile(Bass.BassBool.BassFalse, strFile, 0, 0, BassWMA.WMACreateFile.BASS_STREAM_AUTOFREE)
        End If
        ' Bytes per second divided by 125 gives kilobits per second, since 1 kbps is 1000 bits or
        ' 125 bytes each second. For example, 4,000,000 bytes over 250 seconds is 16,000 B/s,
        ' which gives 128kbps.
        Return CStr(CInt((FileLen(strFile) / Bass.BASS_ChannelBytes2Seconds(strm, Bass.BASS_StreamGetLength(strm))) / 125)) & "kbps"
    End Function

    Private Sub ConvertToWMA(ByVal sqiItem As SongQueueItem)
        ' just convert the file to WMA separtely, that is enough

        prgMain.Value = 0
        Bass.BASS_StreamFree(strm)
        Bass.BASS_MusicFree(strm)
        Bass.BASS_Free()
        ' Each queued song frees BASS and initialises it again, because BASS will not initialise
        ' twice without a free in between.
        BassInitialized = Bass.BASS_Init(1, 44100, Bass.Bass_DeviceFlags.Device_Default, Me.Handle.ToInt32, 0)

        strm = Bass.BASS_StreamCreateFile(False, sqiItem.ListViewItem.Tag, 0, 0, Bass.StreamCreateFile.BASS_STREAM_DECODE)
        Dim encoder As Integer
        ' Opens the encoder at 44100 Hz in stereo, writing to the song's temp file. The result is
        ' the encoder handle, and zero means encoding could not start. A file that can't be
        ' decoded opens no encoder.
        If strm <> 0 Then
            encoder = BassWMA.BASS_WMA_EncodeOpenFile(44100, 2, 65536, sqiItem.Bitrate, sqiItem.OutputFile)
        End If
        If encoder = 0 Then
            MsgBox("Failed to initialize encoding engine.", MsgBoxStyle.OKOnly)
            ' The song fails, and the queue goes on as after a finished upload.
            sqiItem.ListViewItem.SubItems(1).Text = "Failed"
            If songQueue.Count > 0 Then
                ConvertToWMA(CType(songQueue.Dequeue, SongQueueItem))
            Else
                QueueIsEmpty()
            End If
            Exit Sub
        End If

        sqiItem.ListViewItem.SubItems(1).Text = "Converting"
        pnlStatus1.Text = "Converting file to WMA..."

        Dim intFileLength As Integer = CInt(Bass.BASS_StreamGetLength(strm))
        BassWMA.BASS_WMA_EncodeSetTag(encoder, "", "")
        ' The bound is an upper index, so the array holds 262,145 bytes.
        Dim buf() As Byte = New Byte(32768 * 8) {}
        prgMain.Maximum = intFileLength
        ' Song length is stored in milliseconds.
        sqiItem.SongTime = CInt(Bass.BASS_ChannelBytes2Seconds(strm, Bass.BASS_StreamGetLength(strm)) * 1000)
        ' Drops the last four characters, the ".mp3" extension. lvPC only lists *.mp3 files.
        sqiItem.SongName = (Mid(sqiItem.ListViewItem.Text, 1, Len(sqiItem.ListViewItem.Text) - 4))
        sqiCurrent = sqiItem
        ShowProgressBar()
        While Bass.BASS_ChannelIsActive(strm)
            ' Shrinks buf to the number of bytes this call decoded, so the length handed to the
            ' encoder counts only real audio.
            ReDim Preserve buf(Bass.BASS_ChannelGetData(strm, buf(0), 32768 * 8) - 1)
            Dim gc As System.Runtime.InteropServices.GCHandle
            ' The buffer is pinned so the collector cannot move it while the native encoder reads
            ' through the raw pointer. It is freed right after the write.
            gc = System.Runtime.InteropServices.GCHandle.Alloc(buf, System.Runtime.InteropServices.GCHandleType.Pinned)

            ' &H80030005 is failed to create a file (the output-file could not be created)
            ' &H80004005 is failed to allocate buffer
            Dim ptr As IntPtr = gc.AddrOfPinnedObject

            BassWMA.BASS_WMA_EncodeWrite(encoder, ptr, buf.Length)
            gc.Free()
            ' Lets the form repaint the progress bar and status while the loop runs on the UI
            ' thread.
            Application.DoEvents()

            Dim intPos As Integer = CInt(Bass.BASS_ChannelGetPosition(strm))
            ' A position equal to the stream length means the last block has been written. A
            ' position past it also ends the loop.
            Select Case intPos
                Case intFileLength
                    prgMain.Value = intPos
                    Exit While
                Case Is > intFileLength
                    Exit While
                Case Else
                    prgMain.Value = intPos
            End Select
        End While

        HideProgressBar()
        prgMain.Value = 0

        ' Closes the encoder before FileLen reads the output size.
        BassWMA.BASS_WMA_EncodeClose(encoder)

        ' The WMA size is recorded before the upload starts, because XboxTransferStarted uses it
        ' as the progress bar maximum.
        intFileSize = CInt(FileLen(sqiItem.OutputFile))

        Application.DoEvents()

        AddSong(sqiItem)

        buf = Nothing
    End Sub

#End Region

#Region "Event Handlers"

    <STAThread()> Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New MainForm)
    End Sub

    Private Sub MainForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' SPG stays Nothing until a progress bar has been shown once.
        If Not SPG Is Nothing Then SPG.Resize()
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The disclaimer appears on every start until Settings.xml exists.
        If Not File.Exists(Application.StartupPath & "\Settings.xml") Then
            MsgBox("Disclaimer: We can not be held responsible for damaging existing ST.DB files. We recommend" & vbNewLine & _
            "that you start from a clean music folder (/e/tdata/fffe0000/music). This program has been tested" & vbNewLine & _
            "clean music folders as well as ones created by the Microsoft Dashboard. Use at your own risk. :)", _
            MsgBoxStyle.Critical, Application.ProductName)
        End If

        If Not Directory.Exists(Application.StartupPath & "\temp\") Then
            Directory.CreateDirectory(Application.StartupPath & "\temp\")
        End If
        MenuButtons(False)

        ftvPC.InitFolderTreeView()

        frmMain = Me

        mnuCDisconnect.Enabled = False

        With lvPC
            With .Columns(0)
                .Width = .Width + 140
            End With
            ' Status and Bitrate start hidden. Name gains the 140 pixels of those two 70-wide
            ' columns.
            .Columns(1).Width = 0
            .Columns(2).Width = 0
        End With
    End Sub

    Private Sub ftvPC_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ftvPC.AfterSelect
        ' When we've selected a different node in the TreeView on the client side, let's populate
        ' the ListView with the contents of the new folder.

        ' Populate this list with the files we are concerned about.
        Dim strMusicFiles() As String
        Dim strMusicFile As String

        ' Clear the ListView on the right of previous folder's data
        lvPC.Items.Clear()

        ' Gets the current selected node's full path and sets it to strFolder
        Dim strFolder As String = ftvPC.GetSelectedNodePath()

        If strFolder = "" Then
            Exit Sub
        End If

        ' Grab all the files that are .mp3 in this folder and put them
        ' into an array.
        strMusicFiles = Directory.GetFiles(strFolder, "*.mp3")

        ' If there are no files then we stop processing.
        If UBound(strMusicFiles) = -1 Then
            Exit Sub
        End If

        ' It's extremely fast to add stuff to the ListView (it's lightning).
        For Each strMusicFile In strMusicFiles
            AddToListView(strMusicFile, lvPC)
        Next
    End Sub

    Private Sub tvXbox_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvXbox.AfterSelect
        ' The root node has no Tag, so selecting it clears the song list.
        If e.Node.Tag IsNot Nothing Then
            StDB.SoundtrackDB.SoundtrackChanged(e.Node, lvXbox)
            Me.Text = Application.ProductName & " - " & e.Node.Text
        Else
            lvXbox.Items.Clear()
            Me.Text = Application.ProductName
        End If
    End Sub

    Private Sub mnuPUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPUpload.Click
        ' Only soundtrack nodes carry a Tag. The root "Xbox Soundtracks" node has none.
        If tvXbox.SelectedNode.Tag Is Nothing Then
            MsgBox("Please select a soundtrack to add these songs to.")
            Exit Sub
        End If

        For Each lviSelectedItem As ListViewItem In lvPC.SelectedItems
            ' Each song is queued at 128 with its own random temp output file.
            songQueue.Enqueue(New SongQueueItem(tvXbox.SelectedNode, lviSelectedItem, 128, RandomFile))
            lviSelectedItem.SubItems(1).Text = "Queued"
        Next

        ' The count stays zero when nothing is selected, and then no conversion starts.
        If songQueue.Count = 0 Then
            Exit Sub
        Else
            mnuPUpload.Enabled = False
            ' Takes columnSize from Name and gives it to the Status column. Status starts at width
            ' 0, so it is 70 wide while the queue runs.
            With lvPC.Columns(0)
                .Width = .Width - columnSize
            End With
            With lvPC.Columns(1)
                .Width = .Width + columnSize
            End With
            ConvertToWMA(CType(songQueue.Dequeue, SongQueueItem))
        End If
    End Sub

    Private Sub mnuCConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCConnect.Click
        frmConnect = New ConnectForm
        frmConnect.ShowDialog()
    End Sub

    Private Sub mnuCExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCExit.Click
        Me.Close()
    End Sub

    Private Sub mnuCDisconnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCDisconnect.Click
        Disconnect()
        lvXbox.Items.Clear()
        tvXbox.Nodes.Clear()
        tvXbox.BeginUpdate()
        tvXbox.Nodes.Add("Xbox Soundtracks")
        tvXbox.EndUpdate()
    End Sub

    Private Sub mnuHAbout_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHAbout.Click
        frmAbout = New AboutForm
        frmAbout.ShowDialog()
    End Sub

    Private Sub mnuSAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSAdd.Click
        Dim stResponse As String = InputBox("Enter a name for the new soundtrack")
        ' Names that are blank or only spaces are ignored.
        If Trim(stResponse) = "" Then Exit Sub
        AddSoundtrack(Trim(stResponse))
    End Sub

    Private Sub MainForm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The Disconnect menu state is used as the connected flag, so the database is saved on
        ' close only when connected.
        If mnuCDisconnect.Enabled Then Disconnect()
    End Sub

    Private Sub mnuPAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPAll.Click
        For Each lviItem As ListViewItem In lvPC.Items
            lviItem.Selected = True
        Next
    End Sub

    Private Sub mnuPNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPNone.Click
        For Each lviItem As ListViewItem In lvPC.Items
            lviItem.Selected = False
        Next
    End Sub

    ''' <summary>
    ''' tmrStatus has no interval set, so it ticks at the Timer default of 100 ms.
    ''' </summary>
    Private Sub tmrStatus_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrStatus.Tick
        pnlStatus4.Text = Now.Date
        pnlStatus5.Text = Now.ToShortTimeString
    End Sub

#End Region

End Class
