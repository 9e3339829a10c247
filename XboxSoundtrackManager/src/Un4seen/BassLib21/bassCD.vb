' Declares the bindings to basscd.dll for CD drive control, track queries and CD stream creation,
' along with the flag enums, integer constants and the BASS_CD_INFO structure those calls take.
' Every CDDoorAction and CDID member is repeated below as an Integer constant with the same value,
' and two CDStreamCreate flags are repeated as well, so callers can use either form. The two
' managed methods at the end convert between a zero-based drive number and a letter-and-colon
' string, in both directions. In that mapping 0 is "A:" and 25 is "Z:", and -1 or Nothing means
' there is no drive letter.
Imports System.Runtime.InteropServices

Namespace Un4seen.BassLib21
Public Class BassCD
    'Error codes returned by BASS.BASS_ErrorGetCode
    Public Const BASS_ERROR_NOCD As Int16 = 12
    Public Const BASS_ERROR_CDTRACK As Int16 = 13
    Public Const BASS_ERROR_NOTAUDIO As Int16 = 17

#Region "Enumerations"

    ''' <summary>
    ''' The values 0 to 3 match the BASS_CD_DOOR_* Integer constants further down, so either form
    ''' carries the same number into BASS_CD_Door.
    ''' </summary>
    Public Enum CDDoorAction
        BASS_CD_DOOR_CLOSE = 0
        BASS_CD_DOOR_OPEN = 1
        BASS_CD_DOOR_LOCK = 2
        BASS_CD_DOOR_UNLOCK = 3
    End Enum

    ''' <summary>
    ''' The values 1 to 5 match the BASS_CDID_* Integer constants, and BASS_CD_GetID takes this enum
    ''' as its id argument.
    ''' </summary>
    Public Enum CDID
        BASS_CDID_UPC = 1
        BASS_CDID_CDDB = 2
        BASS_CDID_CDDB2 = 3
        BASS_CDID_TEXT = 4
        BASS_CDID_CDPLAYER = 5
    End Enum

    ''' <summary>
    ''' These are bit flags meant to be combined with Or. The speaker members sit in the high bits
    ''' and do not overlap the low sample bits. For example, FRONT Or LEFT gives &amp;H1000000 Or
    ''' &amp;H10000000 = &amp;H11000000, which is BASS_SPEAKER_FRONTLEFT.
    ''' </summary>
    Public Enum CDStreamCreate
        BASS_STREAM_DEFAULT = 0
        BASS_SAMPLE_FLOAT = 256
        BASS_SAMPLE_LOOP = 4
        BASS_SAMPLE_FX = 128
        BASS_SAMPLE_SOFTWARE = 16
        BASS_STREAM_AUTOFREE = &H40000 ' automatically free the stream when it stops/ends

        BASS_STREAM_DECODE = &H200000

        BASS_SPEAKER_FRONT = &H1000000
        BASS_SPEAKER_REAR = &H2000000
        BASS_SPEAKER_CENLFE = &H3000000
        BASS_SPEAKER_REAR2 = &H4000000
        BASS_SPEAKER_LEFT = &H10000000
        BASS_SPEAKER_RIGHT = &H20000000
        ''' <summary>
        ''' Each side-specific speaker value is a channel-pair bit (FRONT, REAR, CENLFE, REAR2)
        ''' Or'ed with LEFT or RIGHT. The pair bits are not disjoint, since CENLFE is &amp;H3000000
        ''' = FRONT Or REAR, so test for a channel pair by comparing the masked value rather than
        ''' with a single-bit And.
        ''' </summary>
        BASS_SPEAKER_FRONTLEFT = (&H1000000 Or &H10000000)
        BASS_SPEAKER_FRONTRIGHT = (&H1000000 Or &H20000000)
        BASS_SPEAKER_REARLEFT = (&H2000000 Or &H10000000)
        BASS_SPEAKER_REARRIGHT = (&H2000000 Or &H20000000)
        BASS_SPEAKER_CENTER = (&H3000000 Or &H10000000)
        BASS_SPEAKER_LFE = (&H3000000 Or &H20000000)
        BASS_SPEAKER_REAR2LEFT = (&H4000000 Or &H10000000)
        BASS_SPEAKER_REAR2RIGHT = (&H4000000 Or &H20000000)

        ''' <summary>
        ''' These duplicate the BASS_CD_SUBCHANNEL and BASS_CD_FREEOLD Integer constants below with
        ''' the same values, so the enum form can go straight into BASS_CD_StreamCreate.
        ''' </summary>
        BASS_CD_SUBCHANNEL = &H20000 ' enable CD subchannel data processing
        BASS_CD_FREEOLD = &H10000 ' free drive's other CD streams when creating a new one

    End Enum

#End Region

    ''' <summary>
    ''' Each RWFLAG value is a distinct single bit, so a 32-bit flags word can be tested for several
    ''' of them at once with And. For example, a word And (READCDR Or READDVD) gives nonzero if
    ''' either bit 1 or bit 8 is set.
    ''' </summary>
    Public Const BASS_CD_RWFLAG_READCDR As Integer = 1
    Public Const BASS_CD_RWFLAG_READCDRW As Integer = 2
    Public Const BASS_CD_RWFLAG_READCDRW2 As Integer = 4
    Public Const BASS_CD_RWFLAG_READDVD As Integer = 8
    Public Const BASS_CD_RWFLAG_READDVDR As Integer = &H10
    Public Const BASS_CD_RWFLAG_READDVDRAM As Integer = &H20
    Public Const BASS_CD_RWFLAG_READANALOG As Integer = &H10000
    Public Const BASS_CD_RWFLAG_READM2F1 As Integer = &H100000
    Public Const BASS_CD_RWFLAG_READM2F2 As Integer = &H200000
    Public Const BASS_CD_RWFLAG_READMULTI As Integer = &H400000
    Public Const BASS_CD_RWFLAG_READCDDA As Integer = &H1000000
    Public Const BASS_CD_RWFLAG_READCDDASIA As Integer = &H2000000
    Public Const BASS_CD_RWFLAG_READSUBCHAN As Integer = &H4000000
    Public Const BASS_CD_RWFLAG_READSUBCHANDI As Integer = &H8000000
    Public Const BASS_CD_RWFLAG_READUPC As Integer = &H40000000

    ' flag for CD functions
    Public Const BASS_CD_FREEOLD As Integer = &H10000 'free drive's other CD streams when creating a new one
    Public Const BASS_CD_SUBCHANNEL As Integer = &H20000 'enable CD subchannel data processing
    ''' <summary>
    ''' &amp;H80000 does not overlap the FREEOLD (&amp;H10000) or SUBCHANNEL (&amp;H20000) bits, so
    ''' it can be Or'ed with either of them.
    ''' </summary>
    Public Const BASS_CD_SUBCHANNEL_NOHW As Integer = &H80000 'enable SW subchannel processing (no hardware support)

    ' Additional CD sync
    Public Const BASS_SYNC_CD_ERROR As Integer = 1000 'CD read error (lead-in/out)

    ' Additional CD attribute
    Public Const BASS_CD_DOOR_CLOSE As Integer = 0
    Public Const BASS_CD_DOOR_OPEN As Integer = 1
    Public Const BASS_CD_DOOR_LOCK As Integer = 2
    Public Const BASS_CD_DOOR_UNLOCK As Integer = 3

    ' Additional CDID IDs for BASS_CD_GetID
    Public Const BASS_CDID_UPC As Integer = 1
    Public Const BASS_CDID_CDDB As Integer = 2
    Public Const BASS_CDID_CDDB2 As Integer = 3
    Public Const BASS_CDID_TEXT As Integer = 4
    Public Const BASS_CDID_CDPLAYER As Integer = 5


    ''' <summary>
    ''' The sequential layout keeps the six Integer fields in declared order, so the structure
    ''' marshals as six consecutive 32-bit values.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure BASS_CD_INFO
        Public size As Integer
        Public rwflags As Integer
        Public canopen As Integer
        Public canlock As Integer
        Public maxspeed As Integer
        Public cache As Integer
    End Structure

    ' CD Functions



    Public Declare Ansi Function BASS_CD_GetDriveDescription Lib "basscd.dll" (ByVal drive As Integer) As IntPtr
    Public Declare Ansi Function BASS_CD_GetDriveLetter Lib "basscd.dll" (ByVal drive As Integer) As Integer
    ''' <summary>
    ''' Because info is passed ByRef, the native call writes into the caller's BASS_CD_INFO variable
    ''' rather than into a copy.
    ''' </summary>
    Public Declare Ansi Sub BASS_CD_GetInfo Lib "basscd.dll" (ByVal drive As Integer, ByRef info As BassCD.BASS_CD_INFO)
    Public Declare Ansi Function BASS_CD_Door Lib "basscd.dll" (ByVal drive As Integer, ByVal action As BassCD.CDDoorAction) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_DoorIsLocked Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_DoorIsOpen Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_IsReady Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_GetTracks Lib "basscd.dll" (ByVal drive As Integer) As Integer
    Public Declare Ansi Function BASS_CD_GetTrackLength Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer) As Integer
    ''' <summary>
    ''' Like BASS_CD_GetDriveDescription, this returns a raw IntPtr instead of a String, so callers
    ''' must convert the pointer themselves, for example with Marshal.PtrToStringAnsi.
    ''' </summary>
    Public Declare Ansi Function BASS_CD_GetID Lib "basscd.dll" (ByVal drive As Integer, ByVal id As BassCD.CDID) As IntPtr
    Public Declare Ansi Function BASS_CD_Release Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    ''' <summary>
    ''' The flags parameter is typed as the CDStreamCreate enum, so combined values such as
    ''' BASS_STREAM_DECODE Or BASS_CD_FREEOLD pass through as one Integer.
    ''' </summary>
    Public Declare Ansi Function BASS_CD_StreamCreate Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer, ByVal flags As BassCD.CDStreamCreate) As Integer
    ''' <summary>
    ''' With Declare Ansi, the filename String is marshalled to the DLL as an ANSI string.
    ''' </summary>
    Public Declare Ansi Function BASS_CD_StreamCreateFile Lib "basscd.dll" (ByVal filename As String, ByVal flags As BassCD.CDStreamCreate) As Integer
    Public Declare Ansi Function BASS_CD_StreamGetTrack Lib "basscd.dll" (ByVal handle As Integer) As Integer
    Public Declare Ansi Function BASS_CD_Analog_Play Lib "basscd.dll" (ByVal drive As Integer, ByVal track As Integer, ByVal pos As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_Analog_Stop Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_Analog_IsActive Lib "basscd.dll" (ByVal drive As Integer) As Bass.BassBool
    Public Declare Ansi Function BASS_CD_Analog_GetPosition Lib "basscd.dll" (ByVal drive As Integer) As Integer

#Region "Methods"

    ''' <summary>
    ''' Maps a zero-based drive number to its letter, for example 4 to "E:", and is the counterpart
    ''' of GetDriveNumber. The value -1 skips the Select, and any number outside 0 to 25 matches no
    ''' Case. In both cases execution falls off the end and the function returns Nothing, so callers
    ''' should check for Nothing before using the result.
    ''' </summary>
    Public Function GetDriveLetter(ByVal inData As Integer) As String
        If inData <> -1 Then
            Select Case inData
                Case 0
                    Return ("A:")
                Case 1
                    Return ("B:")
                Case 2
                    Return ("C:")
                Case 3
                    Return ("D:")
                Case 4
                    Return ("E:")
                Case 5
                    Return ("F:")
                Case 6
                    Return ("G:")
                Case 7
                    Return ("H:")
                Case 8
                    Return ("I:")
                Case 9
                    Return ("J:")
                Case 10
                    Return ("K:")
                Case 11
                    Return ("L:")
                Case 12
                    Return ("M:")
                Case 13
                    Return ("N:")
                Case 14
                    Return ("O:")
                Case 15
                    Return ("P:")
                Case 16
                    Return ("Q:")
                Case 17
                    Return ("R:")
                Case 18
                    Return ("S:")
                Case 19
                    Return ("T:")
                Case 20
                    Return ("U:")
                Case 21
                    Return ("V:")
                Case 22
                    Return ("W:")
                Case 23
                    Return ("X:")
                Case 24
                    Return ("Y:")
                Case 25
                    Return ("Z:")
            End Select
        End If
    End Function

    ''' <summary>
    ''' Inverse of GetDriveLetter. An empty string, Nothing or anything but a drive letter and colon
    ''' returns -1; for example "E:" returns 4.
    ''' </summary>
    Public Function GetDriveNumber(ByVal inData As String) As Integer
        ' In Visual Basic, Nothing compares equal to "", so a Nothing argument also returns -1
        ' here. It never reaches the ToUpper call below, which would throw on Nothing.
        If (inData = "") Then
            Return (-1)
        End If
        ' Upper-casing makes the match case-insensitive, so "e:" becomes "E:" and returns 4. Each
        ' test below is an exact whole-string comparison, though, so "E:\" or " E:" matches
        ' nothing.
        Dim l_Data As String = inData.ToUpper(System.Globalization.CultureInfo.CurrentCulture)
        If (l_Data = "A:") Then
            Return (0)
        End If
        If (l_Data = "B:") Then
            Return (1)
        End If
        If (l_Data = "C:") Then
            Return (2)
        End If
        If (l_Data = "D:") Then
            Return (3)
        End If
        If (l_Data = "E:") Then
            Return (4)
        End If
        If (l_Data = "F:") Then
            Return (5)
        End If
        If (l_Data = "G:") Then
            Return (6)
        End If
        If (l_Data = "H:") Then
            Return (7)
        End If
        If (l_Data = "I:") Then
            Return (8)
        End If
        If (l_Data = "J:") Then
            Return (9)
        End If
        If (l_Data = "K:") Then
            Return (10)
        End If
        If (l_Data = "L:") Then
            Return (11)
        End If
        If (l_Data = "M:") Then
            Return (12)
        End If
        If (l_Data = "N:") Then
            Return (13)
        End If
        If (l_Data = "O:") Then
            Return (14)
        End If
        If (l_Data = "P:") Then
            Return (15)
        End If
        If (l_Data = "Q:") Then
            Return (16)
        End If
        If (l_Data = "R:") Then
            Return (17)
        End If
        If (l_Data = "S:") Then
            Return (18)
        End If
        If (l_Data = "T:") Then
            Return (19)
        End If
        If (l_Data = "U:") Then
            Return (20)
        End If
        If (l_Data = "V:") Then
            Return (21)
        End If
        If (l_Data = "W:") Then
            Return (22)
        End If
        If (l_Data = "X:") Then
            Return (23)
        End If
        If (l_Data = "Y:") Then
            Return (24)
        End If
        If (l_Data = "Z:") Then
            Return (25)
        End If
        ' This is reached for any non-empty string that is not exactly one of the 26
        ' letter-and-colon forms after upper-casing. It returns the same -1 that GetDriveLetter
        ' treats as no drive.
        Return (-1)
    End Function

#End Region

End Class
End Namespace
