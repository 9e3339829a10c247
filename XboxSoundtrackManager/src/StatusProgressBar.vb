' Places a progress bar inside one panel of a status bar. The constructor makes the status bar its
' parent, positions it, then shows it. Resize reads the panel's rectangle from the native control
' and insets the bar by Margin on every side. The bar moves only when Resize is called, so it must
' be called again after the panel layout changes.
Imports System.Windows.Forms

Public Class StatusProgressBar

    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As RECT) As Long

    Private Structure RECT
        Friend Left As Integer
        Friend Top As Integer
        Friend Right As Integer
        Friend Bottom As Integer
    End Structure

    Private Const WM_USER& = &H400
    Private Const SB_GETRECT& = WM_USER + 10

    Public ProgressBar As ProgressBar
    Public StatusBar As StatusBar
    Public Panel As Short
    Public Margin As Integer

    Public Sub New(ByRef pgb As ProgressBar, ByRef sb As StatusBar, Optional ByRef intPanelNumber As Short = 0, Optional ByVal intMargin As Integer = 2)
        Me.ProgressBar = pgb
        Me.StatusBar = sb
        Me.Panel = intPanelNumber
        Me.Margin = intMargin
        ' Reparenting first makes Left and Top below relative to the status bar, which is the
        ' coordinate space SB_GETRECT reports.
        Me.ProgressBar.Parent = Me.StatusBar
        Me.Resize()
        Me.ProgressBar.Visible = True
    End Sub

    Public Sub Resize()
        Dim rctPanel As New RECT
        ' SB_GETRECT fills the ByRef RECT with the bounds of the panel whose index is passed as
        ' wParam.
        SendMessage(StatusBar.Handle.ToInt32, SB_GETRECT, Me.Panel, rctPanel)

        With Me.ProgressBar
            .Left = rctPanel.Left + Margin
            .Top = rctPanel.Top + Margin
            .Height = rctPanel.Bottom - rctPanel.Top - 2 * Margin
            ' For a 100x20 panel with Margin 2: height 16, width 96.
            .Width = rctPanel.Right - rctPanel.Left - 2 * Margin
        End With
    End Sub

End Class
