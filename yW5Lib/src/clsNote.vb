' Holds one project note as the base clsBase fields wrapped in a <PROJECTNOTE> element. DataAsXML
' writes that element, and CreateFromXML clears the note before reading the base fields back and
' returning the base reader's result.
Imports BelroZa.XMLClasses
Imports SJVars.clsShared

Public Class clsNote
    Inherits BelroZa.XMLClasses.clsBase
    Public AddedToProject As Boolean
    Public Const ObjectName As String = "Note"
    Public Sub New()

    End Sub
    Public Overloads Sub Clear()
        Me.BaseClear()
    End Sub
    ''' <summary>
    ''' Returns an empty string if building the XML throws.
    ''' </summary>
    Public Function DataAsXML() As String
        DataAsXML = ""
        Try
            Dim SB As New System.Text.StringBuilder
            SB.AppendLine(vbTab & "<PROJECTNOTE>")
            SB.Append(Me.BaseDataAsXML)
            SB.AppendLine(vbTab & "</PROJECTNOTE>")
            DataAsXML = SB.ToString
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        CreateFromXML = False
        Try
            Me.Clear()
            CreateFromXML = Me.BaseCreateFromXML(XMLData)
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
End Class
