Imports System.Runtime.InteropServices

Namespace Un4seen.BassLib21
Public Class BassWMA

#Region "Enumerations"

    Public Enum WMACreateFile
        BASS_STREAM_AUTOFREE = &H40000 ' automatically free the stream when it stops/ends
    End Enum

#End Region

    ' WMA Stream Functions

    Public Declare Ansi Function BASS_WMA_StreamCreateFile Lib "basswma.dll" (ByVal mem As Bass.BassBool, ByVal file As String, ByVal offset As Integer, ByVal length As Integer, ByVal flags As BassWMA.WMACreateFile) As Integer

    ' WMA Encoding Functions

    ''' <summary>
    ''' Opens an encoder of 16-bit samples writing to file; returns its handle, or 0 on failure.
    ''' </summary>
    Public Declare Ansi Function BASS_WMA_EncodeOpenFile Lib "basswma.dll" (ByVal freq As Integer, ByVal chans As Integer, ByVal flags As Integer, ByVal bitrate As Integer, ByVal file As String) As Integer
    Public Declare Ansi Function BASS_WMA_EncodeSetTag Lib "basswma.dll" (ByVal handle As Integer, ByVal tag As String, ByVal text As String) As Bass.BassBool
    Public Declare Ansi Function BASS_WMA_EncodeWrite Lib "basswma.dll" (ByVal handle As Integer, ByVal buffer As IntPtr, ByVal length As Integer) As Bass.BassBool
    Public Declare Ansi Sub BASS_WMA_EncodeClose Lib "basswma.dll" (ByVal handle As Integer)

End Class
End Namespace
