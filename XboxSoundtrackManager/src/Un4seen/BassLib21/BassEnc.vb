Namespace Un4seen.BassLib21
''' <summary>
''' Declares no members; WMA encoding goes through BassWMA's EncodeOpenFile, EncodeWrite and
''' EncodeClose.
''' </summary>
Public Class BassEnc

End Class
End Namespace
