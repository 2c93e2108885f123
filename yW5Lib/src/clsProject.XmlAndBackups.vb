' Serializes the project's settings to an XML fragment and reads them back, builds backup folder
' and zip-file paths and hands backups to cProjectIO, and offers scene-reference queries, a
' consistency check, drag-style sort-order moves and event forwarding. DataAsXML writes the
' <PROJECT> block. CreateFromXML loads a project from it by first calling UpdateFromXML for a
' shared subset of fields and then reading the rest, while UpdateFromXML alone refreshes only that
' subset. Backup paths hang off ProjectPath(): a dated folder under Autobackups holds a zip named
' from the XML file name and today's date. Most methods catch exceptions, log them through cLog
' and return a default value.
Option Explicit On
Option Strict On

Imports System.Text
Imports SJVars.clsShared
Imports BelroZa.XMLClasses.modDateTime
Imports SJZip
Imports Lorbeto
Imports System.IO

Partial Public Class clsProject

#Region " Data as XML "

	''' <summary>
	''' Builds the &lt;PROJECT&gt; element line by line, with each child indented two tabs, and
	''' returns it. If any step throws, the error is logged and an empty string is returned instead
	''' of a partial fragment.
	''' </summary>
	Public Function DataAsXML() As String
		Dim rtnValue As String
		Dim lStr As String
		Dim sBuilder As New StringBuilder
		Dim sIndent As String = vbTab & vbTab
		Dim lngIndex As Int32

		rtnValue = ""
		Try
			sBuilder.AppendLine(vbTab & "<PROJECT>")

			' Ver is written as a fixed 5, which makes UpdateFromXML read the text fields below
			' with the CData extractor when this output is read back; a lower Ver sends them
			' through the plain-string branch.
			lStr = sIndent & cXml.EncloseInt(5, "<Ver>", "</Ver>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseCData(mvarTITLE, "<Title>", "</Title>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseCData(mvarLatexHeaderFile, "<LaTeXHeaderFile>", "</LaTeXHeaderFile>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseCData(mvarDesc, "<Desc>", "</Desc>")
			sBuilder.AppendLine(lStr)
			' Field titles use slots 1 to 4, each under a numbered tag such as <FieldTitle3>;
			' UpdateFromXML reads back the same four names.
			For lngIndex = 1 To 4
				lStr = sIndent & cXml.EncloseCData(mvarFieldTitle(lngIndex), "<FieldTitle" & lngIndex & ">", "</FieldTitle" & lngIndex & ">")
				sBuilder.AppendLine(lStr)
			Next
			lStr = sIndent & cXml.EncloseCData(mvarBio, "<Bio>", "</Bio>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseCData(mvarAuthorname, "<AuthorName>", "</AuthorName>")
			sBuilder.AppendLine(lStr)

			' The password and its flag are written only when a password is in use, so a project
			' without one has neither tag in its XML.
			If mvarUsePassword = True Then
				lStr = sIndent & cXml.EncloseBase64(mvarPassword, "<Password>", "</Password>")
				sBuilder.AppendLine(lStr)
				lStr = sIndent & cXml.EncloseBool(mvarUsePassword, "<UsePassword>", "</UsePassword>")
				sBuilder.AppendLine(lStr)
			End If

			' Collab and CollabFolder are both written only when Collab is True; this overload of
			' the Enclose calls takes a bare tag name instead of opening and closing tags.
			If Collab = True Then
				lStr = sIndent & cXml.EncloseBool(mvarCollab, "Collab")
				sBuilder.AppendLine(lStr)
			End If
			If Collab = True Then
				lStr = sIndent & cXml.EncloseString(mvarCollabFolder, "CollabFolder")
				sBuilder.AppendLine(lStr)
			End If
			lStr = sIndent & cXml.EncloseInt(mvarWordTarget, "<WordTarget>", "</WordTarget>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarEndFrontMatterChID, "<EndFrontMatterChID>", "</EndFrontMatterChID>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarEndMiddleChID, "<EndMiddleChID>", "</EndMiddleChID>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarEndBeginningChID, "<EndBeginningChID>", "</EndBeginningChID>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarWordCountStart, "<WordCountStart>", "</WordCountStart>")
			sBuilder.AppendLine(lStr)
			' XMLFileVersion is a fixed 4, separate from the Ver value above; UpdateFromXML stores
			' it in mvarXMLFileVersion.
			lStr = sIndent & cXml.EncloseFloat(4, "<XMLFileVersion>", "</XMLFileVersion>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseBool(mvarLatexSingleQuotes, "<LatexSingleQuotes>", "</LatexSingleQuotes>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseBool(mvarLatexSuppressChapterTitles, "<LatexSuppressChapterTitles>", "</LatexSuppressChapterTitles>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarLatexSceneDividerStyle, "LatexSceneDividerStyle")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseString(mvarHtmlSceneDivider, "HtmlSceneDivider")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseString(mvarHTMLEncoding, "HtmlEncoding")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseBool(mvarHTMLUnicode, "<HtmlUnicode>", "</HtmlUnicode>")
			sBuilder.AppendLine(lStr)
			' Only the date part of the last full backup is written, so its time of day is lost on
			' a round trip.
			lStr = sIndent & cXml.EncloseDate(mvarLastFullBackup.Date, "<LastFullBackup>", "</LastFullBackup>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseDate(mvarWordTargetStartDate, "<WordTargetStartDate>", "</WordTargetStartDate>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseDate(mvarWordTargetEndDate, "<WordTargetEndDate>", "</WordTargetEndDate>")
			sBuilder.AppendLine(lStr)
			' The MRU date and time are kept as two separate tags and are read back by the
			' matching ExtractDate and ExtractTime calls in CreateFromXML.
			lStr = sIndent & cXml.EncloseDate(mvarMRUSpecificDate, "<MRUSpecificDate>", "</MRUSpecificDate>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseTime(mvarMRUSpecificTime, "<MRUSpecificTime>", "</MRUSpecificTime>")
			sBuilder.AppendLine(lStr)
			lStr = sIndent & cXml.EncloseInt(mvarLastViewedScID, "<LastViewedScID>", "</LastViewedScID>")
			sBuilder.AppendLine(lStr)

			' Five deadline dates and then five start dates are written as numbered tags,
			' DeadlineDate1 to 5 and DeadlineStartDate1 to 5; UpdateFromXML reads both sets back
			' by the same names in one loop.
			For lngIndex = 1 To 5
				lStr = sIndent & cXml.EncloseDate(mvarDeadlineDate(lngIndex), "DeadlineDate" & lngIndex)
				sBuilder.AppendLine(lStr)
			Next
			For lngIndex = 1 To 5
				lStr = sIndent & cXml.EncloseDate(mvarDeadlineStartDate(lngIndex), "DeadlineStartDate" & lngIndex)
				sBuilder.AppendLine(lStr)
			Next
			sBuilder.AppendLine(vbTab & "</PROJECT>")
			rtnValue = sBuilder.ToString
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Loads a project from the fragment DataAsXML produces. UpdateFromXML fills the shared fields
	''' first, and its result becomes the return value. The fields only a full load sets are then
	''' read even if UpdateFromXML returned False. An exception here is logged and returns False.
	''' </summary>
	Public Function CreateFromXML(ByVal XMLData As String) As Boolean
		Dim rtnValue As Boolean = True

		Try
			rtnValue = UpdateFromXML(XMLData)

			mvarLastViewedScID = cXml.ExtractInt(XMLData, "LastViewedScID")
			mvarUsePassword = cXml.ExtractBool(XMLData, "UsePassword")
			' The password is decoded only when UsePassword reads back True; otherwise
			' mvarPassword keeps whatever value it already had.
			If mvarUsePassword = True Then
				mvarPassword = cXml.ExtractBase64(XMLData, "<Password>", "</Password>")
			End If
			mvarCollab = cXml.ExtractBool(XMLData, "Collab")
			mvarCollabFolder = cXml.ExtractString(XMLData, "CollabFolder")
			mvarLastFullBackup = cXml.ExtractDate(XMLData, "LastFullBackup")
			mvarMRUSpecificDate = cXml.ExtractDate(XMLData, "<MRUSpecificDate>", "</MRUSpecificDate>")
			mvarMRUSpecificTime = cXml.ExtractTime(XMLData, "<MRUSpecificTime>", "</MRUSpecificTime>")
			' The LaTeX header file is always read as CDATA, unlike the text fields in
			' UpdateFromXML whose format depends on Ver.
			mvarLatexHeaderFile = cXml.ExtractCData(XMLData, "<LaTeXHeaderFile>", "</LaTeXHeaderFile>")
            mvarLatexSingleQuotes = cXml.ExtractBool(XMLData, "LatexSingleQuotes")
            mvarLatexSuppressChapterTitles = cXml.ExtractBool(XMLData, "LatexSuppressChapterTitles")
            mvarLatexSceneDividerStyle = cXml.ExtractInt(XMLData, "LatexSceneDividerStyle")
			mvarHtmlSceneDivider = cXml.ExtractString(XMLData, "HtmlSceneDivider")
			mvarHTMLEncoding = cXml.ExtractString(XMLData, "HtmlEncoding")
            mvarHTMLUnicode = cXml.ExtractBool(XMLData, "HtmlUnicode")

		Catch ex As Exception
			rtnValue = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Reads the fields shared with CreateFromXML: title, description, bio, author, field titles,
	''' word target, chapter markers and deadlines. Password, collab, backup, MRU and LaTeX/HTML
	''' values are not touched, so this can refresh an existing project without resetting them. On
	''' an exception it logs and returns False, and fields read before the throw keep their new
	''' values.
	''' </summary>
	Public Function UpdateFromXML(ByVal XMLData As String) As Boolean
		Dim rtnValue As Boolean = True

		Try

			Dim strTemp(1) As String
			Dim lngIndex As Int32

			' Ver decides how the text fields are stored. At 5 or above, which is what DataAsXML
			' writes, they are CDATA sections; below 5 they are read as plain element text.
			If cXml.ExtractInt(XMLData, "<Ver>", "</Ver>") >= 5 Then
				mvarTITLE = cXml.ExtractCData(XMLData, "<Title>", "</Title>")
				mvarDesc = cXml.ExtractCData(XMLData, "<Desc>", "</Desc>")
				mvarBio = cXml.ExtractCData(XMLData, "<Bio>", "</Bio>")
				mvarAuthorname = cXml.ExtractCData(XMLData, "<AuthorName>", "</AuthorName>")

				For lngIndex = 1 To 4
					mvarFieldTitle(lngIndex) = cXml.ExtractCData(XMLData, "<FieldTitle" & lngIndex & ">", "</FieldTitle" & lngIndex & ">")
				Next
			Else
				mvarTITLE = cXml.ExtractString(XMLData, "<Title>", "</Title>")
				mvarDesc = cXml.ExtractString(XMLData, "<Desc>", "</Desc>")
				mvarBio = cXml.ExtractString(XMLData, "<Bio>", "</Bio>")
				mvarAuthorname = cXml.ExtractString(XMLData, "<AuthorName>", "</AuthorName>")
				For lngIndex = 1 To 4
					mvarFieldTitle(lngIndex) = cXml.ExtractString(XMLData, "<FieldTitle" & lngIndex & ">", "</FieldTitle" & lngIndex & ">")
				Next
			End If
			mvarXMLFileVersion = cXml.ExtractInt(XMLData, "<XMLFileVersion>", "</XMLFileVersion>")
			mvarWordTarget = cXml.ExtractInt(XMLData, "<WordTarget>", "</WordTarget>")
			mvarWordCountStart = cXml.ExtractInt(XMLData, "<WordCountStart>", "</WordCountStart>")
			mvarWordTargetStartDate = cXml.ExtractDate(XMLData, "<WordTargetStartDate>", "</WordTargetStartDate>")
			mvarWordTargetEndDate = cXml.ExtractDate(XMLData, "<WordTargetEndDate>", "</WordTargetEndDate>")
			mvarEndMiddleChID = cXml.ExtractInt(XMLData, "<EndMiddleChID>", "</EndMiddleChID>")
			mvarEndBeginningChID = cXml.ExtractInt(XMLData, "<EndBeginningChID>", "</EndBeginningChID>")
			mvarEndFrontMatterChID = cXml.ExtractInt(XMLData, "<EndFrontMatterChID>", "</EndFrontMatterChID>")
			' Index 1 to 5 matches the five slots DataAsXML writes for each deadline array.
			For lngIndex = 1 To 5
				mvarDeadlineDate(lngIndex) = cXml.ExtractDate(XMLData, "<DeadlineDate" & lngIndex & ">", "</DeadlineDate" & lngIndex & ">")
				mvarDeadlineStartDate(lngIndex) = cXml.ExtractDate(XMLData, "<DeadlineStartDate" & lngIndex & ">", "</DeadlineStartDate" & lngIndex & ">")
			Next
		Catch ex As Exception
			rtnValue = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' These folder paths are rebuilt from ProjectPath() on every read, so they follow the
	''' project's current location.
	''' </summary>
	Public ReadOnly Property LogsFolder As String
		Get
			Dim rtnValue As String

			rtnValue = Path.Combine(ProjectPath(), "Logs")
			Return rtnValue
		End Get
	End Property

	Public ReadOnly Property ImagesFolder As String
		Get
			Dim rtnValue As String

			rtnValue = Path.Combine(ProjectPath(), "Images")
			Return rtnValue
		End Get
	End Property

	''' <summary>
	''' Passes ImagesFolder to cFile.MkMissingDir. Any exception is logged and swallowed, so the
	''' caller is not told if the folder could not be made.
	''' </summary>
	Public Sub MakeImagesFolder()

		Try
			cFile.MkMissingDir(ImagesFolder)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Sub

	Public ReadOnly Property AutobackupsFolder As String
		Get
            Dim rtnValue As String

            rtnValue = Path.Combine(ProjectPath(), "Autobackups")
            Return rtnValue
		End Get
	End Property

	''' <summary>
	''' Same pattern as MakeImagesFolder, applied to the Autobackups folder that TodaysBackupFolder
	''' builds its dated paths under.
	''' </summary>
	Public Sub MakeAutoBackupFolder()
		Try
			cFile.MkMissingDir(AutobackupsFolder)
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try
	End Sub

	''' <summary>
	''' Returns Autobackups combined with today's date as formatted by DateToStringNoTime, giving
	''' one folder path per calendar day. Only the path is built here. The result is an empty string
	''' if building it throws.
	''' </summary>
	Public Function TodaysBackupFolder() As String
		Dim rtnValue As String

		rtnValue = ""
		Try
            rtnValue = Path.Combine(AutobackupsFolder, DateToStringNoTime(Date.Now.Date))
        Catch ex As Exception
            cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try


		Return rtnValue
	End Function

	''' <summary>
	''' Combines the per-machine setting AltBackupFolder_&lt;computer name&gt; with today's date as
	''' yyyy-MM-dd. If the setting is empty, Path.Combine returns the date part alone, which is a
	''' relative path.
	''' </summary>
	Public Function TodaysAltBackupFolder() As String
		Dim rtnValue As String
		Dim altBackupFolder As String

		rtnValue = ""
		Try
			altBackupFolder = CStr(cSettings.sGet("AltBackupFolder_" & App.ComputerName, ""))
			rtnValue = Path.Combine(altBackupFolder, Format(Date.Now.Date, "yyyy-MM-dd"))
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function


	''' <summary>
	''' Adds Filename to Zipfile when that zip already exists, and otherwise creates a new zip
	''' holding just that file, so repeated calls with the same zip path collect files into one
	''' archive. Returns True only when the zip call reports success. A failed call is logged with
	''' the file name, and an exception is logged and returns False.
	''' </summary>
	Public Function BackupThisFile(ByVal Filename As String, ByVal Zipfile As String) As Boolean
		Dim rtnValue As Boolean

		Try
			Dim szipper As New clsZip

			If cFile.FileExists(Zipfile) Then
				'The zipfile already exists
				If szipper.AddFileToZip(Zipfile, Filename) = True Then
					rtnValue = True
				End If
			Else
				If szipper.Zip(Zipfile, Filename) = True Then
					rtnValue = True
				End If
			End If

			If rtnValue = False Then
                        cLog.AddAction("Error making backup of " & Filename)
			End If
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Returns the full or partial backup path inside today's Autobackups folder.
	''' </summary>
	Public Function TodaysBackupFilename(ByVal WithSceneContent As Boolean) As String
		Dim rtnValue As String

		rtnValue = BackupFilename(WithSceneContent, TodaysBackupFolder())

		Return rtnValue
	End Function

	''' <summary>
	''' Names the zip "Full Backup of" or "Partial Backup of", followed by the project file name
	''' with no folder or extension, then a space, the date as yyyy-MM-dd and ".zip". For example,
	''' mvarXMLFilename ending in MyNovel.yw5 with WithSceneContent True gives "Full Backup of
	''' MyNovel " plus today's date and ".zip". The date is read from Date.Now here, separately from
	''' the folder's date.
	''' </summary>
	Public Function BackupFilename(ByVal WithSceneContent As Boolean, ByVal Destfolder As String) As String
		Dim rtnValue As String

		If WithSceneContent = True Then
			rtnValue = Path.Combine(Destfolder, "Full Backup of " & cFile.FileWithoutExt(cFile.FileOnly(mvarXMLFilename)) & " " & Format(Date.Now, "yyyy-MM-dd") & ".zip")
		Else
			rtnValue = Path.Combine(Destfolder, "Partial Backup of " & cFile.FileWithoutExt(cFile.FileOnly(mvarXMLFilename)) & " " & Format(Date.Now, "yyyy-MM-dd") & ".zip")
		End If

		Return rtnValue
	End Function

	''' <summary>
	''' Targets today's dated Autobackups folder. The copying itself is done by
	''' cProjectIO.BackupProject, and its result is returned unchanged.
	''' </summary>
	Public Function BackupProject(ByVal WithSceneContent As Boolean) As Boolean
		Dim backupFolder As String
		Dim strBackupFilename As String

        backupFolder = TodaysBackupFolder()
        strBackupFilename = BackupFilename(WithSceneContent, backupFolder)
        Return cProjectIO.BackupProject(Me, WithSceneContent, backupFolder, strBackupFilename)
	End Function

	''' <summary>
	''' Backs up to the per-machine alternate folder read from settings. The zip goes straight into
	''' that folder rather than into the dated subfolder TodaysAltBackupFolder would give. With no
	''' folder set, nothing is attempted, a message is logged and False is returned.
	''' </summary>
	Public Function BackupProjectToAltfolder(ByVal WithSceneContent As Boolean) As Boolean
		Dim rtnValue As Boolean
		Dim backupFolder As String
		Dim strBackupFilename As String

		If CStr(cSettings.sGet("AltBackupFolder_" & App.ComputerName, "")) = "" Then
			cLog.AddAction("Cannot perform Alternate backup, as the Alt Backup Folder has not been specified")
		Else
			backupFolder = CStr(cSettings.sGet("AltBackupFolder_" & App.ComputerName, ""))
			strBackupFilename = BackupFilename(WithSceneContent, backupFolder)

            rtnValue = cProjectIO.BackupProject(Me, WithSceneContent, backupFolder, strBackupFilename)
		End If

		Return rtnValue
	End Function

