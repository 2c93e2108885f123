Option Explicit On

#Region "clsImportYW2"
Public Class clsImportYW2
    ''' <summary>
    ''' This class only creates a clsProjectIO when it is constructed and has no transfer methods.
    ''' </summary>
    Dim cProjectIO As clsProjectIO

    Sub New()
        cProjectIO = New clsProjectIO
    End Sub

End Class
#End Region
