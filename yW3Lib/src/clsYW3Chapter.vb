Imports Lorbeto

''' <summary>
''' The version-3 records: the version-4 records, read from one settings file each in Data. Long
''' texts may stand in the further files that the record's DescFile, BioFile and GoalFile name.
''' </summary>
Public Class clsYW3Chapter
    Inherits clsYW4Chapter
    Implements clsGenericYW3Iface

    ''' <summary>
    ''' The chapter's scene IDs are the numbered set Scenes_1, Scenes_2 ... in their order.
    ''' </summary>
    Public Function ImportYW3(ByVal ProjectPath As String, ByVal RecordFile As String) As Boolean Implements clsGenericYW3Iface.ImportYW3
        Dim cData As clsSettings = Nothing
        ' LoadYW3Record fills ID, Title, DescText, Tags and Unused and hands back the loaded
        ' settings in cData. On False nothing has been loaded, so the method stops before reading
        ' cData.
        If Not LoadYW3Record(ProjectPath, RecordFile, Me, cData) Then Return False
        SortOrder = cData.sGet("SortOrder", 0)
        ' SetCount gives the number of numbered Scenes_ entries. With a count of 3, Scenes_1,
        ' Scenes_2 and Scenes_3 are added in that order, and an entry without a value is read as
        ' 0.
        For c As Integer = 1 To cData.SetCount("Scenes")
            AddSceneID(cData.sGet("Scenes_" & c, 0))
        Next
        LoadBackwardCompatData(ProjectPath, cData)
        Return True
    End Function
End Class

Public Class clsYW3Location
    Inherits clsYW4Location
    Implements clsGenericYW3Iface

    Public Function ImportYW3(ByVal ProjectPath As String, ByVal RecordFile As String) As Boolean Implements clsGenericYW3Iface.ImportYW3
        Dim cData As clsSettings = Nothing
        If Not LoadYW3Record(ProjectPath, RecordFile, Me, cData) Then Return False
        ' ImageFile falls back to an empty string and SortOrder to 0 when the settings file lacks
        ' those keys.
        ImageFile = cData.sGet("ImageFile", "")
        SortOrder = cData.sGet("SortOrder", 0)
        LoadBackwardCompatData(ProjectPath, cData)
        Return True
    End Function
End Class

Public Class clsYW3Item
    Inherits clsYW4Item
    Implements clsGenericYW3Iface

    Public Function ImportYW3(ByVal ProjectPath As String, ByVal RecordFile As String) As Boolean Implements clsGenericYW3Iface.ImportYW3
        Dim cData As clsSettings = Nothing
        If Not LoadYW3Record(ProjectPath, RecordFile, Me, cData) Then Return False
        ImageFile = cData.sGet("ImageFile", "")
        SortOrder = cData.sGet("SortOrder", 0)
        LoadBackwardCompatData(ProjectPath, cData)
        Return True
    End Function
End Class

Public Class clsYW3Character
    Inherits clsYW4Character
    Implements clsGenericYW3Iface

    Public Function ImportYW3(ByVal ProjectPath As String, ByVal RecordFile As String) As Boolean Implements clsGenericYW3Iface.ImportYW3
        Dim cData As clsSettings = Nothing
        If Not LoadYW3Record(ProjectPath, RecordFile, Me, cData) Then Return False
        ' Each text field falls back to an empty string when its key is absent, so a file without,
        ' for example, Goals still loads.
        FullName = cData.sGet("FullName", "")
        AlternateNames = cData.sGet("AlternateNames", "")
        Bio = cData.sGet("Bio", "")
        Goals = cData.sGet("Goals", "")
        Notes = cData.sGet("Notes", "")
        ImageFile = cData.sGet("ImageFile", "")
        SortOrder = cData.sGet("SortOrder", 0)
        ' Major defaults to False, so a record without the key loads as a minor character.
        Major = cData.sGet("Major", False)
        LoadBackwardCompatData(ProjectPath, cData)
        Return True
    End Function
End Class
