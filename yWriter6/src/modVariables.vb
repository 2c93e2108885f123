' Program-wide state shared across modules: data path, collaboration networking objects, global
' variables used when expanding scene text, UI font, registration fields and the export-type enum.
' StatusNames and StatusColours are parallel arrays indexed by status number, so entry 2 is
' "Draft" in orange ink. Changing one needs the matching change in the other.
Imports yW5Lib
Imports SJVars

Module modVariables

    Public DATAPATH As String = ""

    Public EnableCollab As Boolean = False
    Public Server As WelvoTix.clsNetHost
    Public Client As WelvoTix.clsNetClient

    Public cVarsGlobal As New clsVars
    Public cServers As TaldeFen.clsServers

    Public DefaultUIFont As Font

#Region "Export types"

    Public Enum eFinalExportType
        Text = 1
        Html = 2
        Latex = 3
        Rtf = 4
        Ebook = 5
    End Enum

#End Region

    Public Username As String = ""
    Public RegName As String = ""
    Public RegSerial As String = ""
    Public Registered As Boolean = False

    Public Address As String = ""

    Public StatusNames() As String = {"Dummy", "Outline", "Draft", "1st Edit", "2nd Edit", "Done"}
    Public StatusColours() As Color = {Lorbeto.cColours.BlackInk, Lorbeto.cColours.DarkRedInk, Lorbeto.cColours.OrangeInk, Lorbeto.cColours.DarkYellowInk, Lorbeto.cColours.PurpleInk, Lorbeto.cColours.DarkGreenInk}

#Region "VB6 Legacy - dropping down for now"

    Public Fonts As frmPickFont
    Public EditorLeft As Single
    Public EditorTop As Single

#End Region

    Public KeyClickStream As System.IO.Stream

End Module
