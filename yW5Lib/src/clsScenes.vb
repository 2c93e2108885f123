Option Explicit On
Option Strict On

Imports BelroZa.XMLClasses
Imports SJVars

''' <summary>
''' Holds the project's scenes and passes each member scene's Saved event on as its own Saved event,
''' so callers can listen here instead of on every scene.
''' </summary>
Public Class clsScenes
Inherits clsGenericBase(Of clsScene)
    Private cXml As New clsXml
    '*************************************************************************************
    '*                           Events - Events - Events
    '*************************************************************************************
    Public Event LoadingNum(ByVal Scenenum As Integer)
    Public Event SavingNum(ByVal Scenenum As Integer)
    Public Event Saved(ByVal ID As Integer)
    '*************************************************************************************
    '*                           Properties - Properties - Properties
    '*************************************************************************************
    Public Function SceneByIndex(ByVal Index As Integer) As clsScene
        '*************************************************************************************
        '* Description: Return scene object using its index in the collection
        '*
        '* Returns:     Required scene object or nothing
        '* Parameters:  Index - integer, index of scene
        '*
        '**1.0*********************************************************************************
        Return Me.ByIndex(Index)
    End Function
    Public Function SceneByID(ByVal ID As Integer) As clsScene
        '*************************************************************************************
        '* Description: Return scene object using its ID
        '*
        '* Returns:     Required scene object or nothing
        '* Parameters:  ID - integer, id of scene
        '*
        '**1.0*********************************************************************************
        Return MyBase.ByID(ID)
    End Function
    '*************************************************************************************
    '**                    Public Methods - Public Methods - Public Methods
    '*************************************************************************************
    Public Function AddScene(ByRef Scene As clsScene) As Boolean
        '*************************************************************************************
        '* Description: Add scene object of a new scene in memory to the collection
        '*
        '* Returns:     Boolean - True if the scene was added
        '* Parameters:  scene object
        '*
        '*
        '*
        '**1.0*********************************************************************************
        If Me.Added(Scene) Then
            ' The handler is attached only for scenes the collection accepted; a rejected scene is
            ' left without one, so its saves are not reported here.
            Scene.AddedToProject = True
            AddScene = True
            Call AddHandlers(Scene)
        Else
            Call RemoveHandlers(Scene)
            AddScene = False
        End If
    End Function
    ''' <summary>
    ''' Scenes come out in collection order, not in the order of colIDS, and always with RTF
    ''' embedded. Membership is tested with the ID's string form. If an exception occurs the result
    ''' is Nothing, not a partial string.
    ''' </summary>
    Public Function SelectedScenesAsXML(ByVal colIDS As clsCollection(Of Integer)) As String


        Dim sbP As New System.Text.StringBuilder
        Try

            sbP.AppendLine(vbTab & "<SCENES>")

            '=== Get back the required scenes as xml
            For Each Scene As clsScene In Me.colObjects
                If colIDS.Contains(CStr(Scene.ID)) Then
                    sbP.AppendLine(Scene.DataAsXML(True))
                End If
            Next
            sbP.AppendLine(vbTab & "</SCENES>")
            SelectedScenesAsXML = sbP.ToString

        Catch ex As Exception
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' Returns False if any scene fails; text already appended to SBP stays there, possibly without
    ''' the closing SCENES tag.
    ''' </summary>
    Public Function WriteXML(ByRef SBP As System.Text.StringBuilder, ByVal EmbedRTF As Boolean, ByVal V6File As Boolean) As Boolean
        Dim Scene As clsScene
        Dim iCount As Integer

        WriteXML = True
        Try
            SBP.AppendLine(vbTab & "<SCENES>")

            For Each Scene In Me.colObjects
                iCount += 1
                ' V6 is set before DataAsXML so each scene writes in the format of the file being
                ' saved.
                Scene.V6 = V6File                           'Denotes file is a .yw6 file (XML only for scene text if V6
                SBP.AppendLine(Scene.DataAsXML(EmbedRTF))
            Next
            SBP.AppendLine(vbTab & "</SCENES>")

        Catch ex As Exception
            WriteXML = False
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod)
        End Try
    End Function
    ''' <summary>
    ''' The handler is removed while the scene can still be found by ID; after RemoveByID, SceneByID
    ''' would no longer find it. An unknown ID is only logged.
    ''' </summary>
    Public Sub RemoveSceneByID(ByVal ID As Integer)

        If IDUsed(ID) Then
            RemoveHandlers(SceneByID(ID))
            Me.RemoveByID(ID)
        Else
            clsShared.cLog.AddAction("Tried to remove scene ID " & CStr(ID) & " but it's not in the project.", "", "")
        End If
    End Sub

    ''' <summary>
    ''' A V6 file carries scene text in the XML, so no separate RTF files are read. Neither V6 nor
    ''' V5 creation asks for save events.
    ''' </summary>
    Public Function CreateFromXMLV6(ByVal ProjectPath As String, ByVal XMLData As String) As Boolean
        Me.Clear()
        Return UpdateFromXML(ProjectPath, XMLData, False, False, True)
    End Function
    ''' <summary>
    ''' RTFIncluded is False here, so each scene's text is loaded from its own file under the
    ''' project path.
    ''' </summary>
    Public Function CreateFromXMLV5(ByVal ProjectPath As String, ByVal XMLData As String) As Boolean
        Me.Clear()
        Return UpdateFromXML(ProjectPath, XMLData, False, False, False)
    End Function
    Public Function CreateFromXML(ByVal Projectpath As String, ByVal XMLData As String, ByVal RTFIncluded As Boolean, ByVal TriggerSaveEvent As Boolean, ByVal V6File As Boolean) As Boolean
        '*************************************************************************************
        '* Description: Create scene objects from xml data
        '*
        '* Returns:     Boolean - True for success.
        '* Parameters:  Project path, XMLdata - the xml to extract scene objects from
        '*              RTF included - boolean, True if the rtf data has also been loaded during xml processing
        '*                             notd that rtf data is always included with a V6 file
        '*              TriggerSaveEVent - boolean, if set then data is each scene object is counted and the save event
        '*                                  it triggered. (this sets a dirty flag if we are loading a v5 file to conver to v6)
        '*                                  otherwise it leaves the dirty flag at whatever level it was before load call
        '**1.0*********************************************************************************
        Me.Clear()
        Return Me.UpdateFromXML(Projectpath, XMLData, RTFIncluded, TriggerSaveEvent, V6File)
    End Function
    Public Function UpdateFromXML(ByVal Projectpath As String, ByVal XMLData As String, ByVal RTFIncluded As Boolean, ByVal TriggerSaveEvent As Boolean, ByVal V6File As Boolean) As Boolean
        '*************************************************************************************
        '* Description: Update scene information from project xml.  Will update or create new
        '*              information in objects in memory, but will not delete anything
        '*
        '* Returns:     Boolean - True for success.
        '* Parameters:  Project path, XMLdata - the xml to extract scene objects from
        '*              RTF included - boolean, True if the rtf data has also been loaded during xml processing
        '*                             note that rtf data is always included with a V6 file
        '*              TriggerSaveEVent - boolean, if set then data is each scene object is counted and the save event
        '*                                  it triggered. (this sets a dirty flag if we are loading a v5 file to conver to v6)
        '*                                  otherwise it leaves the dirty flag at whatever level it was before load call
        '**1.0*********************************************************************************
        Dim Scene As clsScene
        Dim arrScenes(1) As String
        Dim iCount As Integer

        ' Any failure below sets this to False, and a single failed scene ends the whole load.
        UpdateFromXML = True                                        'Asume success
        Try
            Call cXml.ExtractXMLArray(XMLData, modXMLConst.XMLOpenScenesTag, modXMLConst.XMLCloseScenesTag, modXMLConst.XMLCloseSceneTag, arrScenes)

            For iCount = 0 To arrScenes.Length - 1
                ' Only chunks containing a scene open tag are scenes; the text compare also
                ' matches "<SCENE>". LoadingNum reports the chunk position plus one, so the
                ' numbers can skip when chunks are passed over.
                If InStr(1, arrScenes(iCount), "<Scene>", CompareMethod.Text) > 0 Then
                    RaiseEvent LoadingNum(iCount + 1)
                    Scene = New clsScene
                    'Note: The Create From XML procedure sets the last added date to now
                    Call Scene.CreateFromXML(arrScenes(iCount))
                    ' Text is read from separate files only when the file is not V6 and the XML
                    ' does not already carry the RTF.
                    If V6File = False And RTFIncluded = False Then
                        'Scene rtf is stored in separate file needs loading (in v5 ywriter5 and v5 yw6 projects)
                        If Scene.LoadRTFV5(Projectpath) = False Then
                            clsShared.cLog.AddAction("Unable to load RTF file " & Scene.RTFFilename, "", "")
                            MsgBox("Unable to load RTF file " & Scene.RTFFilename)
                            UpdateFromXML = False
                            ' Scenes added before this one stay in the collection after this early
                            ' exit.
                            Exit Function
                        End If
                    End If
                    ' Adding first attaches the Saved handler, so the counting and save event
                    ' below run on a scene already in the project.
                    If Me.AddScene(Scene) = False Then
                        clsShared.cLog.AddAction("Unable to add scene " & Scene.Title & " to project.", "", "")
                        MsgBox("Unable to add scene " & Scene.Title & " to project.")
                        UpdateFromXML = False
                        Exit Function
                    Else
                        If TriggerSaveEvent = True Then
                            'Will update word counts and also word log based on last added date
                            'Will also trigger the save event which if loading a v5 will flag the project as dirty
                            'so a v6 will be written on close
                            Scene.DoCount()
                            Scene.TriggerSaveEvent()
                        End If
                    End If
                End If
            Next
            Erase arrScenes
        Catch ex As Exception
            UpdateFromXML = False
            clsShared.cLog.AddAction(ex, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function

    ''' <summary>
    ''' A failed scene does not stop the loop; every scene is tried and the result is False if any
    ''' one failed.
    ''' </summary>
    Public Function SaveScenesTextV5(ByVal ProjectPath As String) As Boolean
        Dim Scene As clsScene
        '*************************************************************************************
        '* Description: Save scene objects to a V5 project file
        '*
        '* Returns:     Boolean - True for success.
        '* Parameters:  projectPath -A string, path to project
        '*
        '**1.0*********************************************************************************
        SaveScenesTextV5 = True
        Try
            For Each Scene In Me.colObjects
                If Scene.SaveRTFV5(ProjectPath) = False Then
                    clsShared.cLog.AddAction("Could not save scene file " & Scene.RTFFilename, Reflection.MethodBase.GetCurrentMethod())
                    SaveScenesTextV5 = False
                End If
            Next
        Catch ex As Exception
            SaveScenesTextV5 = False
            clsShared.cLog.AddAction(Err, Reflection.MethodBase.GetCurrentMethod())
        End Try
    End Function
    '*************************************************************************************
    '*                       Private Sub Section
    '*************************************************************************************
    Private Sub Scene_Saved(ByVal ID As Integer)
        'Raise event to main program
        Try   'Scene saved doesn't raise a save event in main program as yet so disable events here in case of errors
            ' Exceptions thrown by handlers of Saved are swallowed here and never reach the scene
            ' that raised the event.
            RaiseEvent Saved(ID)
        Catch
        End Try
    End Sub
    Private Sub RemoveHandlers(ByRef Scene As clsScene)
        Try
            RemoveHandler Scene.Saved, AddressOf Scene_Saved
        Catch
        End Try
    End Sub
    Private Sub AddHandlers(ByRef Scene As clsScene)
        Try
            AddHandler Scene.Saved, AddressOf Scene_Saved
        Catch
        End Try
    End Sub
End Class
