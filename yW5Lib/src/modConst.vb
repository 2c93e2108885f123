' Holds project-wide limits, the project version number, backup name prefixes and a lookup giving
' the default name for each field index.
Option Strict On
Option Explicit On

Public Module modConst
    '====================================================================================================
    ' constants

    Public Const MAX_FIELD_SCORE As Integer = 10
    Public Const MAX_FIELD_COUNT As Integer = 4
    Public Const MAXSTATUSNAMES As Integer = 5
    Public Const MAXNOTIFY As Integer = 4
    Public Const yWriterVer As Integer = 5 ' version of project
    Public Const FullBackupPrefix As String = "Full Backup of"
    Public Const PartialBackupPrefix As String = "Partial Backup of"

    ''' <summary>
    ''' Indexes 1 to 4 return a default field name, which is as many as MAX_FIELD_COUNT allows;
    ''' index 0 returns "Dummy", and any other index, such as 5 or -1, returns "N/A".
    ''' </summary>
    Public Function FieldDefault(ByVal Index As Integer) As String
        'Default axes names
        Select Case Index
            Case 0
                FieldDefault = "Dummy"
            Case 1
                FieldDefault = "Relevance"
            Case 2
                FieldDefault = "Tension"
            Case 3
                FieldDefault = "Humour"
            Case 4
                FieldDefault = "Quality"
            Case Else
                FieldDefault = "N/A"
        End Select
    End Function
End Module
