Imports System.IO
Imports System.Reflection
Imports System.Runtime.CompilerServices
Imports System.Windows.Forms

''' <summary>
''' Interface translation: English needs no file; another language is read from its file in the
''' Languages folder beside the program. A language file is Languages\&lt;Name&gt;.lng, UTF-8 text,
''' one "English text=Translated text" line each ("\n" is a line break, "\\" a backslash; lines
''' starting with ";" and blank lines are skipped). An empty or missing translation falls back to
''' the English text.
''' </summary>
Public Class clsLang
    Private Const LanguageExt As String = ".lng"
    Private cLog As clsLog
    Private cSettings As clsSettings
    Private mvarLanguage As String = "English"
    Private colTrans As New Dictionary(Of String, String)(StringComparer.Ordinal)
    ' The English text of every caption translated so far, and the text last shown in its place.
    Private colEnglish As New ConditionalWeakTable(Of Object, String())
    Private colLangItems As New List(Of ToolStripItem)

    Public Sub New(ByVal Log As clsLog, ByVal Settings As clsSettings)
        cLog = Log
        cSettings = Settings
    End Sub

    Public ReadOnly Property CurrentLanguage As String
        Get
            Return mvarLanguage
        End Get
    End Property

    Public ReadOnly Property LanguagesFolder As String
        Get
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Languages")
        End Get
    End Property

    ''' <summary>
    ''' English first, then the language files of the Languages folder by name: the order of the
    ''' language menu, whose items carry their index as Tag.
    ''' </summary>
    Private Function Languages() As List(Of String)
        Dim List As New List(Of String)
        Try
            If Directory.Exists(LanguagesFolder) Then
                For Each FileName As String In Directory.GetFiles(LanguagesFolder, "*" & LanguageExt)
                    List.Add(Path.GetFileNameWithoutExtension(FileName))
                Next
            End If
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        List.RemoveAll(Function(s) String.Equals(s, "English", StringComparison.OrdinalIgnoreCase))
        List.Sort(StringComparer.OrdinalIgnoreCase)
        List.Insert(0, "English")
        Return List
    End Function

    ''' <summary>
    ''' Chooses a language by name, or by its index in the language menu. English, or a language
    ''' whose file is missing, leaves every text in English.
    ''' </summary>
    Public Sub SetLanguage(ByVal Language As String)
        Dim Index As Integer
        If Integer.TryParse(Language, Index) Then
            Dim List As List(Of String) = Languages()
            Language = If(Index >= 0 AndAlso Index < List.Count, List(Index), "English")
        End If
        colTrans.Clear()
        mvarLanguage = "English"
        If Language = "" OrElse String.Equals(Language, "English", StringComparison.OrdinalIgnoreCase) Then Exit Sub
        Dim FileName As String = Path.Combine(LanguagesFolder, Language & LanguageExt)
        If Not File.Exists(FileName) Then
            cLog.AddAction("Language file not found: " & FileName, MethodBase.GetCurrentMethod)
            Exit Sub
        End If
        For Each Pair As KeyValuePair(Of String, String) In ReadPairs(FileName)
            If Pair.Value <> "" Then colTrans(Pair.Key) = Pair.Value
        Next
        mvarLanguage = Language
    End Sub

    ''' <summary>
    ''' The text in the current language (English when it has no translation), with Suffix added
    ''' untranslated.
    ''' </summary>
    Public Function GetTranslation(ByVal Text As String, Optional ByVal Suffix As String = "") As String
        Dim s As String = Nothing
        If Text Is Nothing Then Text = ""
        If Not colTrans.TryGetValue(Text, s) Then s = Text
        Return s & Suffix
    End Function

    ''' <summary>
    ''' Shows the translated message; @1@, @2@ ... in it are replaced by the items of Replacements
    ''' (a String replaces every @1@).
    ''' </summary>
    Public Function TransMsgBox(ByVal Text As String, Optional ByVal Style As MsgBoxStyle = MsgBoxStyle.OkOnly,
                                Optional ByVal Title As String = "", Optional ByVal Replacements As Object = Nothing) As MsgBoxResult
        Dim s As String = GetTranslation(Text)
        If TypeOf Replacements Is String() Then
            Dim Items As String() = CType(Replacements, String())
            For i As Integer = 0 To Items.Length - 1
                s = s.Replace("@" & (i + 1) & "@", Items(i))
            Next
        ElseIf Replacements IsNot Nothing Then
            s = s.Replace("@1@", CStr(Replacements))
        End If
        Return MsgBox(s, Style, If(Title = "", App.Title, GetTranslation(Title)))
    End Function

    ''' <summary>
    ''' Puts the form's captions into the current language: its title, its controls, menus,
    ''' tool and status strips, context menus and list columns.
    ''' </summary>
    Public Sub TranslateForm(ByVal Frm As Form)
        Try
            For Each Item As Object In Captions(Frm)
                Dim Current As String = Item.Text
                Dim Pair As String() = Nothing
                If Not colEnglish.TryGetValue(Item, Pair) Then
                    Pair = {Current, Current}
                    colEnglish.Add(Item, Pair)
                ElseIf Pair(1) <> Current Then
                    ' The program has set a new text since the last translation.
                    Pair(0) = Current
                End If
                Pair(1) = GetTranslation(Pair(0))
                If Current <> Pair(1) Then Item.Text = Pair(1)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' The English caption of a form, control or menu item, also when it is shown translated.
    ''' </summary>
    Private Function EnglishText(ByVal Item As Object) As String
        Dim Pair As String() = Nothing
        Dim Current As String = Item.Text
        If colEnglish.TryGetValue(Item, Pair) AndAlso Pair(1) = Current Then Return Pair(0)
        Return Current
    End Function

    Private Function Captions(ByVal Frm As Form) As List(Of Object)
        Dim List As New List(Of Object) From {Frm}
        AddControls(Frm.Controls, List)
        For Each Field As FieldInfo In Frm.GetType.GetFields(BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
            If GetType(ContextMenuStrip).IsAssignableFrom(Field.FieldType) Then
                Dim Menu As ContextMenuStrip = CType(Field.GetValue(Frm), ContextMenuStrip)
                If Menu IsNot Nothing Then AddItems(Menu.Items, List)
            End If
        Next
        Return List.Where(Function(o) o.Text IsNot Nothing AndAlso CStr(o.Text).Trim <> "").Distinct.ToList
    End Function

    Private Sub AddControls(ByVal Controls As Control.ControlCollection, ByVal List As List(Of Object))
        For Each Ctl As Control In Controls
            If TypeOf Ctl Is ToolStrip Then
                AddItems(CType(Ctl, ToolStrip).Items, List)
                Continue For
            End If
            If TypeOf Ctl Is Label OrElse TypeOf Ctl Is ButtonBase OrElse TypeOf Ctl Is GroupBox OrElse TypeOf Ctl Is TabPage Then
                List.Add(Ctl)
            ElseIf TypeOf Ctl Is ListView Then
                List.AddRange(CType(Ctl, ListView).Columns.Cast(Of ColumnHeader))
            End If
            AddControls(Ctl.Controls, List)
        Next
    End Sub

    Private Sub AddItems(ByVal Items As ToolStripItemCollection, ByVal List As List(Of Object))
        For Each Item As ToolStripItem In Items
            If TypeOf Item Is ToolStripControlHost OrElse TypeOf Item Is ToolStripSeparator OrElse colLangItems.Contains(Item) Then Continue For
            List.Add(Item)
            If TypeOf Item Is ToolStripDropDownItem Then AddItems(CType(Item, ToolStripDropDownItem).DropDownItems, List)
        Next
    End Sub

    ''' <summary>
    ''' One item per language (English and each language file), ticked for the current one; each
    ''' carries its index as Tag for SetLanguage.
    ''' </summary>
    Public Sub FillLanguageMenu(ByVal Menu As ToolStripMenuItem)
        Try
            Menu.DropDownItems.Clear()
            colLangItems.Clear()
            Dim List As List(Of String) = Languages()
            For i As Integer = 0 To List.Count - 1
                Dim Item As New ToolStripMenuItem(List(i)) With {.Tag = i, .Checked = (List(i) = mvarLanguage)}
                Menu.DropDownItems.Add(Item)
                colLangItems.Add(Item)
            Next
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the form's English captions to a template language file (a new file when NewFile),
    ''' under a ";" line naming the form, each caption once.
    ''' </summary>
    Public Sub FormToTemplateFile(ByVal Frm As Form, ByVal FileName As String, ByVal NewFile As Boolean)
        Try
            Dim Known As New HashSet(Of String)(StringComparer.Ordinal)
            If NewFile Then
                File.WriteAllText(FileName, "; Language file template: English text=Translated text" & vbCrLf, Text.Encoding.UTF8)
            ElseIf File.Exists(FileName) Then
                Known.UnionWith(ReadPairs(FileName).Select(Function(p) p.Key))
            End If
            Dim Lines As New Text.StringBuilder
            Lines.AppendLine("; " & Frm.Name)
            For Each Item As Object In Captions(Frm)
                Dim English As String = EnglishText(Item)
                If Known.Add(English) Then Lines.Append(Escape(English)).AppendLine("=")
            Next
            File.AppendAllText(FileName, Lines.ToString, Text.Encoding.UTF8)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the captions of the library's own forms to the template: every form class of this
    ''' library and of the library that DateSubs comes from, made with the objects given.
    ''' </summary>
    Public Sub SpacejockFormsToTemplate(ByVal Settings As clsSettings, ByVal Log As clsLog, ByVal DateSubs As Object, ByVal FileName As String)
        Dim Assemblies As New List(Of Assembly) From {GetType(clsLang).Assembly}
        If DateSubs IsNot Nothing AndAlso Not Assemblies.Contains(DateSubs.GetType.Assembly) Then Assemblies.Add(DateSubs.GetType.Assembly)
        Dim Given As Object() = {Settings, Log, Me, DateSubs}
        For Each Asm As Assembly In Assemblies
            For Each T As Type In Asm.GetTypes.Where(Function(x) x.IsSubclassOf(GetType(Form)) AndAlso Not x.IsAbstract).OrderBy(Function(x) x.Name)
                For Each Ctor As ConstructorInfo In T.GetConstructors.OrderBy(Function(c) c.GetParameters.Length)
                    Try
                        Dim Args As Object() = Ctor.GetParameters.Select(Function(p) If(Given.FirstOrDefault(Function(g) g IsNot Nothing AndAlso p.ParameterType.IsInstanceOfType(g)),
                            If(p.ParameterType Is GetType(String), "", If(p.ParameterType.IsValueType, Activator.CreateInstance(p.ParameterType), Nothing)))).ToArray
                        Using Frm As Form = CType(Ctor.Invoke(Args), Form)
                            FormToTemplateFile(Frm, FileName, False)
                        End Using
                        Exit For
                    Catch ex As Exception
                        Log.AddAction("Could not make " & T.Name & " for the template: " & ex.Message, MethodBase.GetCurrentMethod)
                    End Try
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Rewrites every language file in the order of Languages\Template.txt: each template line
    ''' with the file's translation (empty where it has none), then the file's other texts.
    ''' </summary>
    Public Sub ForceConformLanguageFiles()
        Try
            Dim Template As String = Path.Combine(LanguagesFolder, "Template.txt")
            If Not File.Exists(Template) Then Exit Sub
            Dim TemplateLines As String() = File.ReadAllLines(Template)
            For Each FileName As String In Directory.GetFiles(LanguagesFolder, "*" & LanguageExt)
                Dim Trans As New Dictionary(Of String, String)(StringComparer.Ordinal)
                For Each Pair As KeyValuePair(Of String, String) In ReadPairs(FileName)
                    Trans(Pair.Key) = Pair.Value
                Next
                Dim Lines As New Text.StringBuilder
                For Each Line As String In TemplateLines
                    Dim Pair As KeyValuePair(Of String, String) = SplitLine(Line)
                    If Pair.Key Is Nothing Then
                        Lines.AppendLine(Line)
                    Else
                        Dim s As String = Nothing
                        If Not Trans.TryGetValue(Pair.Key, s) Then s = ""
                        Lines.Append(Escape(Pair.Key)).Append("=").AppendLine(Escape(s))
                        Trans.Remove(Pair.Key)
                    End If
                Next
                If Trans.Count > 0 Then Lines.AppendLine("; Other texts")
                For Each Pair As KeyValuePair(Of String, String) In Trans
                    Lines.Append(Escape(Pair.Key)).Append("=").AppendLine(Escape(Pair.Value))
                Next
                File.WriteAllText(FileName, Lines.ToString, Text.Encoding.UTF8)
            Next
            SetLanguage(mvarLanguage)
        Catch ex As Exception
            cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    Private Shared Function ReadPairs(ByVal FileName As String) As List(Of KeyValuePair(Of String, String))
        Return File.ReadAllLines(FileName, Text.Encoding.UTF8).Select(AddressOf SplitLine).Where(Function(p) p.Key IsNot Nothing).ToList
    End Function

    ''' <summary>
    ''' The English text and translation of a language-file line; Nothing as key for a comment,
    ''' blank or malformed line.
    ''' </summary>
    Private Shared Function SplitLine(ByVal Line As String) As KeyValuePair(Of String, String)
        Dim i As Integer = Line.IndexOf("="c)
        If Line.StartsWith(";") OrElse i <= 0 Then Return New KeyValuePair(Of String, String)(Nothing, Nothing)
        Return New KeyValuePair(Of String, String)(Unescape(Line.Substring(0, i)), Unescape(Line.Substring(i + 1)))
    End Function

    Private Shared Function Escape(ByVal s As String) As String
        Return s.Replace("\", "\\").Replace(vbCrLf, "\n").Replace(vbLf, "\n").Replace(vbCr, "\n")
    End Function

    Private Shared Function Unescape(ByVal s As String) As String
        Return Text.RegularExpressions.Regex.Replace(s, "\\[\\n]", Function(m) If(m.Value = "\n", vbCrLf, "\"))
    End Function
End Class
