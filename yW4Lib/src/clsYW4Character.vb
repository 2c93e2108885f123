' Holds one character's fields, fills them from a fragment of project XML, and can pull older
' separate text files into the text fields. ImportYW4 calls Clear first, then reads each field
' from between its opening and closing tag through the shared extractor. LoadBackwardCompatData
' should run after the import, because it fills Bio, Desc and Goals only when the import left them
' empty. The owning collection sets AddedToProject and may give SortOrder a default value after
' the import.
Imports SJVars.clsShared
Imports BelroZa.XMLClasses
Imports System.Reflection.MethodBase
Imports VB = Microsoft.VisualBasic
Public Class clsYW4Character
    Implements clsGenericYW4Iface

    ''' <summary>
    ''' Declared without a type, so it is an Object and every Extract call on it is bound at run
    ''' time.
    ''' </summary>
    Private cHtml = New clsXml

    Private mvarUnused As Boolean
    Private mvarID As Integer
    Private mvarTITLE As String = ""
    Private mvarAlternateNames As String = ""
    Private mvarFullName As String = ""
    Private mvarImageFile As String = ""
    Private mvarMajor As Boolean
    Private mvarSortOrder As Integer
    Private mvarTags As String = ""
    Private mvarBio As String = ""
    Private mvarDesc As String = ""
    Private mvarGoals As String = ""
    Private mvarNotes As String = ""

    ''' <summary>
    ''' Set to True by the characters collection once the base class accepts this character; nothing
    ''' in this class resets it.
    ''' </summary>
    Public AddedToProject As Boolean
    Public Property ID() As Integer Implements clsGenericYW4Iface.ID
        Get
            ID = mvarID
        End Get
        Set(ByVal value As Integer)
            mvarID = value
        End Set
    End Property
    Public Property Title() As String Implements clsGenericYW4Iface.Title
        Get
            Title = mvarTITLE
        End Get
        Set(ByVal value As String)
            mvarTITLE = value
        End Set
    End Property
    Public Property DescText() As String
        Get
            DescText = mvarDesc
        End Get
        Set(ByVal value As String)
            mvarDesc = value
        End Set
    End Property
    Public Property Unused() As Boolean
        Get
            Unused = mvarUnused
        End Get
        Set(ByVal value As Boolean)
            mvarUnused = value
        End Set
    End Property
    Public Property Major() As Boolean
        Get
            Major = mvarMajor
        End Get
        Set(ByVal value As Boolean)
            mvarMajor = value
        End Set
    End Property
    Public Property SortOrder() As Integer
        Get
            SortOrder = mvarSortOrder
        End Get
        Set(ByVal value As Integer)
            mvarSortOrder = value
        End Set
    End Property
    Public Property Bio() As String
        Get
            Bio = mvarBio
        End Get
        Set(ByVal value As String)
            mvarBio = value
        End Set
    End Property
    Public Property Goals() As String
        Get
            Goals = mvarGoals
        End Get
        Set(ByVal value As String)
            mvarGoals = value
        End Set
    End Property
    Public Property Notes() As String
        Get
            Notes = mvarNotes
        End Get
        Set(ByVal value As String)
            mvarNotes = value
        End Set
    End Property
    Public Property Tags() As String
        Get
            Tags = mvarTags
        End Get
        Set(ByVal value As String)
            mvarTags = value
        End Set
    End Property
    Public Property AlternateNames() As String
        Get
            AlternateNames = mvarAlternateNames
        End Get
        Set(ByVal value As String)
            mvarAlternateNames = value
        End Set
    End Property
    Public Property FullName() As String
        Get
            FullName = mvarFullName
        End Get
        Set(ByVal value As String)
            mvarFullName = value
        End Set
    End Property
    Public Property ImageFile() As String
        Get
            ImageFile = mvarImageFile
        End Get
        Set(ByVal value As String)
            mvarImageFile = value
        End Set
    End Property
    ''' <summary>
    ''' When an extraction raises an error, the error is logged and Resume Next skips only that
    ''' assignment, so the field keeps what it held and the remaining fields are still read.
    ''' </summary>
    Public Sub ImportYW4(XMLData As String)
        On Error GoTo L0
        ' If one of the cleared fields then fails to extract, it ends as an empty string or 0
        ' instead of a value left over from an earlier import.
        Clear()
        mvarID = cHtml.ExtractInt(XMLData, "<ID>", "</ID>")
        mvarUnused = cHtml.ExtractBool(XMLData, "<Unused>", "</Unused>")
        mvarMajor = cHtml.ExtractBool(XMLData, "<Major>", "</Major>")
        mvarSortOrder = cHtml.ExtractInt(XMLData, "<SortOrder>", "</SortOrder>")
        mvarTITLE = cHtml.ExtractString(XMLData, "<Title>", "</Title>")
        mvarDesc = cHtml.ExtractString(XMLData, "<Desc>", "</Desc>")
        mvarTags = cHtml.ExtractString(XMLData, "<Tags>", "</Tags>")
        mvarFullName = cHtml.ExtractString(XMLData, "<FullName>", "</FullName>")
        mvarAlternateNames = cHtml.ExtractString(XMLData, "<AlternateNames>", "</AlternateNames>")
        mvarImageFile = cHtml.ExtractString(XMLData, "<ImageFile>", "</ImageFile>")
        mvarBio = cHtml.ExtractString(XMLData, "<Bio>", "</Bio>")
        mvarGoals = cHtml.ExtractString(XMLData, "<Goals>", "</Goals>")
        mvarNotes = cHtml.ExtractString(XMLData, "<Notes>", "</Notes>")
        Exit Sub
