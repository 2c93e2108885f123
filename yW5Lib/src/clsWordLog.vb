Option Strict On
Option Explicit On

Imports BelroZa.XMLClasses
Imports SJVars

''' <summary>
''' One day's entry in the word count history: the count without unused scenes and the full count.
''' </summary>
Public Class clsWordLog

    '*************************************************************************
    '*                      Local Copies
    '*************************************************************************

    Private mvarDate As Date                'Date word count recorded-US Format!
    Private mvarWordCount As Integer        'Word count on that date, excluding unused scenes
    Private mvarTotalWordCount As Integer   'Full word count, includin unused scenes

    Private cXml As New clsXml

    '*************************************************************************
    '*                      Properties Section
    '*************************************************************************

    Public Property LogDate() As Date
        Get
            logdate = mvarDate
        End Get
        Set(ByVal Value As Date)
            mvarDate = Value
        End Set
    End Property
    Public Property WordCount() As Integer
        Get
            WordCount = mvarWordCount
        End Get
        Set(ByVal Value As Integer)
            mvarWordCount = Value
        End Set
    End Property
    Public Property TotalWordCount() As Integer
        Get
            TotalWordCount = mvarTotalWordCount
        End Get
        Set(ByVal Value As Integer)
            mvarTotalWordCount = Value
        End Set
    End Property
    '*************************************************************************
    '*                        Public Sub section
    '*************************************************************************

    Public Function DataAsXML() As String
        '*************************************************************************************
        '* Description: Return word log object data as a string in Xml format
        '*
        '* Returns:     string containg object data in xml format
        '* Parameters:  None
        '**1.0*********************************************************************************
        Try
            Dim sbP As New System.Text.StringBuilder
            Dim sTemp As String
            Dim sTab As String = vbTab & vbTab
            ' The opening tag is a literal and the closing tag a constant; both must match
            ' XMLOpenWCTag and XMLCloseWCTag, which clsWordLogs uses to split entries.
            sbP.AppendLine(vbTab & "<WC>")
            sTemp = sTab & cXml.EncloseDate(mvarDate, "<Date>", "</Date>")
            sbP.AppendLine(sTemp)

            sTemp = sTab & cXml.EncloseInt(mvarWordCount, "<Count>", "</Count>")
            sbP.AppendLine(sTemp)

            sTemp = sTab & cXml.EncloseInt(mvarTotalWordCount, "<TotalCount>", "</TotalCount>")
            sbP.AppendLine(sTemp)

            sbP.AppendLine(vbTab & modXMLConst.XMLCloseWCTag)
            DataAsXML = sbP.ToString
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    Public Sub CreateFromXML(ByVal XMLData As String)
        '*************************************************************************************
        '* Description: Set the object properties from XML data
        '*
        '* Returns:   
        '* Parameters:  xmldata - the data containing xml data to create teh object
        '*
        '**1.0*********************************************************************************
        Try
            ' Reset first, so an exception part way through leaves the reset values in the fields
            ' not yet read.
            Call Me.Clear()

            mvarDate = cXml.ExtractDate(XMLData, "<Date>", "</Date>")
            ' Time of day is dropped so the entry matches the date-only keys in clsWordLogs and
            ' the Date.Now.Date comparisons in LatestDiff; 14:30 on a day becomes midnight of that
            ' day.
            mvarDate = mvarDate.Date
            mvarWordCount = cXml.ExtractInt(XMLData, "<Count>", "</Count>")
            mvarTotalWordCount = cXml.ExtractInt(XMLData, "<TotalCount>", "</TotalCount>")
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub
    Public Sub Clear()
        '*************************************************************************************
        '* Description: Reset variables
        '*
        '* Returns:     N/A
        '* Parameters:  N/A
        '**1.0*********************************************************************************
        mvarDate = Date.Now     'default to now
        mvarWordCount = 0
        mvarTotalWordCount = 0
    End Sub
End Class
