Imports BelroZa.XMLClasses
Imports SJVars.clsShared

''' <summary>
''' Collection of scenes for one project, built on the shared generic base class.
''' </summary>
Public Class clsYW4Scenes
    Inherits clsGenericYW4Base(Of clsYW4Scene)
    Private cHtml = New clsXml

    '------------------------------------------------------------
    ' Name: SceneByIndex
    ' Purpose: Gets a scene by its index
    ' Inputs: Index
    ' Returns: Scene
    ' Modification history:
    '      03 09 2010 - Creation
    '------------------------------------------------------------
    Public Function SceneByIndex(ByVal Index As Integer) As clsYW4Scene
        Return ByIndex(Index)
    End Function

    '------------------------------------------------------------
    ' Name: SceneByID 
    ' Purpose: Gets a scene by its LOGID
    ' Inputs: ID
    ' Returns: Scene
    ' Modification history:
    '      03 09 2010 - Creation
    '------------------------------------------------------------
    Public Function SceneByID(ByVal ID As Integer) As clsYW4Scene
        ' Looks up through the default indexer by ID, not by position as SceneByIndex does.
        Return Me(ID)
    End Function

    '------------------------------------------------------------
    ' Name: AddScene
    ' Purpose: Adds a scene to the Project
    ' Inputs: Scene
    ' Modification history:
    '      09 09 2010 - Creation
    '------------------------------------------------------------
    Public Function AddScene(ByRef Scene As clsYW4Scene) As Boolean
        If Added(Scene) Then
            ' The flag is set only after the base class has accepted the scene.
            Scene.AddedToProject = True
            Return True
        Else
            Return False
        End If
    End Function

    '------------------------------------------------------------
    ' Name: ImportYW4 
    ' Purpose: Loads data from XML
    ' Inputs: Projectpath (so that we can import the RTF)
    '         Data
    '         RTFIncluded when calling from inside yWriter
    ' Modification history:
    '     14 10 2010 - Creation
    '------------------------------------------------------------
    Public Function ImportYW4(ByVal Projectpath As String,
                              ByVal XMLData As String,
                              ByVal RTFIncluded As Boolean) As Boolean
        ' Any runtime error goes to the handler, which logs it and returns False. Scenes added
        ' before the error stay in the collection.
        On Error GoTo ImportYW4Err
        Dim Scenes() As String = {vbNullString, vbNullString}
        Dim ThisScene As clsYW4Scene

        'Have to reset for loading because we're not re-instantiating the class when it's not first-time load
        ImportYW4 = True
        Clear()

        'First extract just the scenes
        cHtml.ExtractXMLArray(XMLData, "<SCENES>", "</SCENES>", "</SCENE>", Scenes)
        'Enumerate the scenes
        For idx As Integer = 0 To UBound(Scenes)
            ' The match ignores case, so "<SCENE>" also counts. Pieces without the tag are
            ' skipped, not reported.
            If InStr(1, Scenes(idx), "<Scene>", CompareMethod.Text) > 0 Then 'Weed out one from the end of file
                'Create a new Scene
                ThisScene = New clsYW4Scene
                'Import it
                ThisScene.ImportYW4(Scenes(idx))
                'If we're not already read from yWriter, we must read the RTF now
                If Not RTFIncluded Then
                    ' One unreadable RTF file stops the whole import. Scenes already added are
                    ' kept.
                    If Not ThisScene.ImportV4RTF(Projectpath) Then
                        cLog.AddAction("Unable to load RTF file " & ThisScene.RTFFilename)
                        Return False
                    End If
                End If
                'Add it
                If Not AddScene(ThisScene) Then
                    cLog.AddAction("Unable to add scene " & ThisScene.Title & " to project.")
                    Return False
                End If
            End If
        Next idx

        'Cleanup
        Erase Scenes
        ' Without this the success path would fall into the handler and return False.
        Exit Function
ImportYW4Err:
        ImportYW4 = False
        cLog.AddAction(Err, System.Reflection.MethodInfo.GetCurrentMethod)
    End Function
End Class