L0:
        cLog.AddAction(Err, GetCurrentMethod)
        Resume Next
    End Sub
    ''' <summary>
    ''' Resets only Title, ID, Bio, Desc, Goals and Notes; Unused, Major, SortOrder, Tags, FullName,
    ''' AlternateNames and ImageFile keep their values.
    ''' </summary>
    Public Sub Clear()
        mvarTITLE = ""
        ' Assigning Nothing to an Integer gives 0.
        mvarID = Nothing
        mvarBio = ""
        mvarDesc = ""
        mvarGoals = ""
        mvarNotes = ""
    End Sub
    ''' <summary>
    ''' For each non-empty BioFile, DescFile or GoalFile setting, the file name is joined under the
    ''' project's Data folder, e.g. ProjectPath "Proj" and BioFile "bio.txt" give
    ''' "Proj\Data\bio.txt".
    ''' </summary>
    Protected Sub LoadBackwardCompatData(ProjectPath As String, cData As Lorbeto.clsSettings)
        Dim TempPath As String
        If cData.sGet("BioFile", "") <> "" Then
            TempPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("BioFile", ""))
            ' Text already imported from XML takes precedence, so the side file is read only when
            ' the field is still empty.
            If mvarBio = "" Then
                cFile.LoadTextFile(TempPath, mvarBio, False)
            End If

            ' An empty side file is deleted whether or not it was read; a non-empty one stays on
            ' disk.
            If cFile.FileSize(TempPath) = 0 Then cFile.EraseFile(TempPath)
        End If
        If cData.sGet("DescFile", "") <> "" Then
            TempPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("DescFile", ""))
            If mvarDesc = "" Then
                cFile.LoadTextFile(TempPath, mvarDesc, False)
            End If
            If cFile.FileSize(TempPath) = 0 Then cFile.EraseFile(TempPath)
            ' The setting is dropped only when running in the IDE, and this method never drops the
            ' BioFile setting.
            If cSubs.InIDE Then cData.DeleteSettingByName("DescFile")

        End If

        If cData.sGet("GoalFile", "") <> "" Then
            TempPath = IO.Path.Combine(IO.Path.Combine(ProjectPath, "Data"), cData.sGet("GoalFile", ""))
            If mvarGoals = "" Then
                cFile.LoadTextFile(TempPath, mvarGoals, False)
            End If
            If cFile.FileSize(TempPath) = 0 Then cFile.EraseFile(TempPath)
            If cSubs.InIDE Then cData.DeleteSettingByName("GoalFile")
        End If
    End Sub
End Class
