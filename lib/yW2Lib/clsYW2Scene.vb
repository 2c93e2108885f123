''' <summary>
''' One version-2 scene as read by clsYW2Text. Status counts from 1 (one above the .yw5 status).
''' Desc and LongDesc are "N/A" where the scene has none.
''' </summary>
Public Class clsYW2Scene
    Public Desc As String = NONE
    Public LongDesc As String = NONE
    Public Actor As String = ""
    Public Goal As String = ""
    Public Conflict As String = ""
    Public Result As String = ""
    Public Day_Renamed As Integer
    Public Hour_Renamed As Integer
    Public Minute_Renamed As Integer
    Public LastsDays As Integer
    Public LastsHours As Integer
    Public LastsMinutes As Integer
    Public Field1 As Integer
    Public Field2 As Integer
    Public Field3 As Integer
    Public Field4 As Integer
    Public Status As Integer = 2
    Public Content As String = ""
End Class
