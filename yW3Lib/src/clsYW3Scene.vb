Imports Lorbeto

''' <summary>
''' A version-3 scene: the version-4 scene read from its own settings file in Data, its text from
''' the RTF folder.
''' </summary>
Public Class clsYW3Scene
    Inherits clsYW4Scene
    Implements clsGenericYW3Iface

    ''' <summary>
    ''' False when the settings file or the scene's RTF file cannot be read.
    ''' </summary>
    Public Function ImportYW3(ByVal ProjectPath As String, ByVal SceneFile As String) As Boolean Implements clsGenericYW3Iface.ImportYW3
        Dim cData As clsSettings = Nothing
        Clear()
        If Not LoadYW3Record(ProjectPath, SceneFile, Me, cData) Then Return False
        Notes = cData.sGet("Notes", "")
        Goal = cData.sGet("Goal", "")
        Conflict = cData.sGet("Conflict", "")
        Outcome = cData.sGet("Outcome", "")
        ImageFile = cData.sGet("ImageFile", "")
        BelongsToChID = cData.sGet("BelongsToChID", 0)
        Minute_Renamed = cData.sGet("Minute", 0)
        Hour_Renamed = cData.sGet("Hour", 0)
        Day_Renamed = cData.sGet("Day", 0)
        LastsMinutes = cData.sGet("LastsMinutes", 0)
        LastsHours = cData.sGet("LastsHours", 0)
        LastsDays = cData.sGet("LastsDays", 0)
        ReactionScene = cData.sGet("ReactionScene", False)
        SubPlot = cData.sGet("SubPlot", False)
        Status = cData.sGet("Status", 1)
        For c As Integer = 1 To MAX_FIELD_COUNT
            Field(c) = cData.sGet("Field" & c, 1)
        Next
        ReadCharacterIDs(cData)
        ReadLocationIDs(cData)
        ReadItemIDs(cData)
        LoadBackwardCompatData(ProjectPath, cData)
        mvarRTFFile = cData.sGet("RTFFile", "")
        Return ImportYW4RTF(ProjectPath)
    End Function
End Class
