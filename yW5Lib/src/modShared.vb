''' <summary>
''' Exposes one global clsCollab field, which is Nothing until assigned.
''' </summary>
Public Module modShared

    Public cCollab As clsCollab
End Module
