Option Explicit On
Option Strict On

Imports BelroZa.XMLClasses
Imports SJVars

''' <summary>
''' Holds the project variables, written between PROJECTVARS tags.
''' </summary>
Public Class clsVars
Inherits clsGenericBase(Of clsVar)
    Private cXml As New clsXml
    '*************************************************************************************
    '*                       Public functions and subs
    '*************************************************************************************
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        '*************************************************************************************
        '* Description: Write project vars as XML
        '*
        '* Returns:     Boolean - true for success
        '*
        '* Parameters:  SBP - string builder object in which to store var xml
        '*
        '**1.0*********************************************************************************
        WriteXML = True
        Try

            SBP.AppendLine(vbTab & "<PROJECTVARS>")
            For Each Var As clsVar In colObjects
                SBP.AppendLine(Var.DataAsXML())
            Next
            SBP.AppendLine(vbTab & "</PROJECTVARS>")
        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        '*************************************************************************************
        '* Description: Create project variables fromXML data
        '*
        '* Returns:     Boolean - true for success
        '*
        '* Parameters:  XMLData -  string containing xml data with one or more var data
        '*
        '**1.0*********************************************************************************
        Me.Clear()          'so update from xml does not simply modify existing objects
        CreateFromXML = UpdateFromXML(XMLData)
    End Function
    Public Sub RemoveByName(ByVal VarName As String)

        Dim iCnt As Integer

        ' Walks backwards from Count to 1 so removing an item does not shift the positions still
        ' to be checked; every variable with that title is removed, not just the first.
        For iCnt = colObjects.Count To 1 Step -1
            If colObjects.Item(iCnt).Title = VarName Then
                colObjects.Remove(iCnt)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Unlike scene loading, a variable that cannot be added is logged and the loop carries on, so
    ''' the result is False but later variables still load.
    ''' </summary>
    Public Function UpdateFromXML(ByVal XMLData As String) As Boolean
        '*************************************************************************************
        '* Description: Update properties in object in collection from xml data, for objects not currently in memory
        '*              one will be created and added to the collection.
        '*              This function does not remove objects from the collection
        '*
        '* Returns:     Boolean - true for success
        '*
        '* Parameters:  XMLData -  string containing xml data with one or more var data
        '*
        '**1.0*********************************************************************************
        Dim Var As clsVar
        Dim arrVars(1) As String
        Dim iCount As Integer

        UpdateFromXML = True
        Try
            ' XMLOpenVarSetTag resolves to XMLOPENVARSETTAG because Visual Basic names ignore
            ' case.
            Call cXml.ExtractXMLArray(XMLData, modXMLConst.XMLOpenVarSetTag, modXMLConst.XMLCloseVarSetTag, modXMLConst.XMLCloseVarTag, arrVars)
            For iCount = 0 To arrVars.Length - 1
                ' Chunks without a PROJECTVAR open tag, compared ignoring case, are skipped.
                If InStr(1, arrVars(iCount), modXMLConst.XMLOpenVarTag, CompareMethod.Text) > 0 Then
                    Var = New clsVar
                    Call Var.CreateFromXML(arrVars(iCount))
                    If Me.Added(Var) = False Then
                        clsShared.cLog.AddAction("Unable to add variable " & Var.Title & " to project.", "", "")
                        UpdateFromXML = False
                    End If
                End If
            Next
            Erase arrVars
        Catch ex As Exception
            UpdateFromXML = False
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function
    Public ReadOnly Property colVars() As clsCollection(Of clsVar)
        Get
            Return MyBase.colObjects
        End Get
    End Property


End Class
