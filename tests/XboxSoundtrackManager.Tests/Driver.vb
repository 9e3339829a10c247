Imports System.Threading

''' <summary>
''' Drives the program's forms as a user would: menus, dialogs and the folder tree.
''' </summary>
Module Driver

    Public ReadOnly Settings As String = Path.Combine(Application.StartupPath, "Settings.xml")

    ''' <summary>
    ''' Shows a new MainForm with a Settings.xml beside the program that names 127.0.0.2, so that
    ''' no disclaimer shows.
    ''' </summary>
    Public Function NewMainForm() As MainForm
        File.WriteAllText(Settings, "<Settings><IPAddress>127.0.0.2</IPAddress></Settings>")
        Dim form As New MainForm
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Calls answer with the first visible form other than a MainForm and skip, from a timer that
    ''' ticks inside that form's modal loop.
    ''' </summary>
    Public Sub WhenDialogOpens(ByVal answer As Action(Of Form), Optional ByVal skip As Form = Nothing)
        Dim tmrAnswer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick,
            Sub()
                For Each dialog As Form In Application.OpenForms
                    If dialog.Visible AndAlso Not TypeOf dialog Is MainForm AndAlso dialog IsNot skip Then
                        tmrAnswer.Stop()
                        answer(dialog)
                        Return
                    End If
                Next
            End Sub
        tmrAnswer.Start()
    End Sub

    ''' <summary>
    ''' Clicks OK on the next message box other than skip; Seen tells whether one opened.
    ''' </summary>
    Public Class MessageWatch
        Public Seen As Boolean

        Public Sub New(Optional ByVal skip As Form = Nothing)
            WhenDialogOpens(Sub(message)
                                Seen = True
                                ClickButton(message, "OK")
                            End Sub, skip)
        End Sub
    End Class

    Public Sub ClickButton(ByVal dialog As Form, ByVal text As String)
        dialog.Controls.OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Sub

    ''' <summary>
    ''' Connection > Connect, with the IP box left as the dialog filled it unless ip is given.
    ''' </summary>
    Public Sub Connect(ByVal form As MainForm, ByVal port As Integer, Optional ByVal ip As String = Nothing)
        WhenDialogOpens(
            Sub(dialog)
                Dim connectDialog As ConnectForm = CType(dialog, ConnectForm)
                If ip IsNot Nothing Then connectDialog.txtIP.Text = ip
                connectDialog.txtPort.Text = CStr(port)
                connectDialog.buttonConnect.PerformClick()
            End Sub)
        form.mnuCConnect.PerformClick()
    End Sub

    ''' <summary>
    ''' Soundtrack > Add, answering the name box with name.
    ''' </summary>
    Public Sub AddSoundtrack(ByVal form As MainForm, ByVal name As String)
        WhenDialogOpens(
            Sub(dialog)
                dialog.Controls.OfType(Of TextBox)().First().Text = name
                ClickButton(dialog, "OK")
            End Sub)
        form.mnuSAdd.PerformClick()
    End Sub

    ''' <summary>
    ''' Expands the folder tree down to folder and selects it.
    ''' </summary>
    Public Sub SelectFolder(ByVal form As MainForm, ByVal folder As String)
        Dim node As TreeNode = form.ftvPC.Nodes(0)
        For Each part As String In folder.Split(New Char() {"/"c}, StringSplitOptions.RemoveEmptyEntries)
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = part)
        Next
        form.ftvPC.SelectedNode = node
    End Sub

    Public Function SelectSoundtrack(ByVal form As MainForm, ByVal name As String) As TreeNode
        form.tvXbox.SelectedNode = form.tvXbox.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = name)
        Return form.tvXbox.SelectedNode
    End Function

    ''' <summary>
    ''' Lets the forms run until done is true, at most a minute.
    ''' </summary>
    Public Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As Date = Now.AddMinutes(1)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Thread.Sleep(50)
        End While
        Assert.True(done())
    End Sub

    Public Function NewFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        Return folder
    End Function

End Module
