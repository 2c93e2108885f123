' STAND-IN for the decryption of the stored registration name and serial. Its algorithm is not
' part of this code base and is not written here: this stand-in decodes nothing.

''' <summary>
''' Registration decryption stand-in: answers an empty string for any input.
''' </summary>
Public Class clsDecrypt
    Public Function DecryptWithUnwrapW(ByVal Text As String) As String
        Return ""
    End Function
End Class
