Public Class SettingsForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub lstMain_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMain.SelectedIndexChanged
        ' Relies on lstMain entries and tbcMain pages being in matching order.
        tbcMain.SelectedIndex = lstMain.SelectedIndex
    End Sub
End Class
