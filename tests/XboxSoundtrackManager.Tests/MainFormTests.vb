Imports StDB
Imports StDB.Tests

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test drives a real MainForm through the Driver helpers, and the assembly attribute above
''' runs the tests one at a time because they all share the Settings.xml and temp folder beside the
''' program.
''' </summary>
Public Class MainFormTests

    <Fact>
    Public Sub StartShowsDisclaimerOnceAndDisconnectedMenus()
        File.Delete(Settings)
        ' The watch is armed before Show because the disclaimer is modal: Show returns only after
        ' the watch's timer has clicked OK.
        Dim disclaimer As New MessageWatch
        Using form As New MainForm
            form.Show()
            Assert.True(disclaimer.Seen)
            Assert.True(Directory.Exists(Path.Combine(Application.StartupPath, "temp")))
            Assert.True(form.mnuCConnect.Enabled)
            ' Or joins the three flags, so this passes only when every one of them is disabled.
            Assert.False(form.mnuCDisconnect.Enabled Or form.mnuPUpload.Enabled Or form.mnuSoundtrack.Enabled)
            Assert.Equal("Ready", form.pnlStatus1.Text)
            Assert.Equal("Disconnected", form.pnlStatus3.Text)
        End Using
        ' NewMainForm writes a Settings.xml first, so this second start shows no disclaimer.
        Using form As MainForm = NewMainForm()
            ' No dialog opened, or Show would not have returned.
            Assert.True(form.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub AboutShowsBothVersions()
        Using about As New AboutForm
            about.Show()
            Assert.Equal("Application Version 1.0.0" & vbCrLf & "StDB DLL Version 0.7.2", about.lblVersion.Text)
        End Using
    End Sub

    <Fact>
    Public Sub SelectingFolderListsItsMp3Files()
        Dim folder As String = NewFolder()
        ' New Byte(2099) holds 2100 bytes, and 2100 / 1024 gives 2.05 KB; New Byte(3499999) holds
        ' 3,500,000 bytes, and 3,500,000 / 1,048,576 gives 3.34 MB; notes.txt must not be listed.
        File.WriteAllBytes(Path.Combine(folder, "one.mp3"), New Byte(2099) {})
        File.WriteAllBytes(Path.Combine(folder, "two.mp3"), New Byte(3499999) {})
        File.WriteAllText(Path.Combine(folder, "notes.txt"), "not music")
        Using form As MainForm = NewMainForm()
            SelectFolder(form, folder)
            Dim rows = form.lvPC.Items.Cast(Of ListViewItem)().OrderBy(Function(item) item.Text).
                Select(Function(item) item.Text & " " & item.SubItems(3).Text)
            Assert.Equal(New String() {"one.mp3 2.05 KB", "two.mp3 3.34 MB"}, rows)

            ' The list is rebuilt for the newly selected folder, and the test expects the system
            ' temp folder itself to hold no mp3 files.
            SelectFolder(form, Path.GetTempPath())
            Assert.Empty(form.lvPC.Items)
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub SelectAllAndSelectNone()
        Dim folder As String = NewFolder()
        ' Empty files are enough, since only the list rows matter here.
        File.WriteAllText(Path.Combine(folder, "one.mp3"), "")
        File.WriteAllText(Path.Combine(folder, "two.mp3"), "")
        Using form As MainForm = NewMainForm()
            SelectFolder(form, folder)
            form.mnuPAll.PerformClick()
            Assert.Equal(2, form.lvPC.SelectedItems.Count)
            form.mnuPNone.PerformClick()
            Assert.Equal(0, form.lvPC.SelectedItems.Count)
        End Using
        Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub ConnectAddSoundtrackDisconnectAndConnectAgain()
        ' XboxStandIn listens on Port and keeps the soundtracks under its Music folder.
        Using standIn As New XboxStandIn, form As MainForm = NewMainForm()
            Connect(form, standIn.Port, "127.0.0.1")
            Assert.Equal("Connected", form.pnlStatus3.Text)
            Assert.True(form.mnuSoundtrack.Enabled)

            ' A name of only spaces adds no soundtrack.
            AddSoundtrack(form, "  ")
            Assert.Empty(form.tvXbox.Nodes(0).Nodes)
            AddSoundtrack(form, "Rock")
            Assert.Equal("Rock", form.tvXbox.SelectedNode.Text)
            ' The first soundtrack gets the folder 0000 on the console.
            Assert.True(Directory.Exists(Path.Combine(standIn.Music, "0000")))

            form.mnuCDisconnect.PerformClick()
            Assert.True(form.mnuCConnect.Enabled)
            ' Disconnecting empties the soundtrack tree.
            Assert.Empty(form.tvXbox.Nodes(0).Nodes)

            ' The IP box is filled from the Settings.xml that the first connect wrote.
            Connect(form, standIn.Port)
            ' Rock is listed again after reconnecting, so it was read back from the console;
            ' selecting it adds " - Rock" to the title.
            SelectSoundtrack(form, "Rock")
            Assert.EndsWith(" - Rock", form.Text)
            form.Close()
            Assert.Equal("Disconnected", form.pnlStatus3.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FailedConnectionsShowTheirMessage()
        Using standIn As New XboxStandIn, form As MainForm = NewMainForm()
            ' A port box left blank, and a port that nothing listens on.
            For Each port As String In {"", CStr(XboxStandIn.FreePort())}
                ' Both a blank port and a port with no listener must show a message and leave the
                ' menus as disconnected.
                Assert.True(ConnectShowsMessage(form, port))
                Assert.True(form.mnuCConnect.Enabled)
                Assert.Equal("Disconnected", form.pnlStatus3.Text)
            Next

            ' Settings.xml can't be written: connected all the same, and transfers reach the form.
            File.Delete(Settings)
            ' A folder at Settings.xml's path makes writing that file fail, which shows a message
            ' even though the connection succeeds.
            Directory.CreateDirectory(Settings)
            Assert.True(ConnectShowsMessage(form, CStr(standIn.Port)))
            ' The folder is removed so that later tests can write Settings.xml again.
            Directory.Delete(Settings)
            Assert.Equal("Connected", form.pnlStatus3.Text)
            AddSoundtrack(form, "Rock")
            ' Status "Ready" after the add shows that the transfer's status updates still reach
            ' the form.
            Assert.Equal("Ready", form.pnlStatus1.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The outer timer fills in the ConnectForm and clicks Connect; before that click it arms a
    ''' MessageWatch that skips the ConnectForm, so any message box opened from inside the click
    ''' gets its OK.
    ''' </summary>
    Private Function ConnectShowsMessage(ByVal form As MainForm, ByVal port As String) As Boolean
        Dim message As MessageWatch = Nothing
        WhenDialogOpens(
            Sub(dialog)
                message = New MessageWatch(dialog)
                CType(dialog, ConnectForm).txtIP.Text = "127.0.0.1"
                CType(dialog, ConnectForm).txtPort.Text = port
                CType(dialog, ConnectForm).buttonConnect.PerformClick()
                ' Closing the dialog lets the modal call behind mnuCConnect return even when the
                ' connect left it open.
                dialog.Close()
            End Sub)
        form.mnuCConnect.PerformClick()
        Return message.Seen
    End Function

    <Fact>
    Public Sub UploadConvertsSongToWmaOnTheConsole()
        Dim folder As String = NewFolder()
        ' ffmpeg writes a 3-second sine tone as a 64 kbit/s MP3, while Broken.mp3 holds text that
        ' can't be decoded.
        Process.Start("ffmpeg", "-v error -f lavfi -i sine=duration=3 -b:a 64k " & Path.Combine(folder, "Tune.mp3")).WaitForExit()
        File.WriteAllText(Path.Combine(folder, "Broken.mp3"), "not music")
        Using standIn As New XboxStandIn, form As MainForm = NewMainForm()
            Connect(form, standIn.Port, "127.0.0.1")
            AddSoundtrack(form, "Rock")
            SelectFolder(form, folder)
            Dim broken As ListViewItem = form.lvPC.Items.Cast(Of ListViewItem)().First(Function(item) item.Text = "Broken.mp3")
            broken.Selected = True

            ' With the root selected there is no soundtrack to add to.
            form.tvXbox.SelectedNode = form.tvXbox.Nodes(0)
            Dim message As New MessageWatch
            ' With no soundtrack selected, upload shows a message and leaves the status column of
            ' the row blank.
            form.mnuPUpload.PerformClick()
            Assert.True(message.Seen)
            Assert.Equal("", broken.SubItems(1).Text)

            ' A file that can't be converted shows a message, and the queue still ends.
            SelectSoundtrack(form, "Rock")
            ' The name column must have the same width after the failed run as before it.
            Dim nameWidth As Integer = form.lvPC.Columns(0).Width
            message = New MessageWatch
            form.mnuPUpload.PerformClick()
            Assert.True(message.Seen)
            Assert.True(form.mnuPUpload.Enabled)
            Assert.Equal(nameWidth, form.lvPC.Columns(0).Width)

            broken.Selected = False
            form.lvPC.Items.Cast(Of ListViewItem)().First(Function(item) item.Text = "Tune.mp3").Selected = True
            ' The upload runs in the background, so the test polls for its end.
            form.mnuPUpload.PerformClick()

            Dim stdb As String = Path.Combine(standIn.Music, "st.db")
            ' SongsIn gives -1 until st.db opens, so the wait needs both the menu enabled again
            ' and exactly one song in soundtrack 0.
            WaitFor(Function() form.mnuPUpload.Enabled AndAlso SongsIn(stdb) = 1)
            ' Selecting the root and then Rock reloads lvXbox; the root lists no songs.
            form.tvXbox.SelectedNode = form.tvXbox.Nodes(0)
            Assert.Empty(form.lvXbox.Items)
            SelectSoundtrack(form, "Rock")
            ' The song is listed without its extension, and its length of 0:03 comes from the
            ' 3-second tone.
            Assert.Equal("Tune 0:03", form.lvXbox.Items(0).Text & " " & form.lvXbox.Items(0).SubItems(1).Text)
            Dim wma As String = Path.Combine(standIn.Music, "0000", "00000000.wma")
            Assert.Equal(&H75B22630, BitConverter.ToInt32(File.ReadAllBytes(wma), 0)) ' the ASF header's GUID
            ' Conversion files in temp are removed once the upload ends.
            Assert.Empty(Directory.GetFiles(Path.Combine(Application.StartupPath, "temp")))
            form.Close()
        End Using
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>
    ''' Any exception, such as st.db missing or half written, yields -1 so that WaitFor keeps
    ''' polling.
    ''' </summary>
    Private Function SongsIn(ByVal stdb As String) As Integer
        Try
            Dim db As New SoundtrackDB
            db.Open(stdb)
            Return db(0).Count
        Catch ex As Exception
            Return -1
        End Try
    End Function

End Class
