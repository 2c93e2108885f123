''' <summary>
''' Shares two program-wide clsServers fields, one for POP3 and one for SMTP.
''' </summary>
Public Module modGlobals

    '   Globals
    Public cPOP3Servers As clsServers
    Public cSMTPServers As clsServers


End Module
