' Holds the project's export definitions as a clsGenericBase collection of clsExport and moves
' them to and from a PROJECTEXPS XML block. CreateFromXML rebuilds the collection from the block
' that WriteXML produces.
Imports SJVars
Imports System.Text
Imports BelroZa
Imports BelroZa.XMLClasses

Public Class clsExports
    Inherits clsGenericBase(Of clsExport)

    Private cXml As New clsXml

    ''' <summary>
    ''' Scans every export without stopping, so when titles are duplicated the last match's ID wins;
    ''' -1 means no title matched.
    ''' </summary>
    Public Function IDByTitle(Title As String) As Integer
        IDByTitle = -1
        For Each Exp As clsExport In colObjects
            If Exp.Title = Title Then IDByTitle = Exp.ID
        Next
    End Function

    Public Function WriteXML(ByRef SBP As StringBuilder) As Boolean
        WriteXML = True
        Try

            ' Write projExports
            SBP.AppendLine(vbTab & "<PROJECTEXPS>")
            For Each E As clsExport In colObjects
                SBP.AppendLine(E.DataAsXML)
            Next
            SBP.AppendLine(vbTab & "</PROJECTEXPS>")

        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Clears first. An export that cannot be added is logged and skipped while the rest still
    ''' load, and False reports that at least one failed.
    ''' </summary>
    Public Function CreateFromXML(XMLData As String) As Boolean
        Dim sXMLArray(1) As String
        Dim TempExp As clsExport

        Try
            CreateFromXML = True

            Clear()

            ' Fragments without an opening PROJECTEXP tag, matched case-insensitively, are ignored
            ' below.
            cXml.ExtractXMLArray(XMLData, "<PROJECTEXPS>", "</PROJECTEXPS>", "</PROJECTEXP>", sXMLArray)

            For i = 0 To sXMLArray.Length - 1
                If InStr(1, sXMLArray(i), "<PROJECTEXP>", CompareMethod.Text) > 0 Then

                    TempExp = New clsExport
                    TempExp.CreateFromXML(sXMLArray(i))
                    If Not Added(TempExp) Then
                        clsShared.cLog.AddAction("Unable to add Export " & TempExp.Title & " to project.")
                        CreateFromXML = False
                    End If

                End If
            Next i

            sXMLArray = Nothing

        Catch ex As Exception
            CreateFromXML = False
            clsShared.cLog.AddAction(ex, System.Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function

    Public ReadOnly Property colExports As clsCollection(Of clsExport)
        Get
            Return colObjects
        End Get
    End Property

End Class
