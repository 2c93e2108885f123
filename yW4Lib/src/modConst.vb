' Shared constants for field scoring, status-name limits and the not-found result.
Option Compare Binary
Option Explicit On
Option Infer Off
Option Strict On

Imports SJVars
Imports BelroZa.XMLStoryClasses
Public Module modConst
    Public Const NOT_FOUND As Integer = -1
    Public Const MAX_FIELD_SCORE As Integer = 10
    Public Const MAX_FIELD_COUNT As Integer = 4
    ''' <summary>
    ''' Index 0 is a placeholder, so the four named fields sit at indices 1 to 4.
    ''' </summary>
    Public FieldDefault() As String = Split("Dummy,Relevance,Tension,Humour,Quality", ",")
    Public Const MAXSTATUSNAMES As Integer = 5
End Module
