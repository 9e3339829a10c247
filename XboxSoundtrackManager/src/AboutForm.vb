''' <summary>
''' Fills an About window at load time: the title and version label come from the application's
''' product name and version plus the soundtrack database DLL version, and the disclaimer label is
''' set in code.
''' </summary>
Public Class AboutForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub AboutForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About " + Application.ProductName
        lblVersion.Text = "Application Version " + Application.ProductVersion + vbCrLf
        ' The vbCrLf added just above puts the DLL version on a second line of the same label.
        lblVersion.Text += "StDB DLL Version " + StDB.SoundtrackDB.DllVersion
        lblVersion.Refresh()
        lblDisclaimer.Text = "Disclaimer: We can not be held responsible for damaging existing ST.DB files. We " + _
        "recommendthat you start from a clean music folder (/e/tdata/fffe0000/music). This program has been tested" + _
        "clean music folders as well as ones created by the Microsoft Dashboard. " + _
        "Use at your own risk. :)"
        lblDisclaimer.Refresh()
    End Sub
End Class
