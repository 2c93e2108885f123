Option Strict On

Imports System.Xml
Imports System.IO
Imports SJZip
Imports Lorbeto
Imports BelroZa
Imports BelroZa.XMLClasses
Imports SJVars
Imports yW2Lib
Imports yW3Lib
Imports yW4Lib


Partial Public Class clsProject

    'CLASS: clsProject
    'Description: Top-level class for YourWriter project

    ''XML Object

    ''Project IO class

    ''Token collection for multisave

    ''Timer for XML updating
    Private WithEvents SaveTimer As System.Windows.Forms.Timer

    ''When saving is delayed by a timer, this holds the save token for each element, so multiple saves are not done.

#Region "Public Events"
    ''' <summary>
    ''' Raised to report progress during loading and saving, so handlers should expect repeated
    ''' calls during one operation.
    ''' </summary>
    Public Event Progress As ProgressEventHandler

    'New Element events
    Public Event AddedNewScene As AddedNewSceneEventHandler
    Public Event AddedNewChar As AddedNewCharEventHandler
    Public Event AddedNewChapter As AddedNewChapterEventHandler
    Public Event AddedNewItem As AddedNewItemEventHandler
    Public Event AddedNewLocation As AddedNewLocationEventHandler

    'Removing Element Events Handled by specific element collection
    Public Event RemovedScene As RemovedSceneEventHandler
    Public Event RemovedChar As RemovedCharEventHandler
    Public Event RemovedChapter As RemovedChapterEventHandler
    Public Event RemovedItem As RemovedItemEventHandler
    Public Event RemovedLocation As RemovedLocationEventHandler

    Public Event HideSplash As HideSplashEventHandler 'Request to hide splash screen if required.

    Public Event SavedNote As SavedNoteEventHandler          'Request to save a note. Object will usually active form
    Public Event SavedScene As SavedSceneEventHandler          'Request to save a scene. Object will usually active form
    Public Event SavedChar As SavedCharEventHandler          'Request to save a Character. Object will usually active form
    Public Event SavedChapter As SavedChapterEventHandler          'Request to save Chapter Details. Object will usually active form
    Public Event SavedItem As SavedItemEventHandler
    Public Event SavedLocation As SavedLocationEventHandler

#End Region

#Region "Element Level Events"

#End Region

    'Properties
#Region "Properties"

    ''Backing field for XMLFilename

    'XML File Version of project when last saved
    Private Const SystemXMLFileVersion As Integer = 4   'Current XML file version
    ''' <summary>
    ''' Per-project value, kept apart from the constant SystemXMLFileVersion (4), so a project's
    ''' stored version can differ from the current format.
    ''' </summary>
    Private mvarXMLFileVersion As Integer

    Private mvarV6 As Boolean

    ' DATABASE ENTRIES

    ''Temp Latex settings details

    'Target date details
    Private mvarWordTargetStartDate As Date

    ''' <summary>
    ''' Date fields default to Date.MinValue until assigned, so an unset target range runs from year
    ''' 1 rather than being empty.
    ''' </summary>
    Private mvarWordTargetEndDate As Date

    ''' <summary>
    ''' Defaults to 0 until assigned.
    ''' </summary>
    Private mvarWordTarget As Integer

    'LaTeX Quotes 0=American Style; 1=British Style
    Private mvarLatexSingleQuotes As Boolean

    'Latex suppress chapter titles
    Private mvarLatexSuppressChapterTitles As Boolean

    ''Latex scene divider style
    Private mvarLatexSceneDividerStyle As Integer

    ''Html scene dividers
    Private mvarHtmlSceneDivider As String

    'HTML details
    Private mvarHTMLEncoding As String

    Private mvarHTMLUnicode As Boolean

    ''Book and part chapter switches
    'PROJECT book switches
    Private mvarEndFrontMatterChID As Integer

    Private mvarEndMiddleChID As Integer

    Private mvarEndBeginningChID As Integer

    'Word Count starting point
    Private mvarWordCountStart As Integer

    ' PROJECT DEADLINES

    ''Titles

    ' PROJECT COLLABORATION
    ' Project Collaboration Password (Always Encoded)
    ' Collaboration Required?
    Private mvarUsePassword As Boolean
    'FALSE = SINGLE USER (DEFAULT) TRUE = COLLABORATION
    Private mvarCollab As Boolean
    ' Collaboration Folder
    ' MRU Scene ID
    Private mvarLastViewedScID As Integer

    Private mvarLastFullBackup As Date          ' System Format Last Full Backup date of export

    ' Most Recently Viewed Scenes Local Specifc Date and Time
    Private mvarMRUSpecificDate As Date
    Private mvarMRUSpecificTime As Date

    ''Word log for scenes and other elements

#End Region

    ''' <summary>
    ''' Booleans default to False, so a new instance reports neither saving nor loading until these
    ''' are set.
    ''' </summary>
    Private mvarSaving As Boolean

    Private mvarLoading As Boolean

End Class
