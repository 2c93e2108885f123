''' <summary>
''' An item of a combo box that carries a record's ID beside the title it shows.
''' </summary>
Public Class clsComboItem
    Private mvarID As Integer

    Public Property Title As String

    Public Sub New(ByVal ID As Integer, ByVal Title As String)
        mvarID = ID
        Me.Title = Title
    End Sub

    Public ReadOnly Property ID As Integer
        Get
            Return mvarID
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Title
    End Function
End Class
