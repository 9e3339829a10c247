''' <summary>
''' Holds the data for one queued song. The constructor takes the soundtrack from the tree node's
''' Tag and keeps the node, the list item and the output path. It stores the bitrate multiplied by
''' 1000, so 128 becomes 128000, and leaves SongTime and SongName unset.
''' </summary>
Public Class SongQueueItem
    Public Soundtrack As StDB.Soundtrack
    Public ListViewItem As ListViewItem
    Public OutputFile As String
    Public Bitrate As Integer
    Public Node As TreeNode
    Public SongTime As Integer
    Public SongName As String

    Public Sub New(ByVal tnItem As TreeNode, ByVal lviItem As ListViewItem, ByVal intBitrate As Integer, ByVal strOutput As String)
        Me.Soundtrack = CType(tnItem.Tag, StDB.Soundtrack)
        Me.ListViewItem = lviItem
        Me.Bitrate = intBitrate * 1000
        Me.OutputFile = strOutput
        Me.Node = tnItem
    End Sub


End Class
