''' <summary>
''' One word of a BreakAndHash count and how often it occurs.
''' </summary>
Public Class clsWordCount
    Public Word As String
    Public Count As Integer
End Class
