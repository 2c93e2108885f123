''' <summary>
''' Set by clsMain.New: the data folder and the sites kept in it.
''' </summary>
Public Module modGlobals
    Public DATAPATH As String
    Public cSites As clsSites
End Module
