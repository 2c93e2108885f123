Imports System.IO
Imports System.Reflection
Imports System.Text

''' <summary>
''' File and folder work: path parts (either slash separates), text files in several encodings,
''' copy, move and erase, file lists, and running a file, folder or address with its program.
''' Failures are logged and answered with False, an empty result or nothing done.
''' </summary>
Public Class clsFile
    Private Shared ReadOnly Slashes As Char() = {"\"c, "/"c}
    Private Shared ReadOnly NoBomUTF8 As New UTF8Encoding(False)
    ' The system encoding, without a byte-order mark where that is UTF-8.
    Private Shared ReadOnly SysEncoding As Encoding = If(Encoding.Default.CodePage = 65001, NoBomUTF8, Encoding.Default)

#Region "Path parts"
    ''' <summary>
    ''' The folder part of a path, without its trailing slash.
    ''' </summary>
    Public Function PathOnly(ByVal FileName As String) As String
        Dim i As Integer = FileName.LastIndexOfAny(Slashes)
        If i < 0 Then Return ""
        Return FileName.Substring(0, Math.Max(i, 1))
    End Function

    Public Function FileOnly(ByVal FileName As String) As String
        Return FileName.Substring(FileName.LastIndexOfAny(Slashes) + 1)
    End Function

    ''' <summary>
    ''' The extension without its dot ("" when there is none).
    ''' </summary>
    Public Function ExtOnly(ByVal FileName As String) As String
        Dim Name As String = FileOnly(FileName)
        Dim i As Integer = Name.LastIndexOf("."c)
        Return If(i < 0, "", Name.Substring(i + 1))
    End Function

    Public Function FileWithoutExt(ByVal FileName As String) As String
        Dim Ext As String = ExtOnly(FileName)
        If Ext = "" AndAlso Not FileName.EndsWith(".") Then Return FileName
        Return FileName.Substring(0, FileName.Length - Ext.Length - 1)
    End Function

    ''' <summary>
    ''' The file name without folder and extension.
    ''' </summary>
    Public Function Fileroot(ByVal FileName As String) As String
        Return FileOnly(FileWithoutExt(FileName))
    End Function

    ''' <summary>
    ''' The name of the last folder of a folder path.
    ''' </summary>
    Public Function LastFolder(ByVal Folder As String) As String
        Return FileOnly(Folder.TrimEnd(Slashes))
    End Function

    Public Function AddSlashIfMissing(ByVal Folder As String) As String
        If Folder.EndsWith("\") OrElse Folder.EndsWith("/") Then Return Folder
        Return Folder & Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The name without the characters a file name may not hold on any system.
    ''' </summary>
    Public Function StripBadFileChar(ByVal Name As String) As String
        Return New String(Name.Where(Function(c) AscW(c) >= 32 AndAlso "\/:*?""<>|".IndexOf(c) < 0).ToArray)
    End Function

    Public Sub CleanString(ByRef Name As String)
        Name = StripBadFileChar(Name).Trim
    End Sub
#End Region

