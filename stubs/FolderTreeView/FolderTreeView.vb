' Stand-in for the Furty FolderTreeView control, which no registry serves: a TreeView of this
' machine's folders with only the members that the program calls.
Imports System.IO
Imports System.Windows.Forms

Namespace Furty.Windows.Forms

    Public Class FolderTreeView
        Inherits TreeView

        ''' <summary>
        ''' Fills the tree with this machine's root folders; a folder's subfolders are loaded when it
        ''' is first expanded.
        ''' </summary>
        Public Sub InitFolderTreeView()
            Nodes.Clear()
            For Each strRoot As String In Directory.GetLogicalDrives()
                Nodes.Add(NewFolderNode(strRoot, strRoot))
            Next
        End Sub

        ''' <summary>
        ''' The selected folder's full path, or "" when none is selected.
        ''' </summary>
        Public Function GetSelectedNodePath() As String
            If SelectedNode Is Nothing Then Return ""
            Return CStr(SelectedNode.Tag)
        End Function

        Protected Overrides Sub OnBeforeExpand(ByVal e As TreeViewCancelEventArgs)
            ' A node that has not been loaded holds one placeholder child with no Tag.
            If e.Node.Nodes.Count = 1 AndAlso e.Node.Nodes(0).Tag Is Nothing Then
                e.Node.Nodes.Clear()
                Try
                    Dim strFolders() As String = Directory.GetDirectories(CStr(e.Node.Tag))
                    Array.Sort(strFolders)
                    For Each strFolder As String In strFolders
                        e.Node.Nodes.Add(NewFolderNode(Path.GetFileName(strFolder), strFolder))
                    Next
                Catch ex As UnauthorizedAccessException
                Catch ex As IOException
                End Try
            End If
            MyBase.OnBeforeExpand(e)
        End Sub

        Private Function NewFolderNode(ByVal strName As String, ByVal strPath As String) As TreeNode
            Dim tnFolder As New TreeNode(strName)
            tnFolder.Tag = strPath
            tnFolder.Nodes.Add("")
            Return tnFolder
        End Function

    End Class

End Namespace
