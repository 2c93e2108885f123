' STAND-IN for the registration check (serial test). The real check's algorithm is not part of
' this code base and is not written here: this stand-in refuses every name and serial, so
' nothing passes the check.

''' <summary>
''' Registration check stand-in: always refuses.
''' </summary>
Public Class clsReg
    Public Function PassedReg(ByVal Product As String, ByVal RegName As String, ByVal RegSerial As String) As Boolean
        Return False
    End Function
End Class