#Region "Files and folders"
    ''' <summary>
    ''' True when the file exists; a name with * or ? is true when any file in its folder fits.
    ''' </summary>
    Public Function FileExists(ByVal FileName As String) As Boolean
        If String.IsNullOrEmpty(FileName) Then Return False
        Try
            If FileName.IndexOfAny({"*"c, "?"c}) < 0 Then Return File.Exists(FileName)
            Return Directory.Exists(PathOnly(FileName)) AndAlso Directory.GetFiles(PathOnly(FileName), FileOnly(FileName)).Length > 0
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function FolderExists(ByVal Folder As String) As Boolean
        Return Not String.IsNullOrEmpty(Folder) AndAlso Directory.Exists(Folder)
    End Function

    ''' <summary>
    ''' The size in bytes, 0 for a missing file.
    ''' </summary>
    Public Function FileSize(ByVal FileName As String) As Integer
        If Not FileExists(FileName) Then Return 0
        Return CInt(Math.Min(New FileInfo(FileName).Length, Integer.MaxValue))
    End Function

    ''' <summary>
    ''' When the file was last written, Date.MinValue for a missing file.
    ''' </summary>
    Public Function FileDate(ByVal FileName As String) As Date
        If Not FileExists(FileName) Then Return Date.MinValue
        Return File.GetLastWriteTime(FileName)
    End Function

    ''' <summary>
    ''' The kind of drive that holds the file (Unknown when it cannot be told).
    ''' </summary>
    Public Function DriveType(ByVal FileName As String) As DriveType
        Try
            Dim Full As String = Path.GetFullPath(FileName)
            Dim Best As DriveInfo = Nothing
            For Each Drive As DriveInfo In DriveInfo.GetDrives
                If Full.StartsWith(Drive.Name, StringComparison.OrdinalIgnoreCase) AndAlso (Best Is Nothing OrElse Drive.Name.Length > Best.Name.Length) Then Best = Drive
            Next
            If Best IsNot Nothing Then Return Best.DriveType
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
        Return IO.DriveType.Unknown
    End Function

    Public Function DriveTypeString(ByVal FileName As String) As String
        Return DriveType(FileName).ToString
    End Function

    ''' <summary>
    ''' Makes the folder and any folders above it that are missing.
    ''' </summary>
    Public Sub MkMissingDir(ByVal Folder As String)
        Try
            If Not FolderExists(Folder) Then Directory.CreateDirectory(Folder)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the file over any file of the target name; True when done.
    ''' </summary>
    Public Function CopyFile(ByVal Source As String, ByVal Target As String) As Boolean
        Try
            File.Copy(Source, Target, True)
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies the files of a folder that fit the pattern into another folder, made when missing.
    ''' </summary>
    Public Sub CopyFolder(ByVal Source As String, ByVal Target As String, ByVal Pattern As String)
        If Not FolderExists(Source) Then Exit Sub
        MkMissingDir(Target)
        For Each FileName As String In Directory.GetFiles(Source, Pattern)
            CopyFile(FileName, Path.Combine(Target, FileOnly(FileName)))
        Next
    End Sub

    Public Sub MoveFolder(ByVal Source As String, ByVal Target As String)
        Try
            Directory.Move(Source, Target)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Erases the file, also a read-only one; True when no such file is left. A file that is open
    ''' is not erased: Windows refuses that, and the project lock rests on it, but Mono would erase it.
    ''' </summary>
    Public Function EraseFile(ByVal FileName As String) As Boolean
        Try
            If File.Exists(FileName) Then
                File.SetAttributes(FileName, FileAttributes.Normal)
                Using New FileStream(FileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
                End Using
                File.Delete(FileName)
            End If
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    Public Sub EraseMultiFiles(ByVal Folder As String, ByVal Pattern As String)
        If Not FolderExists(Folder) Then Exit Sub
        For Each FileName As String In Directory.GetFiles(Folder, Pattern)
            EraseFile(FileName)
        Next
    End Sub

    ''' <summary>
    ''' Empties the folder of its files, and with SubFolders of its folders too; the folder stays.
    ''' </summary>
    Public Sub EraseFolder(ByVal Folder As String, ByVal SubFolders As Boolean)
        If Not FolderExists(Folder) Then Exit Sub
        EraseMultiFiles(Folder, "*")
        If Not SubFolders Then Exit Sub
        For Each SubFolder As String In Directory.GetDirectories(Folder)
            Try
                Directory.Delete(SubFolder, True)
            Catch ex As Exception
                clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Adds the names (without folder) of the folder's files that fit any of the patterns
    ''' (separated by ";"), each keyed by its name.
    ''' </summary>
    Public Sub FillFiles(ByVal Folder As String, ByVal Patterns As String, ByVal Files As Collection)
        If Not FolderExists(Folder) Then Exit Sub
        For Each Pattern As String In Patterns.Split(";"c)
            For Each FileName As String In Directory.GetFiles(Folder, Pattern.Trim)
                Dim Name As String = FileOnly(FileName)
                If Not Files.Contains(Name) Then Files.Add(Name, Name)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Adds the paths, relative to the folder, of the files that fit the pattern in the folder and
    ''' all folders below it.
    ''' </summary>
    Public Sub FillFilesRecursed(ByVal Folder As String, ByVal Pattern As String, ByVal Files As Collection)
        If Not FolderExists(Folder) Then Exit Sub
        Dim Root As String = Path.GetFullPath(AddSlashIfMissing(Folder))
        For Each FileName As String In Directory.GetFiles(Folder, Pattern, SearchOption.AllDirectories)
            Files.Add(Path.GetFullPath(FileName).Substring(Root.Length))
        Next
    End Sub

    ''' <summary>
    ''' Adds the names of the folder's subfolders.
    ''' </summary>
    Public Sub FillFolders(ByVal Folder As String, ByVal Folders As Collection)
        If Not FolderExists(Folder) Then Exit Sub
        For Each SubFolder As String In Directory.GetDirectories(Folder)
            Folders.Add(FileOnly(SubFolder))
        Next
    End Sub
#End Region

#Region "Text files"
    Private Function Read(ByVal FileName As String, ByRef Text As String, ByVal Enc As Encoding, ByVal DetectBom As Boolean) As Boolean
        Try
            Using Reader As New StreamReader(FileName, Enc, DetectBom)
                Text = Reader.ReadToEnd
            End Using
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a whole text file into Text: with Enc given in that encoding, else as its byte-order
    ''' mark says, else in the system encoding. True when read.
    ''' </summary>
    Public Function ReadTextFile(ByVal FileName As String, ByRef Text As String, Optional ByVal Enc As Encoding = Nothing) As Boolean
        Return Read(FileName, Text, If(Enc, Encoding.Default), Enc Is Nothing)
    End Function

    ''' <summary>
    ''' Reads a text file in the encoding its byte-order mark names; without one as UTF-8 when the
    ''' bytes are valid UTF-8, else in the system encoding (UseSysEncoding) or UTF-8.
    ''' </summary>
    Public Function ReadTextAuto(ByVal FileName As String, ByRef Text As String, Optional ByVal UseSysEncoding As Boolean = True) As Boolean
        Try
            Dim Bytes As Byte() = File.ReadAllBytes(FileName)
            Dim Bom As Boolean = Bytes.Length >= 2 AndAlso (Bytes(0) = &HFF AndAlso Bytes(1) = &HFE OrElse Bytes(0) = &HFE AndAlso Bytes(1) = &HFF OrElse
                                                           Bytes.Length >= 3 AndAlso Bytes(0) = &HEF AndAlso Bytes(1) = &HBB AndAlso Bytes(2) = &HBF)
            If Bom Then
                Using Reader As New StreamReader(New MemoryStream(Bytes), NoBomUTF8, True)
                    Text = Reader.ReadToEnd
                End Using
            Else
                Try
                    Text = New UTF8Encoding(False, True).GetString(Bytes)
                Catch ex As DecoderFallbackException
                    Text = If(UseSysEncoding, SysEncoding, NoBomUTF8).GetString(Bytes)
                End Try
            End If
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads a text file into Text: UTF-8, or the system encoding with UseSysEncoding; a
    ''' byte-order mark wins.
    ''' </summary>
    Public Function LoadTextFile(ByVal FileName As String, ByRef Text As String, ByVal UseSysEncoding As Boolean) As Boolean
        Return Read(FileName, Text, If(UseSysEncoding, SysEncoding, NoBomUTF8), True)
    End Function

    Public Function ReadUnicodeForced(ByVal FileName As String, ByRef Text As String) As Boolean
        Return Read(FileName, Text, NoBomUTF8, True)
    End Function

    Public Function ReadAsciiForced(ByVal FileName As String, ByRef Text As String) As Boolean
        Return Read(FileName, Text, Encoding.ASCII, False)
    End Function

    Public Function ReadTextFileIntoArray(ByVal FileName As String) As String()
        Dim Text As String = ""
        If Not ReadTextAuto(FileName, Text, True) Then Return New String() {}
        Return Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' Writes the text as the whole file; True when written.
    ''' </summary>
    Private Function WriteAll(ByVal FileName As String, ByVal Text As String, ByVal Enc As Encoding) As Boolean
        Try
            File.WriteAllText(FileName, Text, Enc)
            Return True
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes the text in the system encoding (UseSysEncoding) or as UTF-8 without a byte-order
    ''' mark.
    ''' </summary>
    Public Function WriteTextFile(ByVal FileName As String, ByVal Text As String, ByVal UseSysEncoding As Boolean) As Boolean
        Return WriteAll(FileName, Text, If(UseSysEncoding, SysEncoding, NoBomUTF8))
    End Function

    Public Function SaveTextFile(ByVal FileName As String, ByVal Text As String, ByVal UseSysEncoding As Boolean) As Boolean
        Return WriteTextFile(FileName, Text, UseSysEncoding)
    End Function

    Public Sub AppendToTextFile(ByVal FileName As String, ByVal Text As String, ByVal UseSysEncoding As Boolean)
        Try
            File.AppendAllText(FileName, Text, If(UseSysEncoding, SysEncoding, NoBomUTF8))
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the text as UTF-8 with a byte-order mark.
    ''' </summary>
    Public Function WriteUnicodeForced(ByVal FileName As String, ByVal Text As String) As Boolean
        Return WriteAll(FileName, Text, New UTF8Encoding(True))
    End Function

    Public Function WriteFileSysEncoded(ByVal FileName As String, ByVal Text As String) As Boolean
        Return WriteAll(FileName, Text, SysEncoding)
    End Function

    Public Sub WriteAsciiForced(ByVal FileName As String, ByVal Text As String)
        WriteAll(FileName, Text, Encoding.ASCII)
    End Sub

    ''' <summary>
    ''' A new UTF-8 text file to write to, Nothing when it cannot be made.
    ''' </summary>
    Public Function OpenOutputStream(ByVal FileName As String) As StreamWriter
        Try
            Return New StreamWriter(FileName, False, NoBomUTF8)
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return Nothing
        End Try
    End Function
