Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents panelXbox As System.Windows.Forms.Panel
    Friend WithEvents panelPC As System.Windows.Forms.Panel
    Friend WithEvents chName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chSize As System.Windows.Forms.ColumnHeader
    Friend WithEvents chStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents chBitrate As System.Windows.Forms.ColumnHeader
    Friend WithEvents chXName As System.Windows.Forms.ColumnHeader
    Friend WithEvents chXTime As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents cmnuPC As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuConnection As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCConnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCDisconnect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSoundtrack As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHAbout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPSeparator As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPNone As System.Windows.Forms.MenuItem
    Friend WithEvents lvXbox As System.Windows.Forms.ListView
    Friend WithEvents tvXbox As System.Windows.Forms.TreeView
    Friend WithEvents ftvPC As Furty.Windows.Forms.FolderTreeView
    Friend WithEvents lvPC As System.Windows.Forms.ListView
    Friend WithEvents splMain As System.Windows.Forms.Splitter
    Friend WithEvents tmrDone As System.Windows.Forms.Timer
    Friend WithEvents mnuPUpload As System.Windows.Forms.MenuItem
    Friend WithEvents tmrStatus As System.Windows.Forms.Timer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.panelXbox = New System.Windows.Forms.Panel()
        Me.lvXbox = New System.Windows.Forms.ListView()
        Me.chXName = New System.Windows.Forms.ColumnHeader()
        Me.chXTime = New System.Windows.Forms.ColumnHeader()
        Me.tvXbox = New System.Windows.Forms.TreeView()
        Me.panelPC = New System.Windows.Forms.Panel()
        Me.ftvPC = New Furty.Windows.Forms.FolderTreeView()
        Me.lvPC = New System.Windows.Forms.ListView()
        Me.chName = New System.Windows.Forms.ColumnHeader()
        Me.chStatus = New System.Windows.Forms.ColumnHeader()
        Me.chBitrate = New System.Windows.Forms.ColumnHeader()
        Me.chSize = New System.Windows.Forms.ColumnHeader()
        Me.cmnuPC = New System.Windows.Forms.ContextMenu()
        Me.mnuPUpload = New System.Windows.Forms.MenuItem()
        Me.mnuPSeparator = New System.Windows.Forms.MenuItem()
        Me.mnuPAll = New System.Windows.Forms.MenuItem()
        Me.mnuPNone = New System.Windows.Forms.MenuItem()
        Me.splMain = New System.Windows.Forms.Splitter()
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuConnection = New System.Windows.Forms.MenuItem()
        Me.mnuCConnect = New System.Windows.Forms.MenuItem()
        Me.mnuCDisconnect = New System.Windows.Forms.MenuItem()
        Me.mnuCSeparator = New System.Windows.Forms.MenuItem()
        Me.mnuCExit = New System.Windows.Forms.MenuItem()
        Me.mnuSoundtrack = New System.Windows.Forms.MenuItem()
        Me.mnuSAdd = New System.Windows.Forms.MenuItem()
        Me.mnuSRemove = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHAbout = New System.Windows.Forms.MenuItem()
        Me.tmrDone = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStatus = New System.Windows.Forms.Timer(Me.components)
        Me.panelXbox.SuspendLayout()
        Me.panelPC.SuspendLayout()
        Me.SuspendLayout()
        '
        'panelXbox
        '
        Me.panelXbox.Controls.Add(Me.lvXbox)
        Me.panelXbox.Controls.Add(Me.tvXbox)
        Me.panelXbox.Dock = System.Windows.Forms.DockStyle.Top
        Me.panelXbox.Location = New System.Drawing.Point(0, 0)
        Me.panelXbox.Name = "panelXbox"
        Me.panelXbox.Size = New System.Drawing.Size(864, 206)
        Me.panelXbox.TabIndex = 6
        '
        'lvXbox
        '
        Me.lvXbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvXbox.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chXName, Me.chXTime})
        Me.lvXbox.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvXbox.HideSelection = False
        Me.lvXbox.Location = New System.Drawing.Point(264, 0)
        Me.lvXbox.Name = "lvXbox"
        Me.lvXbox.Size = New System.Drawing.Size(592, 200)
        Me.lvXbox.TabIndex = 2
        Me.lvXbox.View = System.Windows.Forms.View.Details
        '
        'chXName
        '
        Me.chXName.Text = "Name"
        Me.chXName.Width = 528
        '
        'chXTime
        '
        Me.chXTime.Text = "Time"
        Me.chXTime.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tvXbox
        '
        Me.tvXbox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tvXbox.HideSelection = False
        Me.tvXbox.ImageIndex = -1
        Me.tvXbox.Location = New System.Drawing.Point(8, 0)
        Me.tvXbox.Name = "tvXbox"
        Me.tvXbox.Nodes.AddRange(New System.Windows.Forms.TreeNode() {New System.Windows.Forms.TreeNode("Xbox Soundtracks")})
        Me.tvXbox.Scrollable = False
        Me.tvXbox.SelectedImageIndex = -1
        Me.tvXbox.ShowPlusMinus = False
        Me.tvXbox.Size = New System.Drawing.Size(248, 200)
        Me.tvXbox.TabIndex = 1
        '
        'panelPC
        '
        Me.panelPC.Controls.Add(Me.ftvPC)
        Me.panelPC.Controls.Add(Me.lvPC)
        Me.panelPC.Dock = System.Windows.Forms.DockStyle.Fill
        Me.panelPC.Location = New System.Drawing.Point(0, 206)
        Me.panelPC.Name = "panelPC"
        Me.panelPC.Size = New System.Drawing.Size(864, 360)
        Me.panelPC.TabIndex = 7
        '
        'ftvPC
        '
        Me.ftvPC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ftvPC.HideSelection = False
        Me.ftvPC.ImageIndex = -1
        Me.ftvPC.Location = New System.Drawing.Point(8, 8)
        Me.ftvPC.Name = "ftvPC"
        Me.ftvPC.SelectedImageIndex = -1
        Me.ftvPC.Size = New System.Drawing.Size(248, 345)
        Me.ftvPC.TabIndex = 5
        '
        'lvPC
        '
        Me.lvPC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvPC.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.chName, Me.chStatus, Me.chBitrate, Me.chSize})
        Me.lvPC.ContextMenu = Me.cmnuPC
        Me.lvPC.FullRowSelect = True
        Me.lvPC.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvPC.HideSelection = False
        Me.lvPC.LabelWrap = False
        Me.lvPC.Location = New System.Drawing.Point(264, 8)
        Me.lvPC.Name = "lvPC"
        Me.lvPC.Size = New System.Drawing.Size(592, 345)
        Me.lvPC.TabIndex = 3
        Me.lvPC.View = System.Windows.Forms.View.Details
        '
        'chName
        '
        Me.chName.Text = "Name"
        Me.chName.Width = 378
        '
        'chStatus
        '
        Me.chStatus.Text = "Status"
        Me.chStatus.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chStatus.Width = 70
        '
        'chBitrate
        '
        Me.chBitrate.Text = "Bitrate"
        Me.chBitrate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chBitrate.Width = 70
        '
        'chSize
        '
        Me.chSize.Text = "Size"
        Me.chSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.chSize.Width = 70
        '
        'cmnuPC
        '
        Me.cmnuPC.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuPUpload, Me.mnuPSeparator, Me.mnuPAll, Me.mnuPNone})
        '
        'mnuPUpload
        '
        Me.mnuPUpload.Index = 0
        Me.mnuPUpload.Text = "Upload"
        '
        'mnuPSeparator
        '
        Me.mnuPSeparator.Index = 1
        Me.mnuPSeparator.Text = "-"
        '
        'mnuPAll
        '
        Me.mnuPAll.Index = 2
        Me.mnuPAll.Text = "Select All"
        '
        'mnuPNone
        '
        Me.mnuPNone.Index = 3
        Me.mnuPNone.Text = "Select None"
        '
        'splMain
        '
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.splMain.Location = New System.Drawing.Point(0, 206)
        Me.splMain.Name = "splMain"
        Me.splMain.Size = New System.Drawing.Size(864, 3)
        Me.splMain.TabIndex = 8
        Me.splMain.TabStop = False
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConnection, Me.mnuSoundtrack, Me.mnuHelp})
        '
        'mnuConnection
        '
        Me.mnuConnection.Index = 0
        Me.mnuConnection.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCConnect, Me.mnuCDisconnect, Me.mnuCSeparator, Me.mnuCExit})
        Me.mnuConnection.Text = "&Connection"
        '
        'mnuCConnect
        '
        Me.mnuCConnect.Index = 0
        Me.mnuCConnect.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mnuCConnect.Text = "&Connect"
        '
        'mnuCDisconnect
        '
        Me.mnuCDisconnect.Index = 1
        Me.mnuCDisconnect.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mnuCDisconnect.Text = "&Disconnect"
        '
        'mnuCSeparator
        '
        Me.mnuCSeparator.Index = 2
        Me.mnuCSeparator.Text = "-"
        '
        'mnuCExit
        '
        Me.mnuCExit.Index = 3
        Me.mnuCExit.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mnuCExit.Text = "E&xit"
        '
        'mnuSoundtrack
        '
        Me.mnuSoundtrack.Index = 1
        Me.mnuSoundtrack.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSAdd, Me.mnuSRemove})
        Me.mnuSoundtrack.Text = "&Soundtrack"
        '
        'mnuSAdd
        '
        Me.mnuSAdd.Index = 0
        Me.mnuSAdd.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.mnuSAdd.Text = "&Add"
        '
        'mnuSRemove
        '
        Me.mnuSRemove.Enabled = False
        Me.mnuSRemove.Index = 1
        Me.mnuSRemove.Shortcut = System.Windows.Forms.Shortcut.CtrlR
        Me.mnuSRemove.Text = "&Remove"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 2
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHAbout
        '
        Me.mnuHAbout.Index = 0
        Me.mnuHAbout.Text = "&About"
        '
        'tmrDone
        '
        Me.tmrDone.Interval = 1000
        '
        'tmrStatus
        '
        Me.tmrStatus.Enabled = True
        '
        'MainForm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(864, 566)
        Me.Controls.Add(Me.splMain)
        Me.Controls.Add(Me.panelPC)
        Me.Controls.Add(Me.panelXbox)
        Me.Menu = Me.mnuMain
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "MainForm"
        Me.panelXbox.ResumeLayout(False)
        Me.panelPC.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
