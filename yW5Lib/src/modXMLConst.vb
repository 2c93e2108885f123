''' <summary>
''' Declared without an access modifier, so the module is Friend and its constants are visible only
''' inside this library. Visual Basic names ignore case, so spellings such as XMLOpenVarSetTag
''' elsewhere resolve to the constants here.
''' </summary>
Module modXMLConst

    Public Const XMLOpenYW5Tag As String = "<YWRITER5>"                  'Project Tag
    Public Const XMLCloseYW5Tag As String = "</YWRITER5>"                 'Close Project Tag

    Public Const XMLOPENNOTETAG As String = "<PROJECTNOTE>"              'Note set tag
    Public Const XMLCLOSENOTETAG As String = "</PROJECTNOTE>"             'Closing note tag
    Public Const XMLOPENNOTESETTAG As String = "<PROJECTNOTES>"          'Opening project note tag
    Public Const XMLCLOSENOTESETTAG As String = "</PROJECTNOTES>"         'Closing project note tag

    ''' <summary>
    ''' clsVar writes these tags as literals, so the strings here and there must stay identical for
    ''' variables to load back.
    ''' </summary>
    Public Const XMLOPENVARTAG As String = "<PROJECTVAR>"                'Variable tag
    Public Const XMLCLOSEVARTAG As String = "</PROJECTVAR>"               'Closing variable tag
    Public Const XMLOPENVARSETTAG As String = "<PROJECTVARS>"            'Variable set tag
    Public Const XMLCLOSEVARSETTAG As String = "</PROJECTVARS>"           'Closing variable set tag

    Public Const XMLOPENEXPTAG As String = "<PROJECTEXP>"                'Expansion tag
    Public Const XMLCLOSEEXPTAG As String = "</PROJECTEXP>"               'Closing expansion tag
    Public Const XMLOPENEXPSETTAG As String = "<PROJECTEXPS>"            'Expansion set tag
    Public Const XMLCLOSEEXPSETTAG As String = "</PROJECTEXPS>"           'Closing expansion set tag

    Public Const XMLOPENBOOKTAG As String = "<PROJECTBOOK>"              'Book tag
    Public Const XMLCLOSEBOOKTAG As String = "</PROJECTBOOK>"             'Closing book tag
    Public Const XMLOPENBOOKSETTAG As String = "<PROJECTBOOKS>"          'Book set tag
    Public Const XMLCLOSEBOOKSETTAG As String = "</PROJECTBOOKS>"         'Closing book set tag

    Public Const XMLOPENPARTTAG As String = "<PROJECTPART>"              'Part tag
    Public Const XMLCLOSEPARTTAG As String = "</PROJECTPART>"             'Closing part tag
    Public Const XMLOPENPARTSETTAG As String = "<PROJECTPARTS>"          'Part set tag
    Public Const XMLCLOSEPARTSETTAG As String = "</PROJECTPARTS>"         'Closing part set tag

    ''' <summary>
    ''' clsWordLog writes "&lt;WC&gt;" as a literal while readers use this constant; both must stay
    ''' identical.
    ''' </summary>
    Public Const XMLOpenWCTag As String = "<WC>"                         'Word count log entry tag
    Public Const XMLCloseWCTag As String = "</WC>"                         'Word count log entry tag
    Public Const XMLOpenWCSetTag As String = "<WCLog>"                   'Word count log set tag
    Public Const XMLCloseWCSetTag As String = "</WCLog>"                   'Word count log set tag

    Public Const XMLOpenChaptersTag As String = "<CHAPTERS>"
    Public Const XMLCloseChaptersTag As String = "</CHAPTERS>"
    Public Const XMLOpenChapterTag As String = "<CHAPTER>"
    Public Const XMLCloseChapterTag As String = "</CHAPTER>"

    Public Const XMLOpenLocsTag As String = "<LOCATIONS>"
    Public Const XMLCloseLocsTag As String = "</LOCATIONS>"
    Public Const XMLOpenLocTag As String = "<LOCATION>"
    Public Const XMLCloseLocTag As String = "</LOCATION>"

    ''' <summary>
    ''' clsScenes writes the SCENES tags as literals, so these values must match them.
    ''' </summary>
    Public Const XMLOpenScenesTag As String = "<SCENES>"
    Public Const XMLCloseScenesTag As String = "</SCENES>"
    ''' <summary>
    ''' clsScenes looks for "&lt;Scene&gt;" with a case-insensitive compare, which matches this tag.
    ''' </summary>
    Public Const XMLOpenSceneTag As String = "<SCENE>"
    Public Const XMLCloseSceneTag As String = "</SCENE>"

    Public Const XMLOpenCharsTag As String = "<CHARACTERS>"
    Public Const XMLCloseCharsTag As String = "</CHARACTERS>"
    Public Const XMLOpenCharTag As String = "<CHARACTER>"
    Public Const XMLCloseCharTag As String = "</CHARACTER>"

    Public Const XMLOpenItemsTag As String = "<ITEMS>"
    Public Const XMLCloseItemsTag As String = "</ITEMS>"
    Public Const XMLOpenitemTag As String = "<ITEM>"
    Public Const XMLCloseitemTag As String = "</ITEM>"

End Module
