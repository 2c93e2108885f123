Option Strict On
Option Explicit On


Imports BelroZa.XMLClasses
Imports SJVars

''' <summary>
''' A single project variable; its fields and their XML come from clsBase, wrapped here in
''' PROJECTVAR tags that must match the tags clsVars parses.
''' </summary>
Public Class clsVar
Inherits clsBase
    Public Const ObjectName As String = "Var"

    '*************************************************************************
    '*                        Public Sub section
    '*************************************************************************
    Public Sub Clear()
        '*************************************************************************************
        '* Description: Reset variables
        '*
        '* Returns:     N/A
        '* Parameters:  N/A
        '**1.0*********************************************************************************
        BaseClear()
    End Sub
    ''' <summary>
    ''' On an exception the result is Nothing, which the caller's AppendLine turns into an empty
    ''' line.
    ''' </summary>
    Public Function DataAsXML() As String
        '*************************************************************************************
        '* Description: Return Var object data as a string in Xml format
        '*
        '* Returns:     string containg object data in xml format
        '* Parameters:  None
        '**1.0*********************************************************************************
        Try
            Dim sbP As New System.Text.StringBuilder
            sbP.AppendLine(vbTab & "<PROJECTVAR>")
            sbP.Append(BaseDataAsXML())
            sbP.AppendLine(vbTab & "</PROJECTVAR>")
            DataAsXML = sbP.ToString
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        '*************************************************************************************
        '* Description: Set the variable data from XML in string
        '*
        '* Returns:     Boolean - true if ok
        '*
        '* Parameters:  
        '*              XMLData - string containing xml for exactly one variable object
        '*
        '**1.0*********************************************************************************
        CreateFromXML = False
        Try
            ' Cleared first so the object holds only what this XML sets. The result stays False if
            ' an exception occurs.
            Call Me.Clear()
            CreateFromXML = BaseCreateFromXML(XMLData)

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
End Class