#End Region


	''' <summary>
	''' Counts the scenes whose viewpoint character is CharID by walking scenes 1 to SceneCount. It
	''' returns 0 when none match or there are no scenes, and an exception partway through returns
	''' the count so far.
	''' </summary>
	Public Function VPUsedCount(ByVal CharID As Int32) As Int32
		Dim rtnValue As Int32

		Try
			Dim lngIndex As Int32

			For lngIndex = 1 To SceneCount
				If SceneByIndex(lngIndex).ViewPointID = CharID Then
					rtnValue = rtnValue + 1
				End If
			Next
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Stops at the first scene with that viewpoint, so it does less work than VPUsedCount when
	''' only existence matters.
	''' </summary>
	Public Function IsViewpointSomewhere(ByVal CharID As Int32) As Boolean
		Dim rtnValue As Boolean
		Dim sc As clsScene

		Try

			For Each sc In Scenes
				If sc.ViewPointID = CharID Then
					rtnValue = True
					Exit For
				End If
			Next
		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Checks cross-references between chapters, scenes and the character, location and item lists,
	''' logging each dangling ID. A lookup result whose ID is 0 is treated as a missing record.
	''' Missing scenes, locations and items make the result False but stay referenced. Missing
	''' characters are removed from their scene and do not change the result.
	''' </summary>
	Private Function ProjectIsSane() As Boolean
		Dim rtnValue As Boolean

		Try
			rtnValue = True
			Dim lngIndex As Int32
			Dim lngSec As Int32
			Dim lngTemp As Int32
			Dim lngEndIndex As Int32
			Dim lngEndSec As Int32

			'ChapterList:
			lngEndIndex = cChapters.Count
			For lngIndex = 1 To lngEndIndex
				lngEndSec = ChapterByIndex(lngIndex).SceneCount
				For lngSec = 1 To lngEndSec
					' The chapter's default indexer yields the scene ID stored at position lngSec.
					lngTemp = ChapterByIndex(lngIndex)(lngSec)
					If SceneByID(lngTemp).ID = 0 Then
						cLog.AddAction("Scene ID " & lngTemp & " is referenced by '" & ChapterByIndex(lngIndex).Title & "', but doesn't exist in the project")
						rtnValue = False
					End If
				Next
			Next

			'SceneList:
			lngEndIndex = cScenes.Count
			For lngIndex = 1 To lngEndIndex
				lngEndSec = SceneByIndex(lngIndex).CharCount
				' Counts down because RemoveCharByID below can shorten the scene's list; going
				' backwards keeps the positions not yet visited valid.
				For lngSec = lngEndSec To 1 Step -1
					lngTemp = SceneByIndex(lngIndex).CharID(lngSec)
					If CharByID(lngTemp).ID = 0 Then
						cLog.AddAction("Character ID " & lngTemp & " is referenced by '" & SceneByIndex(lngIndex).Title & "', but doesn't exist in the project")
						SceneByIndex(lngIndex).RemoveCharByID(lngTemp)
					End If
				Next
			Next


			lngEndIndex = cScenes.Count
			For lngIndex = 1 To lngEndIndex
				lngEndSec = SceneByIndex(lngIndex).LocationCount
				' Counted down like the character loop, although nothing is removed here.
				For lngSec = lngEndSec To 1 Step -1
					lngTemp = SceneByIndex(lngIndex).LocationID(lngSec)
					If LocationByID(lngTemp).ID = 0 Then
						cLog.AddAction("Location ID " & lngTemp & " is referenced by '" & SceneByIndex(lngIndex).Title & "', but doesn't exist in the project")
						rtnValue = False
					End If
				Next
			Next

			lngEndIndex = cScenes.Count
			For lngIndex = 1 To lngEndIndex
				lngEndSec = SceneByIndex(lngIndex).ItemCount
				For lngSec = lngEndSec To 1 Step -1
					lngTemp = SceneByIndex(lngIndex).ItemID(lngSec)
					If ItemByID(lngTemp).ID = 0 Then
						cLog.AddAction("Item ID " & lngTemp & " is referenced by '" & SceneByIndex(lngIndex).Title & "', but doesn't exist in the project")
						rtnValue = False
					End If
				Next
			Next

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Joins the titles of the scene's characters with Separator between them and none at the end.
	''' For example, characters A, B and C with ", " give "A, B, C". The last title is appended
	''' after the loop so no separator trails it. A scene with no characters gives an empty string.
	''' </summary>
	Public Function CharacterList(ByVal ScID As Int32, ByVal Separator As String) As String
		Dim rtnValue As String = ""

		Try
			rtnValue = ""
			Dim lngIndex As Int32
			Dim sc As clsScene

			sc = SceneByID(ScID)
			If sc.CharCount = 0 Then Return rtnValue
			For lngIndex = 1 To sc.CharCount - 1
				rtnValue = rtnValue & CharByID(sc.CharID(lngIndex)).Title & Separator
			Next
			rtnValue = rtnValue & CharByID(sc.CharID(sc.CharCount)).Title

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Joins item titles the same way as CharacterList, but without a Try block, so exceptions from
	''' the lookups reach the caller.
	''' </summary>
	Public Function ItemList(ByVal ScID As Int32, ByVal Separator As String) As String
		Dim rtnValue As String

		rtnValue = ""
		Dim lngIndex As Int32
		Dim sc As clsScene

		sc = SceneByID(ScID)
		If sc.ItemCount = 0 Then Return rtnValue
		For lngIndex = 1 To sc.ItemCount - 1
			rtnValue = rtnValue & ItemByID(sc.ItemID(lngIndex)).Title & Separator
		Next
		rtnValue = rtnValue & ItemByID(sc.ItemID(sc.ItemCount)).Title


		Return rtnValue
	End Function

	''' <summary>
	''' Joins location titles the same way as ItemList, and exceptions likewise reach the caller.
	''' </summary>
	Public Function LocationList(ByVal ScID As Int32, ByVal Separator As String) As String
		Dim rtnValue As String

		rtnValue = ""
		Dim lngIndex As Int32
		Dim sc As clsScene

		sc = SceneByID(ScID)
		If sc.LocationCount = 0 Then Return rtnValue
		For lngIndex = 1 To sc.LocationCount - 1
			rtnValue = rtnValue & LocationByID(sc.LocationID(lngIndex)).Title & Separator
		Next
		rtnValue = rtnValue & LocationByID(sc.LocationID(sc.LocationCount)).Title

		Return rtnValue
	End Function

	''' <summary>
	''' Moves the source character next to the destination in sort order. Every character after the
	''' destination is first shifted up one, which opens slot intDest+1. For example, with A=1, B=2,
	''' C=3 and D=4, moving D onto B shifts C to 4 and D to 5, then sets D=2 and B=3, giving A, D,
	''' B, C. Moving A onto C instead shifts D to 5 and sets A=4, giving B, C, A, D with slot 1 left
	''' empty.
	''' </summary>
	Public Function ChangeCharSortOrder(ByVal SourceID As Int32, ByVal DestID As Int32) As Boolean
		Dim rtnValue As Boolean
		Dim intSrc As Int32
		Dim intDest As Int32

		Try

			intSrc = CharByID(SourceID).SortOrder
			intDest = CharByID(DestID).SortOrder

			' The destination is never greater than itself, so it is not shifted, and the value
			' compared against stays equal to intDest on every pass.
			For Each ch As clsCharacter In cChars
				If ch.SortOrder > CharByID(DestID).SortOrder Then
					ch.SortOrder += 1
				End If
			Next

			' A source that was after the destination has already been shifted up by the loop, so
			' it is still the greater of the two here.
			If CharByID(SourceID).SortOrder < CharByID(DestID).SortOrder Then
				CharByID(SourceID).SortOrder = intDest + 1
			ElseIf CharByID(SourceID).SortOrder > CharByID(DestID).SortOrder Then
				CharByID(SourceID).SortOrder = intDest
				CharByID(DestID).SortOrder = intDest + 1
			End If

			rtnValue = True
		Catch ex As Exception
			rtnValue = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Same shift-and-place move as ChangeCharSortOrder, applied to items.
	''' </summary>
	Public Function ChangeItemSortOrder(ByVal SourceID As Int32, ByVal DestID As Int32) As Boolean
		Dim rtnValue As Boolean
		Dim intSrc As Int32
		Dim intDest As Int32

		Try

			intSrc = ItemByID(SourceID).SortOrder
			intDest = ItemByID(DestID).SortOrder

			For Each c As clsItem In cItems
				If c.SortOrder > ItemByID(DestID).SortOrder Then
					c.SortOrder += 1
				End If
			Next

			If ItemByID(SourceID).SortOrder < ItemByID(DestID).SortOrder Then
				ItemByID(SourceID).SortOrder = intDest + 1
			ElseIf ItemByID(SourceID).SortOrder > ItemByID(DestID).SortOrder Then
				ItemByID(SourceID).SortOrder = intDest
				ItemByID(DestID).SortOrder = intDest + 1
			End If

			rtnValue = True
		Catch ex As Exception
			rtnValue = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

		Return rtnValue
	End Function

	''' <summary>
	''' Same move for locations. Comparing the values captured before the shift picks the same
	''' branch, since a source after the destination stays after it.
	''' </summary>
	Public Function ChangeLocationSortOrder(ByVal SourceID As Int32, ByVal DestID As Int32) As Boolean
		Dim rtnValue As Boolean
		Dim intSrc As Int32
		Dim intDest As Int32

		Try

			intSrc = LocationByID(SourceID).SortOrder
			intDest = LocationByID(DestID).SortOrder

			For Each l As clsLocation In cLocations
				If l.SortOrder > intDest Then
					l.SortOrder += 1
				End If
			Next

			If intSrc < intDest Then
				LocationByID(SourceID).SortOrder = intDest + 1
			ElseIf intSrc > intDest Then
				LocationByID(SourceID).SortOrder = intDest
				LocationByID(DestID).SortOrder = intDest + 1
			End If

			rtnValue = True
		Catch ex As Exception
			rtnValue = False
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try


		Return rtnValue
	End Function

	''' <summary>
	''' Same move for notes. Nothing is returned, and an exception is only logged.
	''' </summary>
	Public Sub ChangeNoteSortOrder(ByVal SourceID As Int32, ByVal DestID As Int32)
		Dim intSrc As Int32
		Dim intDest As Int32

		Try

			intSrc = NoteByID(SourceID).SortOrder
			intDest = NoteByID(DestID).SortOrder

			For Each n As clsNote In cNotes
				If n.SortOrder > NoteByID(DestID).SortOrder Then
					n.SortOrder += 1
				End If
			Next

			If NoteByID(SourceID).SortOrder < NoteByID(DestID).SortOrder Then
				NoteByID(SourceID).SortOrder = intDest + 1
			ElseIf NoteByID(SourceID).SortOrder > NoteByID(DestID).SortOrder Then
				NoteByID(SourceID).SortOrder = intDest
				NoteByID(DestID).SortOrder = intDest + 1
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>
	''' Same move for chapters, working on the two chapter objects fetched once at the start.
	''' </summary>
	Public Sub ChangeChapterSortOrder(ByVal SourceID As Int32, ByVal DestID As Int32)
		Dim intSrc As Int32
		Dim intDest As Int32

		Try
			Dim destCh As clsChapter = ChapterByID(DestID)
			Dim srcCh As clsChapter = ChapterByID(SourceID)

			intSrc = srcCh.SortOrder
			intDest = destCh.SortOrder

			For Each ch As clsChapter In cChapters
				If ch.SortOrder > intDest Then
					ch.SortOrder += 1
				End If
			Next

			If srcCh.SortOrder < intDest Then
				'Source is before Destination
				srcCh.SortOrder = intDest + 1
			ElseIf srcCh.SortOrder > destCh.SortOrder Then
				'source is after Destination
				srcCh.SortOrder = intDest
				destCh.SortOrder = intDest + 1
			Else
				srcCh.SortOrder = intDest
				destCh.SortOrder = intDest + 1
			End If

		Catch ex As Exception
			cLog.AddAction(ex, System.Reflection.MethodInfo.GetCurrentMethod)
		End Try

	End Sub

	''' <summary>
	''' Each Resort sub below delegates to the matching collection's Resort method.
	''' </summary>
	Public Sub ResortCharacters()

		Chars.Resort()
	End Sub

	Public Sub ResortLocations()
		Locations.Resort()

	End Sub

	Public Sub ResortItems()
		Items.Resort()
	End Sub

	Public Sub ResortNotes()
		Notes.Resort()
	End Sub

	Public Sub ResortChapters()
		Chapters.Resort()
	End Sub


#Region "Event Handlers"

	' Bubbled events
	Private Sub cChars_Saved(ByVal ID As Integer) Handles cChars.Saved
        ' Re-raises the characters collection's Saved event as SavedChar with the same ID, so
        ' listeners can subscribe to the project instead of each collection. The chapter, item and
        ' location handlers below do the same for their own collections.
        RaiseEvent SavedChar(ID)
    End Sub

	Private Sub cChapters_Saved(ByVal ID As Integer) Handles cChapters.Saved
        RaiseEvent SavedChapter(ID)
    End Sub

	Private Sub cItems_Saved(ByVal ID As Integer) Handles cItems.Saved
        RaiseEvent SavedItem(ID)

    End Sub

	Private Sub cLocations_Saved(ByVal ID As Integer) Handles cLocations.Saved
        RaiseEvent SavedLocation(ID)
    End Sub

#End Region

End Class
