Option Strict On
Option Explicit On

Imports BelroZa.XMLClasses
Imports SJVars

''' <summary>
''' Daily word count history, keyed by the date without time; UpdateCount replaces any entry already
''' stored for that day. Enumerating it yields clsWordLog items.
''' </summary>
Public Class clsWordLogs
    Implements System.Collections.IEnumerable

    Private cXml As New clsXml
    Private mvarCol As New clsCollection(Of clsWordLog)

    '*************************************************************************
    '*                      Public Sub Section
    '*************************************************************************
    Public Sub Clear()
        For Each WC As clsWordLog In mvarCol
            WC.Clear()
        Next
        Call mvarCol.Clear()
    End Sub
    Public Function CreateFromXML(ByVal XMLData As String) As Boolean
        '*************************************************************************************
        '* Description: Update item name and description from xml data
        '*
        '* Returns:     Boolean - true  for success
        '* Parameters:  The xml to set properties from
        '*
        '**1.0*********************************************************************************
        Dim WL As clsWordLog
        Dim arrWC(1) As String
        Dim iCnt As Integer

        CreateFromXML = True
        Try
            Call Me.Clear()
            ' A project without a WCLog section loads as an empty history and still returns True.
            If InStr(XMLData, modXMLConst.XMLOpenWCSetTag, CompareMethod.Text) = 0 Then Exit Function
            Call cXml.ExtractXMLArray(XMLData, modXMLConst.XMLOpenWCSetTag, modXMLConst.XMLCloseWCSetTag, modXMLConst.XMLCloseWCTag, arrWC)
            '=== Create One log object for each log read
            For iCnt = 0 To arrWC.Length - 1
                If InStr(1, arrWC(iCnt), modXMLConst.XMLOpenWCTag, CompareMethod.Text) > 0 Then
                    WL = New clsWordLog
                    WL.CreateFromXML(arrWC(iCnt))
                    ' Uses the same date-only key as UpdateCount and CountonDate, so a later count
                    ' on that day replaces the entry read from file.
                    mvarCol.Add(WL, modDateTime.DateToStringNoTime(WL.LogDate))
                End If
            Next
            Erase arrWC
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
            CreateFromXML = False
        End Try
    End Function
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder) As Boolean
        '*************************************************************************************
        '* Description: Deal with project processing information
        '*
        '* Returns:     Boolean - True if ok
        '* Parameters:  None
        '*
        '**1.0*********************************************************************************
        Dim Log As clsWordLog

        WriteXML = True
        Try

            SBP.AppendLine(vbTab & modXMLConst.XMLOpenWCSetTag)
            For Each Log In mvarCol
                SBP.AppendLine(Log.DataAsXML)
            Next
            SBP.AppendLine(vbTab & modXMLConst.XMLCloseWCSetTag)
        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Logs against today's date with the time already removed.
    ''' </summary>
    Public Sub UpdateCount(ByVal WordCountExclUnused As Integer, ByVal WordCountWithUnused As Integer)
        Call UpdateCount(WordCountExclUnused, WordCountWithUnused, Date.Now.Date)
    End Sub
    ''' <summary>
    ''' LatestDiff treats the last two items as the latest and previous entries, so counts must be
    ''' logged in date order. Any entry for the same day is removed first, so the new counts replace
    ''' it.
    ''' </summary>
    Public Sub UpdateCount(ByVal WordCountExclUnused As Integer, ByVal WordCountWithUnused As Integer, ByVal CountDate As DateTime)
        '*************************************************************************************
        '* Description: Add count result for given date/ datfe set to now if omitted.
        '*
        '* Returns: N/A
        '* Parameters:  Word count not including unused scenes
        '*              Word count including unused scneen
        '*              Date for log entry
        '*
        '**1.0*********************************************************************************
        Dim strKey As String
        Dim objLog As clsWordLog

        '=== Use just the date part as the key To allow replacement  Of data for the current date
        strKey = modDateTime.DateToStringNoTime(CountDate)
        objLog = New clsWordLog
        Try
            If mvarCol.Contains(strKey) Then
                mvarCol.Remove(strKey)
            End If

            ' LogDate keeps CountDate as passed, time included, even though the key drops the
            ' time.
            objLog.LogDate = CountDate
            objLog.WordCount = WordCountExclUnused
            objLog.TotalWordCount = WordCountWithUnused
            mvarCol.Add(objLog, strKey)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    '*************************************************************************
    '*                         Properties section
    '*************************************************************************
    Public ReadOnly Property Col() As clsCollection(Of clsWordLog)
        Get
            Return mvarCol
        End Get
    End Property
    Public Function CountonDate(ByVal LogDate As Date, ByVal WithUnused As Boolean) As Integer
        '*************************************************************************************
        '* Description: Get count for for given date
        '*
        '* 
        '*
        '* Returns:     integer count
        '* Parameters:  Required date
        '*              Boolean with unused
        '*
        '**1.0*********************************************************************************
        Dim strDate As String

        ' Only the day of LogDate matters; a day with no entry returns 0.
        strDate = modDateTime.DateToStringNoTime(LogDate.Date)
        If mvarCol.Contains(strDate) Then
            With mvarCol.Item(strDate)
                If WithUnused Then
                    CountonDate = .TotalWordCount
                Else
                    CountonDate = .WordCount
                End If
            End With
        Else
            CountonDate = 0
        End If
    End Function
    Public Function LatestDiff(ByVal WithUnused As Boolean) As Integer
        '*************************************************************************************
        '* Description: Difference between last 2 counts.  will return value for today or earlier
        '*              days - depending on value of bWith unused - returns the word count difference
        '*              between the latest entry date and the entry for the previous day on
        '*              which a count was made.  Use Count on Date to get number simply for 1 day.
        '*
        '* Returns:     DIfference in words between last 2 word count entry
        '* Parameters:  Boolean with unused
        '*
        '**1.0*********************************************************************************
        Dim LoggedToday As clsWordLog
        Dim LoggedPrev As clsWordLog

        Try
            ' With no entries the result is 0.
            If mvarCol.Count = 0 Then Exit Function
            ' With one entry the whole count is taken as written; a single entry of 1,200 words
            ' made today gives 1,200.
            If mvarCol.Count = 1 Then
                LoggedToday = mvarCol.Item(1)
                If WithUnused Then
                    LatestDiff = LoggedToday.TotalWordCount
                Else
                    LatestDiff = LoggedToday.WordCount
                End If
                ' An entry older than today means nothing was written today, so the result is 0.
                If LoggedToday.LogDate < Date.Now.Date Then LatestDiff = 0
            Else
                ' Indexes are 1-based. Example: 1,000 words on the previous entry and 1,350 today
                ' gives 350; if the latest entry is yesterday's, the result is 0.
                LoggedToday = mvarCol.Item(mvarCol.Count)
                LoggedPrev = mvarCol.Item(mvarCol.Count - 1)
                If WithUnused Then
                    LatestDiff = LoggedToday.TotalWordCount - LoggedPrev.TotalWordCount
                Else
                    LatestDiff = LoggedToday.WordCount - LoggedPrev.WordCount
                End If
                If LoggedToday.LogDate < Date.Now.Date Then LatestDiff = 0
            End If

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try

    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        'Get enumarator so 'foreach' calls for this class can work
        'This allows the class to be interrogated with the for each command.
        GetEnumerator = mvarCol.GetEnumerator()

    End Function

End Class
