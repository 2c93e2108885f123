Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms

''' <summary>
''' Key/value settings kept in an INI-style text file, one "key=value" line each. Numbered sets
''' are keys named Name_1, Name_2 and so on. A value is read back as the type of the default given.
''' </summary>
Public Class clsSettings
    Private cLog As clsLog
    Private mvarFile As String = ""
    ''' <summary>
    ''' Keys match without regard to case, so "Width" and "width" are one setting; colOrder holds
    ''' the same keys as colValues in the order each was first stored, and SaveSettings writes them
    ''' in that order.
    ''' </summary>
    Private colValues As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    Private colOrder As New List(Of String)

    Public Sub New(ByVal Log As clsLog)
        cLog = Log
    End Sub

    Public ReadOnly Property CurrentSettingsFile As String
        Get
            Return mvarFile
        End Get
    End Property

    Public Sub LoadSettings(ByVal FileName As String)
        ' The file name is kept and the old values are cleared even when the file is missing, so a
        ' missing file gives empty settings that a later save writes there.
        mvarFile = FileName
        colValues.Clear()
        colOrder.Clear()
        Try
            If Not File.Exists(FileName) Then Exit Sub
            For Each Line As String In File.ReadAllLines(FileName)
                Dim i As Integer = Line.IndexOf("="c)
                ' Lines with no "=" or starting with "=", section headers and ";" comments are
                ' skipped; the key is trimmed but the value is not, and a repeated key keeps its
                ' first position with the last value.
                If i > 0 AndAlso Not Line.StartsWith("[") AndAlso Not Line.StartsWith(";") Then
                    Store(Line.Substring(0, i).Trim, Unescape(Line.Substring(i + 1)))
                End If
            Next
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Public Sub SaveSettings(ByVal FileName As String)
        Try
            Dim Text As New System.Text.StringBuilder
            For Each Key As String In colOrder
                Text.Append(Key).Append("=").AppendLine(Escape(colValues(Key)))
            Next
            Dim Folder As String = Path.GetDirectoryName(FileName)
            ' A bare file name gives an empty folder, so there is nothing to create.
            If Folder <> "" Then Directory.CreateDirectory(Folder)
            File.WriteAllText(FileName, Text.ToString)
            ' The file is remembered only after the write succeeds.
            mvarFile = FileName
        Catch ex As Exception
            cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The stored value converted to the type of DefaultValue, or DefaultValue when the key is
    ''' missing or its value does not convert.
    ''' </summary>
    Public Function sGet(ByVal Key As String, ByVal DefaultValue As Object) As Object
        Dim s As String = Nothing
        If Not colValues.TryGetValue(Key, s) Then Return DefaultValue
        ' A String or Nothing default returns the raw text with no conversion.
        If DefaultValue Is Nothing OrElse TypeOf DefaultValue Is String Then Return s
        Try
            Dim T As Type = DefaultValue.GetType
            If T Is GetType(Color) Then
                Dim Argb As Integer
                ' sSet stores colours as ARGB integers; a non-numeric value is read as a colour
                ' name.
                If Integer.TryParse(s, Argb) Then Return Color.FromArgb(Argb)
                Return Color.FromName(s)
            ElseIf T.IsEnum Then
                ' Parsing ignores case.
                Return [Enum].Parse(T, s, True)
            ElseIf T Is GetType(Date) Then
                Return Date.Parse(s, Globalization.CultureInfo.InvariantCulture)
            Else
                ' The invariant culture matches how sSet writes numbers, so a stored "1.5" read
                ' with default 1.0 gives the Double 1.5 on any locale.
                Return Convert.ChangeType(s, T, Globalization.CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            ' Any text that does not convert falls back to the default, e.g. "abc" read with
            ' default 790 gives 790.
            Return DefaultValue
        End Try
    End Function

    Public Sub sSet(ByVal Key As String, ByVal Value As Object)
        Dim s As String
        If Value Is Nothing Then
            ' A stored empty string reads back as the default for numeric, Date, Color and enum
            ' defaults, because it does not convert.
            s = ""
        ElseIf TypeOf Value Is Color Then
            s = CType(Value, Color).ToArgb.ToString
        ElseIf TypeOf Value Is Date Then
            ' This fixed format is one that the invariant Date.Parse in sGet reads back.
            s = CDate(Value).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
        ElseIf TypeOf Value Is IFormattable Then
            s = CType(Value, IFormattable).ToString(Nothing, Globalization.CultureInfo.InvariantCulture)
        Else
            s = Value.ToString
        End If
        Store(Key, s)
    End Sub

    ''' <summary>
    ''' How many members the numbered set Name_1, Name_2 ... holds, counting from 1 up to the first gap.
    ''' </summary>
    Public Function SetCount(ByVal Name As String) As Integer
        Dim n As Integer = 0
        ' Counting stops at the first missing number: with Name_1, Name_2 and Name_4 stored, the
        ' result is 2.
        Do While colValues.ContainsKey(Name & "_" & (n + 1))
            n += 1
        Loop
        Return n
    End Function

    Public Sub DeleteSettingByName(ByVal Key As String)
        ' The order list is matched without regard to case, as the dictionary is, so both stay in
        ' step.
        If colValues.Remove(Key) Then colOrder.RemoveAll(Function(k) String.Equals(k, Key, StringComparison.OrdinalIgnoreCase))
    End Sub

    Public Sub DeleteSettingsStartingWith(ByVal Start As String)
        ' ToList takes a copy, because DeleteSettingByName changes colOrder while the loop runs.
        For Each Key As String In colOrder.Where(Function(k) k.StartsWith(Start, StringComparison.OrdinalIgnoreCase)).ToList
            DeleteSettingByName(Key)
        Next
    End Sub

    Public Sub DeleteAllSettings()
        colValues.Clear()
        colOrder.Clear()
    End Sub

    Public Sub StoreWindowSettings(ByVal Name As String, ByVal Frm As Form)
        sSet(Name & "WindowState", CInt(Frm.WindowState))
        ' RestoreBounds gives the normal size of a maximised or minimised form, so the stored size
        ' is what a restore should use.
        Dim Bounds As Rectangle = If(Frm.WindowState = FormWindowState.Normal, Frm.Bounds, Frm.RestoreBounds)
        sSet(Name & "Left", Bounds.Left)
        sSet(Name & "Top", Bounds.Top)
        sSet(Name & "Width", Bounds.Width)
        sSet(Name & "Height", Bounds.Height)
    End Sub

    ''' <summary>
    ''' Puts the form where it was stored, kept on a screen; with RestoreState it also takes its
    ''' maximised state back.
    ''' </summary>
    Public Sub ReadWindowSettings(ByVal Name As String, ByVal Frm As Form, ByVal RestoreState As Boolean)
        ' Width serves as the marker that this window was stored before.
        If Not colValues.ContainsKey(Name & "Width") Then Exit Sub
        Dim Bounds As New Rectangle(CInt(sGet(Name & "Left", Frm.Left)), CInt(sGet(Name & "Top", Frm.Top)),
                                    CInt(sGet(Name & "Width", Frm.Width)), CInt(sGet(Name & "Height", Frm.Height)))
        ' Bounds are applied only if they overlap some screen's working area, so a window stored
        ' on a removed monitor opens at its default place; Manual makes the form keep the given
        ' bounds.
        If Screen.AllScreens.Any(Function(s) s.WorkingArea.IntersectsWith(Bounds)) Then
            Frm.StartPosition = FormStartPosition.Manual
            Frm.Bounds = Bounds
        End If
        ' Only the maximised state is taken back; a stored minimised state is ignored.
        If RestoreState AndAlso CInt(sGet(Name & "WindowState", 0)) = FormWindowState.Maximized Then
            Frm.WindowState = FormWindowState.Maximized
        End If
    End Sub

    Public Sub StoreColumnSettings(ByVal Name As String, ByVal List As ListView)
        For i As Integer = 0 To List.Columns.Count - 1
            ' Widths are keyed by column index, so adding or reordering columns shifts which
            ' stored width each column gets.
            sSet(Name & "Col" & i, List.Columns(i).Width)
        Next
    End Sub

    Public Sub ReadColumnSettings(ByVal Name As String, ByVal List As ListView)
        For i As Integer = 0 To List.Columns.Count - 1
            List.Columns(i).Width = CInt(sGet(Name & "Col" & i, List.Columns(i).Width))
        Next
    End Sub

    Private Sub Store(ByVal Key As String, ByVal Value As String)
        ' A key is added to the order only on its first store; updates keep its place.
        If Not colValues.ContainsKey(Key) Then colOrder.Add(Key)
        colValues(Key) = Value
    End Sub

    Private Shared Function Escape(ByVal s As String) As String
        ' Backslashes are doubled first so the escapes added after are not doubled: "C:\x"
        ' followed by CRLF becomes "C:\\x\r\n".
        Return s.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n")
    End Function

    Private Shared Function Unescape(ByVal s As String) As String
        Dim Result As New System.Text.StringBuilder
        Dim i As Integer = 0
        Do While i < s.Length
            ' A backslash at the end, or before any other character, is kept as it is.
            If s(i) = "\"c AndAlso i + 1 < s.Length Then
                Select Case s(i + 1)
                    Case "r"c : Result.Append(vbCr) : i += 2 : Continue Do
                    Case "n"c : Result.Append(vbLf) : i += 2 : Continue Do
                    Case "\"c : Result.Append("\") : i += 2 : Continue Do
                End Select
            End If
            Result.Append(s(i))
            i += 1
        Loop
        Return Result.ToString
    End Function
End Class
