''' <summary>
''' The program's shared services, one object each, reached as clsShared.cX or bare cX.
''' </summary>
Public Module clsShared
    Public cLog As New Lorbeto.clsLog
    Public cSettings As New Lorbeto.clsSettings(cLog)
    Public cLang As New Lorbeto.clsLang(cLog, cSettings)
End Module
