''' <summary>
''' Interface translation: English needs no file; another language is read from its file in the
''' Languages folder beside the program.
''' </summary>
Public Class clsLang
    Private cLog As clsLog
    Private cSettings As clsSettings

    Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings)
        cLog = Log
        cSettings = Settings
    End Sub
End Class
