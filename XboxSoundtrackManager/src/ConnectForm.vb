Imports System.IO
Imports System.Xml

Public Class ConnectForm

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub buttonConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles buttonConnect.Click
        Dim intPort As Integer
        ' A port box that holds no number shows a message instead of connecting.
        If Not Integer.TryParse(Trim(txtPort.Text), intPort) Then
            MsgBox("Please enter a port number.")
            Exit Sub
        End If
        PublicShit.frmMain.Connect(Trim(txtIP.Text), intPort, "xbox", "xbox")
    End Sub

    Private Sub ConnectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim objReader As XmlTextReader

        objReader = New XmlTextReader(PublicShit.strSettingsPath)

        ' Without a settings file the designer default address stays in the box.
        If Not File.Exists(PublicShit.strSettingsPath) Then
            Exit Sub
        End If

        With objReader
            Do While .Read
                Select Case .NodeType
                    Case XmlNodeType.Element

                    Case XmlNodeType.Text
                        ' Every text node in the settings file overwrites the IP box, so the last
                        ' one wins; element nodes only move the reader forward.
                        txtIP.Text = .Value
                End Select
            Loop
            ' Closing the file lets WriteSettings overwrite it after the connect.
            .Close()


        End With
    End Sub

End Class
