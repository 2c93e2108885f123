' Holds one project part: the base clsBase fields plus the ID of the book it belongs to. Both are
' written and read as a <PROJECTPART> element whose <BelongsTo> child carries that ID.
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Public Class clsPart
    Inherits BelroZa.XMLClasses.clsBase
    Public AddedToProject As Boolean
    Dim mvarBelongsToBookID As Integer
    Public Const ObjectName As String = "Part"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Clears the book ID along with the base fields, so CreateFromXML never keeps a link left over
    ''' from earlier contents.
    ''' </summary>
    Public Overloads Sub Clear()
        Me.BaseClear()
        mvarBelongsToBookID = 0
    End Sub
    Public Property BelongsToBookID() As Integer
        Get
            BelongsToBookID = mvarBelongsToBookID
        End Get
        Set(ByVal Value As Integer)
            mvarBelongsToBookID = Value
        End Set
    End Property
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SB As New System.Text.StringBuilder
            SB.AppendLine(vbTab & "<PROJECTPART>")
            SB.Append(Me.BaseDataAsXML)
            ' The book ID is written after the base fields, inside the same element.
            SB.AppendLine(vbTab & vbTab & cXml.EncloseInt(mvarBelongsToBookID, "<BelongsTo>", "</BelongsTo>"))
            SB.AppendLine(vbTab & "</PROJECTPART>")
            DataAsXML = SB.ToString
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Me.Clear()
            ' The book ID is read only when the base fields load. Otherwise the part stays cleared
            ' and False is returned.
            If Me.BaseCreateFromXML(XMLData) = True Then
                mvarBelongsToBookID = cXml.ExtractInt(XMLData, "<BelongsTo>", "</BelongsTo>")
                CreateFromXML = True
            End If
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
End Class
