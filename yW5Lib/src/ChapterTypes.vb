' Defines two chapter kinds, normal (0) and notes (1).
#Region "Enums"
Public Enum ChapterTypes
    ChapterNormal = 0
    ChapterNotes = 1
End Enum

#End Region