#End Region

#Region "Running"
    ''' <summary>
    ''' Opens a file, folder or web address with its program, or runs a program with Args.
    ''' </summary>
    Public Sub RunFile(ByVal FileName As String, Optional ByVal Args As String = "")
        Start(FileName, Args, "", False)
    End Sub

    ''' <summary>
    ''' Runs the file without a window, in the folder given.
    ''' </summary>
    Public Sub RunFileHidden(ByVal FileName As String, ByVal Folder As String)
        Start(FileName, "", Folder, True)
    End Sub

    ''' <summary>
    ''' Runs the file (with Args when given) and waits until it ends.
    ''' </summary>
    Public Sub RunFileWithWait(ByVal FileName As String, ByVal Args As Object)
        Dim Proc As Process = Start(FileName, If(Args Is Nothing, "", CStr(Args)), PathOnly(FileName), True)
        If Proc IsNot Nothing Then Proc.WaitForExit()
    End Sub

    ''' <summary>
    ''' Starts the file through the shell. Where the system is not Windows, a batch file's lines
    ''' are run by sh, and what Process.Start cannot open is handed to xdg-open.
    ''' </summary>
    Private Function Start(ByVal FileName As String, ByVal Args As String, ByVal Folder As String, ByVal Hidden As Boolean) As Process
        Dim Unix As Boolean = Path.DirectorySeparatorChar = "/"c
        Try
            If Unix AndAlso {"bat", "cmd"}.Contains(ExtOnly(FileName).ToLower) Then
                Dim Shell As New ProcessStartInfo("sh") With {.UseShellExecute = False, .RedirectStandardInput = True, .WorkingDirectory = Folder}
                Dim Proc As Process = Process.Start(Shell)
                Proc.StandardInput.Write(File.ReadAllText(FileName).Replace(vbCr, ""))
                Proc.StandardInput.Close()
                Return Proc
            End If
            Dim Info As New ProcessStartInfo(FileName, Args) With {.UseShellExecute = True, .WorkingDirectory = Folder}
            If Hidden Then Info.WindowStyle = ProcessWindowStyle.Hidden
            Try
                Return Process.Start(Info)
            Catch ex As Exception When Unix
                clsShared.cLog.AddAction("Handing " & FileName & " to xdg-open: " & ex.Message, MethodBase.GetCurrentMethod)
                Return Process.Start(New ProcessStartInfo("xdg-open", """" & FileName & """") With {.UseShellExecute = False})
            End Try
        Catch ex As Exception
            clsShared.cLog.AddAction(ex, MethodBase.GetCurrentMethod)
            Return Nothing
        End Try
    End Function
#End Region
End Class
