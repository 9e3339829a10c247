Imports System.Runtime.InteropServices

Namespace Un4seen.BassLib21
Public Class Bass

#Region "Enumerations"

    Public Enum BassBool
        BassFalse = 0
        BassTrue = 1
    End Enum

    Public Enum StreamCreateFile
        BASS_STREAM_AUTOFREE = &H40000 ' automatically free the stream when it stops/ends
        BASS_STREAM_DECODE = &H200000 ' decode only: the data is read with BASS_ChannelGetData
    End Enum

    Public Enum Bass_DeviceFlags
        Device_Default = 0
    End Enum

#End Region

    ' Initialization Functions

    Public Declare Ansi Function BASS_Init Lib "bass.dll" (ByVal device As Integer, ByVal freq As Integer, ByVal flags As Bass.Bass_DeviceFlags, ByVal win As Integer, ByVal clsid As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_Free Lib "bass.dll" () As Bass.BassBool

    ' Stream Functions

    ''' <summary>
    ''' Returns the stream handle, or 0 when the file can't be opened.
    ''' </summary>
    Public Declare Ansi Function BASS_StreamCreateFile Lib "bass.dll" (ByVal mem As Bass.BassBool, ByVal file As String, ByVal offset As Integer, ByVal length As Integer, ByVal flags As Bass.StreamCreateFile) As Integer
    Public Declare Ansi Sub BASS_StreamFree Lib "bass.dll" (ByVal handle As Integer)
    ''' <summary>
    ''' The length in bytes of the decoded sample data.
    ''' </summary>
    Public Declare Ansi Function BASS_StreamGetLength Lib "bass.dll" (ByVal handle As Integer) As Long
    Public Declare Ansi Sub BASS_MusicFree Lib "bass.dll" (ByVal handle As Integer)

    ' Channel Functions

    ''' <summary>
    ''' Nonzero while the channel still has data to give.
    ''' </summary>
    Public Declare Ansi Function BASS_ChannelIsActive Lib "bass.dll" (ByVal handle As Integer) As Integer
    Public Declare Ansi Function BASS_ChannelBytes2Seconds Lib "bass.dll" (ByVal handle As Integer, ByVal pos As Long) As Single
    Public Declare Ansi Function BASS_ChannelGetPosition Lib "bass.dll" (ByVal handle As Integer) As Long
    ''' <summary>
    ''' Fills the buffer from its first element up to length bytes and returns how many bytes were
    ''' written, or -1 on error.
    ''' </summary>
    Public Declare Ansi Function BASS_ChannelGetData Lib "bass.dll" (ByVal handle As Integer, ByRef buffer As Byte, ByVal length As Integer) As Integer

End Class
End Namespace
