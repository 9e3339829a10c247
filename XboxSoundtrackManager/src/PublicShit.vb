' Shares application-wide state through one module: form references, BASS library wrappers, the
' current stream handle, the initialization result and the settings file path.
Imports XboxSoundtrackManager.Un4seen.BassLib21

Module PublicShit

    Public frmMain As MainForm
    Public frmAbout As AboutForm
    Public frmQueue As QueueForm
    Public frmConnect As ConnectForm
    Public frmSettings As SettingsForm

    'Bass Variables
    Public Bass As New Bass
    Public BassWMA As New BassWMA
    Public BassCD As New BassCD
    Public BassEnc As New BassEnc

    Public strm As Integer = 0
    Public BassInitialized As Bass.BassBool

    ''' <summary>
    ''' Built from the executable's folder when the module first initializes.
    ''' </summary>
    Public strSettingsPath As String = Application.StartupPath & "\Settings.xml"

End Module
