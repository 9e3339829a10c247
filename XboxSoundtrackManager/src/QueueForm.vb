Public Class QueueForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub QueueForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Replaces the designer caption "QueueForm" every time the form loads.
        Me.Text = "Upload Queue"
    End Sub
End Class
