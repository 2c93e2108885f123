' Gives the rest of the library one object for file work: pass-throughs to the shared cFile
' helper, message boxes, a lock file per project, zip backups and a .bak copy of the project file.
' Locking depends on one piece of state, ProjectLockFileNum. LockProject fills it with the open
' lock file's handle, and UnlockProject closes it and resets it to 0. ProjectIsLocked counts a
' project as locked whenever its lock file exists but cannot be erased. Progress is raised during
' BackupProject so a listener can show status.
Option Explicit On

Imports System.Collections.ObjectModel
Imports SJVars
Imports SJVars.clsShared
Imports SJZip

#Region "clsProjectIO"

Public Class clsProjectIO

    ' File functions.
    Public Event Progress(ByVal ProgressString As String)

    ''' <summary>
    ''' Handle from FreeFile for the open lock file, or 0 when this instance holds none;
    ''' UnlockProject tests it before closing.
    ''' </summary>
    Private ProjectLockFileNum As Integer

    Public Function FolderExists(ByVal Foldername As String) As Boolean
        FolderExists = cFile.FolderExists(Foldername)
    End Function

    Public Function ReadTextAuto(ByVal Filename As String, ByRef Content As String, ByVal UseSysEncoding As Boolean) As Boolean
        ReadTextAuto = cFile.ReadTextAuto(Filename, Content, UseSysEncoding)
    End Function

    Public Function ReadUnicodeForced(ByVal Filename As String, ByRef TextString As String) As Boolean
        ReadUnicodeForced = cFile.ReadUnicodeForced(Filename, TextString)
    End Function

    ''' <summary>
    ''' Shows the entry form modally and reads PasswordOk before Dispose, so the result is taken
    ''' while the form still exists.
    ''' </summary>
    Public Function PasswordOk(ByVal Password As String) As Boolean
        Dim frmPass As Lorbeto.frmPasswordEntry

        frmPass = New Lorbeto.frmPasswordEntry(Password)

        frmPass.ShowDialog()

        PasswordOk = frmPass.PasswordOk
        frmPass.Dispose()

    End Function

    Public Sub MsgBox(ByVal Message As String)
        ' Qualified with Interaction because an unqualified MsgBox inside this class would bind to
        ' this method and call itself.
        Interaction.MsgBox(Message)
    End Sub

    Public Sub MsgBoxWarning(ByVal Message As String, ByVal Title As String)
        Interaction.MsgBox(Message, MsgBoxStyle.Exclamation, Title)
    End Sub

    ''' <summary>
    ''' A leftover lock file that can be erased is removed here, and the project counts as unlocked.
    ''' Only a file that resists erasing means locked. On an exception the result stays False.
    ''' </summary>
    Public Function ProjectIsLocked(ByVal ProjectFilename As String) As Boolean
        Dim bFound As Boolean

        Try
            'determine whether the lock file exists
            bFound = False
            If cFile.FileExists(LockFile(ProjectFilename)) Then
                'attempt to delete it
                If Not cFile.EraseFile(LockFile(ProjectFilename)) Then
                    'if it cannot be deleted, then it must be open already
                    bFound = True
                End If
            End If

            ProjectIsLocked = bFound

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Returns False when the project is already locked, or when writing or opening the lock file
    ''' throws. True means the handle is now held in ProjectLockFileNum.
    ''' </summary>
    Public Function LockProject(ByVal ProjectFilename As String) As Boolean
        Dim bLocked As Boolean

        'return false if the project is already locked
        If ProjectIsLocked(ProjectFilename) Then
            Return False
        End If

        Try
            'write the lock file
            cFile.WriteTextFile(LockFile(ProjectFilename), "Project locked " & Now(), False)

            'keep the file open as long as the program is running
            ProjectLockFileNum = FreeFile()
            ' Opened for reading and left open after this function returns; in this class only
            ' UnlockProject closes it.
            FileOpen(ProjectLockFileNum, LockFile(ProjectFilename), OpenMode.Input, OpenAccess.Read)

            LockProject = True
            cLog.AddAction("Locked project " & ProjectFilename, "", "")

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Function

    Public Function UnlockProject(ByVal ProjectFilename As String) As Boolean

        ' True only when the lock file was actually erased.
        UnlockProject = False
        Try
            'if the lock file is open, close it
            If ProjectLockFileNum > 0 Then
                ' The handle is closed before the erase below, since ProjectIsLocked treats a lock
                ' file that cannot be erased as a held lock.
                FileClose(ProjectLockFileNum)
                ProjectLockFileNum = 0
            End If

            'remove the lock file
            If cFile.EraseFile(LockFile(ProjectFilename)) Then
                UnlockProject = True
                cLog.AddAction("Unlocked project " & ProjectFilename, "", "")
            End If

        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' With no project name, one shared lock file in the program folder is used. Otherwise .lock is
    ''' appended to the full name, so Novel.yw5 becomes Novel.yw5.lock.
    ''' </summary>
    Private Function LockFile(ByVal ProjectFilename As String) As String
        If ProjectFilename = "" Then
            LockFile = IO.Path.Combine(My.Application.Info.DirectoryPath, "yWriter5_Lock.lock")
        Else
            LockFile = ProjectFilename & ".lock"
        End If
    End Function

    ''' <summary>
    ''' Builds the zip in two steps. clsZip first creates it with the settings file and, if small
    ''' enough, the action log. clsUpdate then adds the project file and any scene files relative to
    ''' ProjectPath. Returns True only when the second step reports success.
    ''' </summary>
    Public Function BackupProject(ByVal cProject As clsProject, ByVal WithSceneContent As Boolean, ByVal Destfolder As String, ByVal DestFile As String) As Boolean
        ' Backup method.
        Dim Answer As Boolean
        Dim FilewithPath As String, backupFilename As String
        Dim cZip As New SJZip.clsZip
        Dim cUpdate As New SJZip.clsUpdate
        Dim clFiles As New Collection
        Dim cScene As clsScene

        On Error GoTo ErrorHandler

        RaiseEvent Progress("Creating project backup")

        ' Make sure backup directory exists.
        cFile.MkMissingDir(Destfolder)

        backupFilename = IO.Path.Combine(Destfolder, DestFile)

        cZip.Setup()
        cZip.ZipFilename = backupFilename

        ' Add settings and action log to backup.
        cZip.AddSingleFile(cSettings.CurrentSettingsFile)

        'also add the log file if it is under 5MB
        cLog.WriteActionsToLog()
        ' WriteActionsToLog runs before this test, so the log is measured after that write; a file
        ' of 5,000,000 bytes or more is left out of the zip.
        If cFile.FileSize(cLog.CurrentLogFilename) < 5000000 Then
            cZip.AddSingleFile(cLog.CurrentLogFilename)
        End If

        'Copy in the scene files, if required.
        RaiseEvent Progress("Packing scenes into backup")

        Answer = False
        ' MakeZipFile returning 0 counts as success; any other value skips the update step, leaves
        ' Answer False and takes the failure branch.
        If cZip.MakeZipFile = 0 Then

            clFiles.Add(cProject.FileWithPath)

            ' A version-6 project adds only the project file. Scene RTF files, found under
            ' RTFPathV5 of the project folder, are listed only for other projects and only when
            ' WithSceneContent is set.
            If Not cProject.V6File Then

                If WithSceneContent Then

                    For Each cScene In cProject.Scenes
                        FilewithPath = IO.Path.Combine(RTFPathV5(cProject.ProjectPath), cScene.RTFFilename)
                        clFiles.Add(FilewithPath)
                    Next
                End If
            End If

            'Add or update list of files to zip.
            Answer = cUpdate.AddOrUpdateMultipleFiles(backupFilename, cProject.ProjectPath, clFiles)
        End If

        'Now store information that will be needed by restore.
        If Answer Then
            cLog.AddAction("Backup to " & backupFilename & " complete", "", "")
            RaiseEvent Progress("Backup to " & cFile.FileOnly(backupFilename) & " complete")

            BackupProject = True

            'store the backup file name and time, and save the project
            If cProject.V6File Then
                cProject.LastFullBackup = Now()
                cProject.LastFullBackupFilename = backupFilename
            Else
                If WithSceneContent Then
                    cProject.LastFullBackup = Now()
                    cProject.LastFullBackupFilename = backupFilename
                End If
            End If
        Else
            cLog.AddAction("Backup to " & backupFilename & " failed", "", "")
            BackupProject = False
        End If

        Exit Function
ErrorHandler:
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
        ' Resume Next carries on after the failing statement, so a run with an error can still
        ' reach the success or failure branch. The result stays False unless one of them sets it.
        Resume Next
    End Function

    Public Sub ZipCurrentProject(ByVal ProjectFilewithpath As String, ByVal BackupFolder As String)
        'save the current project file to the backups folder
        Dim cZip As SJZip.clsZip
        Dim bakFilename As String

        Try
            'make sure backup directory exists
            cFile.MkMissingDir(BackupFolder)
            cZip = New SJZip.clsZip

            ' Each project keeps one rolling copy, named after the project file plus _Latest.zip.
            ' It is erased first so the new zip holds only the current file.
            bakFilename = IO.Path.Combine(BackupFolder, cFile.FileOnly(ProjectFilewithpath) & "_Latest.zip")

            If cFile.FileExists(bakFilename) Then
                cFile.EraseFile(bakFilename)
            End If

            cZip.Setup()
            cZip.ZipFilename = bakFilename
            cZip.AddSingleFile(ProjectFilewithpath)
            If cZip.MakeZipFile = 0 Then
                cLog.AddAction("Project file zipped to " & bakFilename, "", "")
            Else
                cLog.AddAction("Error zipping previous copy of project file to " & bakFilename, "", "")
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Sub

    Public Function CopyCurrentProjectFile(ByVal cProject As clsProject) As Boolean
        Dim bakFilename As String
        Dim bakExt As String

        CopyCurrentProjectFile = False

        Try
            ' The extension is replaced by .V6.bak for version-6 projects and .V5.bak otherwise,
            ' and each copy overwrites the previous one.
            If cProject.V6File Then
                bakExt = ".V6.bak"
            Else
                bakExt = ".V5.bak"
            End If

            bakFilename = cFile.FileWithoutExt(cProject.FileWithPath) & bakExt
            ' If the project file already bears the backup name, the erase below would delete the
            ' project itself, so nothing is done and False is returned.
            If bakFilename = cProject.FileWithPath Then
                'somehow the user has been editing their bak file instead of the yW5 file
                cLog.AddAction("User has been editing their project BAK file instead of the YW5 file", "", "")
                Exit Function
            End If
            cFile.EraseFile(bakFilename)
            ' A project file not yet on disk leaves nothing to copy, and the function returns
            ' False.
            If cFile.FileExists(cProject.FileWithPath) Then
                If cFile.CopyFile(cProject.FileWithPath, bakFilename) Then
                    cLog.AddAction("Previous project file copied to: " & bakFilename, "", "")
                    CopyCurrentProjectFile = True
                Else
                    cLog.AddAction("Unable to rename project to: " & bakFilename, "", "")
                End If
            End If
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole version-6 XML project file as text. Callers get only the string, which
    ''' starts empty; the read's Boolean result is not passed on.
    ''' </summary>
    Public Function LoadProjV6(ByVal FileWithPath As String) As String
        Dim s As String

        s = ""
        'read the v6 XML file directly into a string
        cFile.ReadUnicodeForced(FileWithPath, s)
        LoadProjV6 = s
    End Function

End Class
#End Region
