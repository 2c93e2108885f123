' Represents a location as a clsBase record with an in-memory scene count, written out as a
' LOCATION element that wraps the base fields.
Imports SJVars
Imports BelroZa.XMLClasses

Public Class clsLocation
    Inherits clsBase

#Region "Constant Definitions"
    Public Const ObjectName As String = "Location"
#End Region

#Region "Base Property Definitions"

    Public Property SceneCount() As Integer
        Get
            SceneCount = mvarSceneCount
        End Get
        Set(value As Integer)
            mvarSceneCount = value
        End Set
    End Property

#End Region

#Region "Public Property Definitions"

    ''' <summary>
    ''' Not written by DataAsXML, which writes only the base fields.
    ''' </summary>
    Private mvarSceneCount As Integer
    Public AddedToProject As Boolean

#End Region

#Region "Class functions"

    Public Sub Clear()
        BaseClear()
    End Sub

    ''' <summary>
    ''' Returns the empty string if building the element throws.
    ''' </summary>
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SBP As New System.Text.StringBuilder

            SBP.AppendLine(vbTab & "<LOCATION>")
            SBP.Append(BaseDataAsXML)

            SBP.AppendLine(vbTab & "</LOCATION>")
            DataAsXML = SBP.ToString()
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Clears before parsing and returns False on an exception.
    ''' </summary>
    Public Function CreateFromXML(XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Clear()
            CreateFromXML = BaseCreateFromXML(XMLData)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

#End Region

End Class
