''' <summary>
''' A progress marker; the program only creates it.
''' </summary>
Public Class clsProgress
End Class
