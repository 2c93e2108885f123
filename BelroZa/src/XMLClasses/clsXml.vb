Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Namespace XMLClasses
''' <summary>
''' Builds and reads tagged text by plain string search rather than an XML parser. Tag matching is
''' case-insensitive and the first occurrence wins. Attributes are matched only if they are part of
''' the tag text passed in.
''' </summary>
Public Class clsXml

    ''' <summary>
    ''' Standard Header for NeoLoad presentation
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Gets a string pre-configured for a full XML NeoLoad upload header </remarks>
    Public ReadOnly Property XMLHeaderV6() As String
        Get

            Return "<?xml version=""1.0"" encoding=""utf-8""?>"
        End Get
    End Property

    ' **********************************************************
    '             DATA FROM XML DOCUMENT
    ' **********************************************************
    ''' <summary>
    ''' Extract a string from XML data
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="TagText">The tag to look for.  The value returned will be between the two tags thus <tagText></tagText></param>
    ''' <returns>String from XML</returns>
    ''' <remarks></remarks>
    Public Function Extract(strData As String, TagText As String) As String
        ' The tag name is wrapped as <TagText> and </TagText>. No decoding is applied, unlike
        ' ExtractString.
        Extract = ExtractFromTags(strData, CreateOpenTag(TagText), CreateCloseTag(TagText), False)
    End Function

    ''' <summary>
    ''' Extract a string from XML data
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="StartTag">The tag to look for.  Usually an Opening tag but this depends on your own index</param>
    ''' <param name="EndTag">The tag to look for.  Usually an Closing tag but this depends on your own index</param>
    ''' <returns>String from XML</returns>
    ''' <remarks></remarks>
    Public Function Extract(strData As String, StartTag As String, EndTag As String) As String
        Extract = ExtractFromTags(strData, StartTag, EndTag, False)
    End Function

    ''' <summary>
    ''' Extract a string from XML data between the two given tags
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <param name="StartTag"></param>
    ''' <param name="EndTag"></param>
    ''' <returns></returns>
    Public Function ExtractBetweenTags(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        ExtractBetweenTags = ExtractFromTags(strData, StartTag, EndTag, False)
    End Function
    ''' <summary>
    ''' Creates a Close tag form the open tag by exchanging the < to </
    ''' </summary>
    ''' <param name="OpenTag">A Valid Open tag, i.e.
    ''' <param></param></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function ConvertToCloseTag(ByVal OpenTag As String) As String
        ' Every "<" is replaced, so pass a single tag: "<param>" becomes "</param>".
        ConvertToCloseTag = OpenTag.Replace("<", "</")
    End Function
    ''' <summary>
    ''' Extract a string from XML data but include tags
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="StartTag">The tag to look for.  Usually an Opening tag but this depends on your own index</param>
    ''' <param name="EndTag">The tag to look for.  Usually an Closing tag but this depends on your own index</param>
    ''' <returns>String from XML</returns>
    ''' <remarks></remarks>
    Public Function ExtractWithTags(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        ExtractWithTags = ExtractFromTags(strData, StartTag, EndTag, True)
    End Function

    ''' <summary>
    ''' Extract a string from XML data, given an opening and closing tag
    ''' </summary>
    ''' <param name="strData">The String to search</param>
    ''' <param name="StartTag">Usually an Opening tag</param>
    ''' <param name="EndTag">Usually an Closing tag</param>
    ''' <param name="KeepTags">Boolean - if true, tags are kept in the output.  
    ''' If false, only the internal content is sent.</param>
    ''' <returns>String</returns>
    ''' <remarks>Main String data extraction method.  Use on any XML, HTML, TextFile.  
    ''' All other string extraction classes lead to this function</remarks>
    Public Function ExtractFromTags(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String, KeepTags As Boolean) As String
        Dim nStartPos As Integer, nEndPos As Integer
        Dim strTemp As String
        ' StartTag must not be Nothing, because its length is read before any search. Positions
        ' below are 1-based as InStr returns them, while Substring takes 0-based indexes, hence
        ' the -1 adjustments.
        Dim nLen As Integer = StartTag.Length
        Dim strReturn As String = ""

        '...Find the start tag.  
        nStartPos = Instr(1, strData, StartTag, CompareMethod.Text)
        ' CompareMethod.Text makes the search case-insensitive, so "<Name>" also matches "<name>".
        ' A missing start tag, or Nothing data, gives an empty string rather than Nothing.
        If nStartPos = 0 Then
            Return strReturn
        End If
        ' nStartPos now points at the first content character. Example: with data "<a>xy</a>" and
        ' start tag "<a>", InStr gives 1, so nStartPos = 1 + 3 = 4, and the end tag is then found
        ' at 6.
        nStartPos = nStartPos + nLen
        nEndPos = Instr(nStartPos, strData, EndTag, CompareMethod.Text)

        'When the tests return before this, we know that the requested part exists. 
        If nEndPos = 0 Then
            ' With no end tag, everything from the start tag to the end of the data is taken, with
            ' the start tag included.
            strTemp = strData.Substring(nStartPos - nLen - 1)
        Else
            If KeepTags Then
                ' Keeps both tags. In the example the start is 0 and the length is (6 - (4 - 3)) +
                ' 4 = 9, which returns the whole "<a>xy</a>".
                strTemp = strData.Substring(nStartPos - nLen - 1, (nEndPos - (nStartPos - nLen)) + EndTag.Length)
            Else
                ' Content only. In the example this is Substring(4 - 1, 6 - 4), which returns
                ' "xy".
                strTemp = strData.Substring(nStartPos - 1, nEndPos - nStartPos)
            End If
        End If


        If KeepTags = False Then
            ' String.Replace is case-sensitive, unlike the search above. It removes every copy of
            ' the tags inside the content, including nested tags of the same name. When there is
            ' no end tag, this is the step that strips the leading start tag.
            strTemp = strTemp.Replace(StartTag, "")
            strTemp = strTemp.Replace(EndTag, "")
        End If

        If strTemp IsNot Nothing Then

            strReturn = strTemp
        Else
            strReturn = ""
        End If

        Return strReturn
    End Function

    Public Sub RemoveChar(ByRef StringtoStrip As String, Character As String)
        If Character <> "" Then
            StringtoStrip = Replace(StringtoStrip, Character, "", 1, -1, CompareMethod.Text)
        End If
    End Sub


    ' **********************************************************
    '             DATA TO XML DOCUMENT
    ' **********************************************************
    ''' <summary>
    ''' Create an XML compatible string ( &&, <<, >> , “ => & amp ;,  & lt ;,  &gt ;, &quot; +)
    ''' </summary>
    ''' <param name="sText">A String that requires encoding for XML</param>
    ''' <param name="TagText">The Tag text that should enclose the data</param>
    ''' <returns>Enclosed String </returns>
    ''' <remarks>Used for sending General text data, any CDCATA resistant string to the XML device</remarks>
    Public Function EncloseString(sText As String, TagText As String) As String
        EncloseString = EncloseString(sText, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Create an XML compatible string ( &&, <<, >> , “ => & amp ;,  & lt ;,  &gt ;, &quot; +)
    ''' </summary>
    ''' <param name="sText">A String that requires encoding for XML</param>
    ''' <param name="StartTag">A String possibly with attributes to start the node</param>
    ''' <param name="EndTag">A String with closing tag</param>
    ''' <returns>Enclosed String</returns>
    ''' <remarks>More flexible version of the first</remarks>
    Public Function EncloseString(ByVal sText As String, ByVal StartTag As String, ByVal EndTag As String) As String
        ' HtmlEncode is applied to the text only, never to the tags, so the tags may carry
        ' attributes.
        EncloseString = StartTag & HtmlEncode(sText) & EndTag
    End Function

    ''' <summary>
    ''' Enclose a string in a tag for XML Data
    ''' </summary>
    ''' <param name="strRTF">The String that is RTF - does not need to be Html Encoded.</param>
    ''' <param name="StartTag">String with Open Tag Text</param>
    ''' <param name="EndTag">String with Clase Tag Text</param>
    ''' <returns>Encoded string</returns>
    ''' <remarks>Used only for speccial cases, such as sending RTF in XML.  The RTF Data must be html encoded before being 
    ''' put into this funtion</remarks>
    Public Function EncloseRTF(ByVal strRTF As String, ByVal StartTag As String, ByVal EndTag As String) As String
        ' No encoding is applied here, so the text goes in exactly as given.
        EncloseRTF = StartTag & strRTF & EndTag
    End Function

    ''' <summary>
    ''' Enclose DateTime in XML data as String
    ''' </summary>
    ''' <param name="dDate">The Date Variable</param>
    ''' <param name="TagText">The name of the tag</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function EncloseDate(ByVal dDate As DateTime, ByVal TagText As String) As String
        EncloseDate = EncloseDate(dDate, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    '''  Enclose DateTime in XML data as String
    ''' </summary>
    ''' <param name="dDate">The Date Variable</param>
    ''' <param name="StartTag">String with Open tag Text</param>
    ''' <param name="EndTag">String with Class tag Text</param>
    ''' <returns>String</returns>
    ''' <remarks>More flexible version. Client can feed the Start and End tags</remarks>
    Public Function EncloseDate(ByVal dDate As DateTime, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim strTemp As String
        ' The format comes from DateToString. ExtractDate reads it back with DateTime.TryParse, so
        ' the two must stay compatible.
        strTemp = DateToString(dDate)
        EncloseDate = StartTag & strTemp & EndTag
    End Function

    ''' <summary>
    '''  Enclose DateTime (without time) in XML data as String
    ''' </summary>
    ''' <param name="dDate">The Date Variable</param>
    ''' <param name="StartTag">String with Open tag Text</param>
    ''' <param name="EndTag">String with Class tag Text</param>
    ''' <returns>String</returns>
    ''' <remarks>More flexible version. Client can feed the Start and End tags</remarks>
    Public Function EncloseDateWithoutTime(ByVal dDate As DateTime, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim strTemp As String
        strTemp = DateToStringNoTime(dDate)
        EncloseDateWithoutTime = StartTag & strTemp & EndTag
    End Function

    ''' <summary>
    '''  Enclose the time of a DateTime in XML data as String
    ''' </summary>
    ''' <param name="dDate">The Date Variable</param>
    ''' <param name="StartTag">String with Open tag Text</param>
    ''' <param name="EndTag">String with Class tag Text</param>
    ''' <returns>String</returns>
    ''' <remarks>More flexible version. Client can feed the Start and End tags</remarks>
    Public Function EncloseTime(ByVal dDate As DateTime, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim strTemp As String
        strTemp = TimeToString(dDate)
        EncloseTime = StartTag & strTemp & EndTag
    End Function

    Public Function EncloseDateWithSeconds(ByVal dDate As DateTime, ByVal StartTag As String, ByVal EndTag As String) As String
        Dim strTemp As String
        strTemp = DateToStringWithTime(dDate)
        EncloseDateWithSeconds = StartTag & strTemp & EndTag
    End Function


    ''' <summary>
    ''' Enclose Boolean in XML data as String
    ''' </summary>
    ''' <param name="bBool">The boolean value to be output to XML</param>
    ''' <param name="TagText">The name of the tag in String form</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function EncloseBool(ByVal bBool As Boolean, ByVal TagText As String) As String
        EncloseBool = EncloseBool(bBool, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Enclose Boolean in XML
    ''' </summary>
    ''' <param name="bBool">Boolean</param>
    ''' <param name="StartTag">The start </param>
    ''' <param name="EndTag">The end tag</param>
    ''' <returns>String</returns>
    ''' <remarks>Stores -1 for true, 0 for False</remarks>
    Public Function EncloseBool(ByVal bBool As Boolean, ByVal StartTag As String, ByVal EndTag As String) As String
        ' Written as -1 for True and 0 for False. ExtractBool reads these back through CBool,
        ' where any non-zero number is True.
        If bBool = True Then
            EncloseBool = StartTag & "-1" & EndTag
        Else
            EncloseBool = StartTag & "0" & EndTag
        End If
    End Function

    ''' <summary>
    ''' Enclose a string in a CDATA label.  This has ]]> and <![CDATA[
    ''' explicitly coded to account for this tag confusing the XML Deserialiser interpreter
    ''' </summary>
    ''' <param name="StringToEncode">The String to Encode</param>
    ''' <param name="TagText">The tag text in String form</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function EncloseCData(ByVal StringToEncode As String, ByVal TagText As String) As String
        EncloseCData = EncloseCData(StringToEncode, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Enclose a string in a CDATA label.  This has ]]> and <![CDATA[
    ''' explicitly coded to account for this tag confusing the XML Deserialiser interpreter
    ''' </summary>
    ''' <param name="StringToEncode">The String</param>
    ''' <param name="StartTag">The string for the Start tag.</param>
    ''' <param name="EndTag">The string for the the End Tag</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function EncloseCData(ByVal StringToEncode As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Try
            ' Nothing input produces an empty CDATA section.
            If StringToEncode Is Nothing Then
                StringToEncode = ""
            End If

            ' CDATA markers inside the text are altered so they cannot open or close the section
            ' early. ExtractCData does not reverse this change, so such text comes back altered.
            If StringToEncode.Contains("<![CDATA[") Then
                StringToEncode = StringToEncode.Replace("<![CDATA[", "<!(CDATA(")
            End If

            If StringToEncode.Contains("]]>") Then
                StringToEncode = StringToEncode.Replace("]]>", "))>")
            End If

            EncloseCData = StartTag & "<![CDATA[" & StringToEncode & "]]>" & EndTag

        Catch ex As Exception
            ' On failure the text is returned without tags or a CDATA wrapper.
            EncloseCData = StringToEncode
        End Try
    End Function

    ''' <summary>
    ''' Creates an opening XML tag, ie < Label >
    ''' </summary>
    ''' <param name="TagText">String</param>
    ''' <returns>String</returns>
    ''' <remarks>Use for building longer XML tags.  Not often usedon its own</remarks>
    Function CreateOpenTag(ByVal TagText As String) As String
        CreateOpenTag = "<" & TagText & ">"
    End Function

    ''' <summary>
    ''' Creates a String of a closing xml tag
    ''' </summary>
    ''' <param name="TagText"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function CreateCloseTag(ByVal TagText As String) As String
        CreateCloseTag = "</" & TagText & ">"
    End Function

    ''' <summary>
    ''' Enclose Integer in XML data as String
    ''' </summary>
    ''' <param name="nNumber">The number in INteger format</param>
    ''' <param name="TagText">name of the tag to enclose in</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses short open and close tags </remarks>
    Public Function EncloseInt(ByVal nNumber As Integer, ByVal TagText As String) As String
        EncloseInt = EncloseInt(nNumber, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Enclose Integer in XML data as String between the two strings
    ''' </summary>
    ''' <param name="nNumber">The number in INteger format</param>
    ''' <param name="StartTag">Open Tag </param>
    ''' <param name="EndTag">Close Tag</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses longer open and close tags so that belnded String data can be enclosed</remarks>
    Public Function EncloseInt(ByVal nNumber As Integer, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseInt = StartTag & nNumber.ToString & EndTag
    End Function

    ''' <summary>
    ''' Enclose Long in XML data as String
    ''' </summary>
    ''' <param name="nNumber">The number in variable format</param>
    ''' <param name="TagText">name of the tag to enclose in</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses short open and close tags </remarks>
    Public Function EncloseLong(ByVal nNumber As Long, ByVal TagText As String) As String
        EncloseLong = EncloseLong(nNumber, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Enclose Long in XML data as String between the two passed tags
    ''' </summary>
    ''' <param name="nNumber">The number in variable format</param>
    ''' <param name="StartTag">Open Tag </param>
    ''' <param name="EndTag">Close Tag</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses longer open and close tags so that belnded String data can be enclosed</remarks>
    Public Function EncloseLong(ByVal nNumber As Long, ByVal StartTag As String, ByVal EndTag As String) As String
        EncloseLong = StartTag & nNumber.ToString & EndTag
    End Function

    ''' <summary>
    ''' Enclose Double in XML data as String
    ''' </summary>
    ''' <param name="nNumber">The number in Double format</param>
    ''' <param name="TagText">Tag text in simple String</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses short open and close tags </remarks>
    Public Function EncloseFloat(ByVal nNumber As Double, ByVal TagText As String) As String
        EncloseFloat = EncloseFloat(nNumber, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Enclose Double in XML data as String
    ''' </summary>
    ''' <param name="nNumber">The number in Double format</param>
    ''' <param name="StartTag">Open Tag </param>
    ''' <param name="EndTag">Close Tag</param>
    ''' <returns>String as an Open tag, data, close Tag</returns>
    ''' <remarks>Uses longer open and close tags so that belnded String data can be enclosed. Forces "."">"." DECIMAL Separator</remarks>
    Public Function EncloseFloat(ByVal nNumber As Double, ByVal StartTag As String, ByVal EndTag As String) As String
        ' Double.ToString follows the current culture, so the decimal separator can be a comma.
        EncloseFloat = StartTag & nNumber.ToString & EndTag

        ' When CommaThousandSeparator() reports True, commas are turned into dots, so "1234,5"
        ' becomes "1234.5". ExtractFloat reverses this before parsing.
        If CommaThousandSeparator() Then
            EncloseFloat = EncloseFloat.Replace(",", ".")
        End If
    End Function

    ''' <summary>
    ''' Add a Start and End tag to the string
    ''' </summary>
    ''' <param name="strData">String, date or value to be Enclosed</param>
    ''' <param name="TagText">Text of tag to go in open and close tag</param>
    ''' <returns>Single string with the added tags</returns>
    ''' <remarks>While (( condenses well), this has been kept to provide code clarity when tagging data with 
    ''' a tag other than the first</remarks>
    Public Function Enclose(ByVal strData As String, ByVal TagText As String) As String
        Enclose = Enclose(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Add a Start and End tag to the string
    ''' </summary>
    ''' <param name="strData">String, date or value to be Enclosed</param>
    ''' <param name="StartTag">Value to be placed at the beginning of the string</param>
    ''' <param name="EndTag">Value to be placed at the end of the string</param>
    ''' <returns>Single string with the added tags</returns>
    ''' <remarks>While (( condenses well), this has been kept to provide code clarity when tagging data with 
    ''' a tag other than the first</remarks>
    Public Function Enclose(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Enclose = StartTag & strData & EndTag
    End Function

    Public Function EncloseBase64(ByVal strData As String,
                                   ByVal StartTag As String,
                                   ByVal EndTag As String) As String
        EncloseBase64 = StartTag _
                        & EncodeMime64String(strData) _
                        & EndTag
    End Function
    Public Function EncloseBase64(ByVal strData As String, ByVal TagText As String) As String
        EncloseBase64 = CreateOpenTag(TagText) _
                        & EncodeMime64String(strData) _
                        & CreateCloseTag(TagText)
    End Function

    ' **********************************************************
    '             DATA FROM XML DOCUMENT
    ' **********************************************************
    ''' <summary>
    ''' Exctract an integer from an XML String
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="TagText">The tag at the start of the Integer Data - shorthand version</param>
    ''' <returns>Integer data</returns>
    ''' <remarks></remarks>
    Public Function ExtractInt(ByVal strData As String, ByVal TagText As String) As Integer
        ExtractInt = ExtractInt(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Exctract an integer from XML string between the two given tags
    ''' </summary>
    ''' <param name="strData">XML String</param>
    ''' <param name="StartTag">The tag at the start of the Integer Data - longer version</param>
    ''' <param name="EndTag"></param>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Public Function ExtractInt(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Integer
        Dim strTemp As String
        strTemp = ExtractFromTags(strData, StartTag, EndTag, False)
        Try
            ' Missing content gives 0. The string is converted implicitly, so non-numeric or
            ' out-of-range text throws, and the Catch also yields 0.
            If strTemp.Length = 0 Then
                ExtractInt = 0
            Else
                ExtractInt = strTemp
            End If
        Catch ex As Exception
            ExtractInt = 0
        End Try

    End Function

    ''' <summary>
    ''' Exctract an Long from XML string
    ''' </summary>
    ''' <param name="strData">XML data</param>
    ''' <param name="TagText">The tag at the start of the Long Data - shorthand version</param>
    ''' <returns>Long data</returns>
    ''' <remarks></remarks>
    Public Function ExtractLong(ByVal strData As String, ByVal TagText As String) As Long
        ExtractLong = ExtractLong(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Exctract a Long from XML string between the two given tags
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="StartTag">The tag at the start of the Long Data - longer version</param>
    ''' <param name="EndTag">The tag at the end of the the Long Data - longer version</param>
    ''' <returns>Long data</returns>
    ''' <remarks></remarks>
    Public Function ExtractLong(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Long
        Dim strTemp As String
        strTemp = ExtractFromTags(strData, StartTag, EndTag, False)
        ' Empty content gives 0. There is no Try here, so non-numeric or out-of-range text raises
        ' to the caller.
        If strTemp.Length = 0 Then
            ExtractLong = 0
        Else
            ExtractLong = strTemp
        End If

    End Function
    Public Function ExtractCData(ByVal strData As String, ByVal TagText As String) As String
        ExtractCData = ExtractCData(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    Public Function ExtractCData(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Try
            ' The CDATA markers must directly follow the start tag and directly precede the end
            ' tag, with no whitespace between them.
            ExtractCData = ExtractFromTags(strData, StartTag & "<![CDATA[", "]]>" & EndTag, False)
            If ExtractCData.Length = 0 Then
                ' This is the fallback for a tag written without CDATA: it logs a warning and
                ' returns the raw content, which is not HTML-decoded. If an empty CDATA section is
                ' present, the result stays empty.
                If strData.Contains(StartTag & "<![CDATA[") = False Then
                    If strData.Contains(StartTag) Then
                        Logging.cLog.AddAction("WARNING: Tag " & StartTag & ": expected CData content, but CDATA tag not found")
                        ExtractCData = ExtractFromTags(strData, StartTag, EndTag, False)
                    End If
                End If
            End If
        Catch ex As Exception
            ExtractCData = ""
        End Try
    End Function

    ''' <summary>
    ''' Extract Floating point data (double) single data value from XML using
    ''' the given tag as a shortened description of the outer tag of the XML
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="TagText">The name of the outer tag that is pre - and post - tagged with
    ''' < and the same with a / eg </tagNamehere></param>
    ''' <returns>Double data</returns>
    ''' <remarks></remarks>
    Public Function ExtractFloat(ByVal strData As String, ByVal TagText As String) As Double
        ExtractFloat = ExtractFloat(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract Floating point data (double) single data value from XML using
    ''' the given start and end tags
    ''' </summary>
    ''' <param name="strData"></param>
    ''' <param name="StartTag">The text that indicates the starting tag</param>
    ''' <param name="EndTag">The text that indicates the ending tag</param>
    ''' <returns>Double data</returns>
    ''' <remarks></remarks>
    Public Function ExtractFloat(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Double
        Try
            Dim strTemp As String = ExtractFromTags(strData, StartTag, EndTag, False)
            ' Missing or whitespace-only content reads as 0, as does content that fails to parse.
            If strTemp.Trim = "" Then
                Return 0
            End If
            ' Dots are turned back into commas so that CDbl, which follows the current culture,
            ' reads "1234.5" as 1234.5 where the comma is the decimal separator.
            If CommaThousandSeparator() Then
                strTemp = strTemp.Replace(".", ",")
                Return CDbl(strTemp)
            Else
                Return CDbl(strTemp)
            End If
        Catch ex As Exception
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Extract a Boolean value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="TagText">The Open tag text, not in Start or End Tag Format</param>
    ''' <returns>Boolean </returns>
    ''' <remarks></remarks>
    Public Function ExtractBool(ByVal strData As String, ByVal TagText As String) As Boolean
        ExtractBool = ExtractBool(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract a Boolean value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="StartTag">The Start tag in String format</param>
    ''' <param name="EndTag">The end tag in String format</param>
    ''' <returns>Boolean </returns>
    ''' <remarks>This expects the data to be 0 for false or -1 for True, consistent with SQL in 2013 as Bit datatype</remarks>
    Public Function ExtractBool(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Boolean
        Dim myBool As Boolean = False
        Try
            Dim Data As String = ExtractBetweenTags(strData, StartTag, EndTag)
            If Data.Length > 0 Then                ' So if it's in the script, but the value is blank, it gets a false..
                ' CBool accepts numeric text and "True" or "False". Anything else throws, and the
                ' swallowed error leaves the default False.
                ExtractBool = CBool(Data)
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Extract a Boolean value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="TagText">The Open tag text, not in Start or End Tag Format</param>
    ''' <returns>Boolean </returns>
    ''' <remarks></remarks>
    Public Function ExtractBoolean(ByVal strData As String, ByVal TagText As String) As Boolean
        ExtractBoolean = ExtractBool(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract a Boolean value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="StartTag">The Start tag in String format</param>
    ''' <param name="EndTag">The end tag in String format</param>
    ''' <returns>Boolean </returns>
    ''' <remarks>This expects the data to be 0 for false or -1 for True, consistent with SQL in 2013 as Bit datatype</remarks>
    Public Function ExtractBoolean(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As Boolean

        ExtractBoolean = ExtractBool(strData, StartTag, EndTag)
    End Function
    ''' <summary>
    ''' Extract time interval from XML string
    ''' </summary>
    ''' <param name="strData">XML data</param>
    ''' <param name="TagText">The tag text, without < or </ on closing tag</param>
    ''' <returns>Timespan</returns>
    ''' <remarks></remarks>
    Public Function ExtractTimeSpan(strData As String, TagText As String) As TimeSpan
        ExtractTimeSpan = ExtractTimeSpan(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract time interval from XML string
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="StartTag">String containing open tag</param>
    ''' <param name="EndTag">String containing closing tag</param>
    ''' <returns>Timespan</returns>
    ''' <remarks>TimeSpan</remarks>
    Public Function ExtractTimeSpan(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As TimeSpan
        Try
            ' The content is a tick count in 100-nanosecond units, converted implicitly to Long.
            ' Empty or non-numeric content throws, and the swallowed error leaves TimeSpan.Zero.
            Dim Ticks As Long = ExtractBetweenTags(strData, StartTag, EndTag)
            ExtractTimeSpan = New TimeSpan(Ticks)
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Extract a Date value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="TagText">The Open tag text, not in Start or End Tag Format</param>
    ''' <returns>Date format value</returns>
    ''' <remarks></remarks>
    Public Function ExtractDate(ByVal strData As String, ByVal TagText As String) As DateTime
        ExtractDate = ExtractDate(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract a Date value from XML 
    ''' </summary>
    ''' <param name="strData">XML Data</param>
    ''' <param name="StartTag">The Start tag in String format</param>
    ''' <param name="EndTag">The end tag in String format</param>
    ''' <returns>Date format value</returns>
    ''' <remarks>This expects the data to be in GMT isoFormat
    ''' </remarks>
    Public Function ExtractDate(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As DateTime
        Dim dt As DateTime
        ' DateTime(0) is DateTime.MinValue, which is returned when the content is missing or does
        ' not parse.
        Dim dFailedAttempt As New DateTime(0)
        Try
            ' TryParse follows the current culture, so the written date format must be one that
            ' this culture accepts.
            If DateTime.TryParse(ExtractBetweenTags(strData, StartTag, EndTag), dt) Then
                ExtractDate = CDate(dt)
            Else
                Return dFailedAttempt
            End If
        Catch ex As Exception
            Logging.cLog.AddAction(ex, GetCurrentMethod)
            Return dFailedAttempt
        End Try
    End Function

    ''' <summary>
    ''' Extract time (only) from XML string
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="TagText">Tag text without closing tags</param>
    ''' <returns>Date value </returns>
    ''' <remarks>Returns date (in local format) </remarks>
    Public Function ExtractTime(ByVal strData As String, ByVal TagText As String) As DateTime
        ExtractTime = ExtractTime(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function
    ''' <summary>
    ''' Extract time (only) from XML string
    ''' </summary>
    ''' <param name="strData">XML string</param>
    ''' <param name="StartTag">Tag text without closing tags</param>
    ''' <param name="EndTag">Tag text without Opening tags</param>
    ''' <returns>Date VALUE </returns>
    ''' <remarks>Returns date (in local format) </remarks>
    Public Function ExtractTime(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As DateTime
        Dim dt As DateTime
        Try
            ' The date part is dropped, so the result is 1 January of year 1 plus the parsed time
            ' of day. A parse failure falls through and returns DateTime.MinValue, the same value
            ' as a parsed midnight.
            If DateTime.TryParse(ExtractBetweenTags(strData, StartTag, EndTag), dt) Then
                Return New DateTime(dt.TimeOfDay.Ticks) ' <============== Yields time part from date
            End If
        Catch ex As Exception
            Return New DateTime(0) ' <=============== MAKES THE function FAIL AT YEAR 0000
        End Try
    End Function
    ''' <summary>
    ''' Extract a string from XML data
    ''' </summary>
    ''' <param name="strData">XML data</param>
    ''' <param name="TagText">Tag text in simple string</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Function ExtractString(ByVal strData As String, ByVal TagText As String) As String
        ExtractString = ExtractString(strData, CreateOpenTag(TagText), CreateCloseTag(TagText))
    End Function

    ''' <summary>
    ''' Extract a string from XML data
    ''' </summary>
    ''' <param name="strData">XML data</param>
    ''' <param name="StartTag">The Tag Text preceded and followed by < and > or </ and > respectively</param>
    ''' <param name="EndTag"></param>
    ''' <returns>HTML Decoded data</returns>
    ''' <remarks></remarks>
    Public Function ExtractString(ByVal strData As String, ByVal StartTag As String, ByVal EndTag As String) As String
        Try
            ' The content is decoded with HtmlDecode, the reverse of EncloseString. A missing tag
            ' returns an empty string.
            ExtractString = HtmlDecode(ExtractBetweenTags(strData, StartTag, EndTag))
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Decodes an XML-encdoded String.  This has to deal with the  
    ''' % and & reserved meta-characters &amp; , &lt; or &gt; and are reduced to & < and >
    ''' and % Strings starting with % are converted to character 
    ''' </summary>
    ''' <param name="StringToDecode"></param>
    ''' <returns></returns>
    ''' <remarks>USED TO BE DECODEXML - chnaged to HTML For other functions to be able to call
    ''' this directly withit being changed to html later</remarks>
    Public Function HtmlDecode(ByVal StringToDecode As String) As String
        Dim DecodedString As New System.Text.StringBuilder
        Dim Char1 As String = ""
        Dim decCode As String = ""
        Dim strChar As String = ""
        Dim nLen As Integer
        Dim Count As Integer

        ' In Visual Basic, comparing Nothing to "" is True, so Nothing input also returns an empty
        ' string.
        If StringToDecode = "" Then
            Return ""
        End If
        nLen = StringToDecode.Length
        Count = 0
        Do While Count < nLen
            Char1 = StringToDecode.Chars(Count)
            Select Case Char1
                Case "a" To "z", "A" To "Z", "0" To "9", ":", ".", ",", "?" ' Take no action, pass to the new string
                    DecodedString.Append(Char1)
                    Count += 1

                Case "%"
                    ' Expects the next 2 chars 
                    ' e.g. [space] is %32 in decimal, %20 in HTML code
                    ' Only takes the first 2 place numbers - legal HTML does not have two place numbers
                    If StringToDecode.Length > (Count + 2) Then
                        decCode = StringToDecode.Chars(Count + 1) & StringToDecode.Chars(Count + 2)
                        strChar = Convert.ToChar(CInt("&H" & decCode))
                        DecodedString.Append(strChar)
                        Count += 3
                    Else
                        ' Assumes that the name contains a % which could just be a random character.
                        DecodedString.Append(Char1)
                        Count += 1
                    End If

                Case "&"
                    ' Expects the next character as #
                    If StringToDecode.Length > Count + 1 Then
                        If StringToDecode.Chars(Count + 1) = "#" Then
                            Dim bDecoded As Boolean = False
                            Try
                                ' The code runs from after "&#" up to the next semicolon and is
                                ' read as hex, the way HtmlEncode writes it.
                                Dim nSemicolon As Integer = StringToDecode.IndexOf(";"c, Count + 1)
                                If nSemicolon > 0 Then
                                    decCode = StringToDecode.Substring(Count + 2, nSemicolon - Count - 2)
                                    strChar = Convert.ToChar(CInt("&H" & decCode))
                                    DecodedString.Append(strChar)
                                    ' Skips the "&", the "#", the digits and the ";". For "&#3b1;"
                                    ' that is 3 + 3 = 6 characters.
                                    Count = Count + Len(decCode) + 3
                                    bDecoded = True
                                End If
                            Catch ex As Exception

                            End Try
                            ' An entity with no semicolon, or one that does not parse, leaves the
                            ' & as plain text, and decoding carries on with the next character.
                            If Not bDecoded Then
                                DecodedString.Append(Char1)
                                Count += 1
                            End If
                        Else
                            DecodedString.Append(Char1)
                            Count += 1
                        End If
                    Else
                        DecodedString.Append(Char1)
                        Count += 1
                    End If

                Case Else   ' Assume a reserved from the original string
                    DecodedString.Append(Char1)
                    Count += 1
            End Select
        Loop

        Return DecodedString.ToString
    End Function

    ''' <summary>
    ''' Encodes the string to eliminate all reserved XML characters
    ''' % and & (+ and all unicode chars with meaning.  
    ''' </summary>
    ''' <param name="StringToEncode">An Encoded String</param>
    ''' <returns>XML Encodeded String</returns>
    ''' <remarks>USED TO BE ENCODEXML - renamed to try to standadise on
    ''' html as nearly all these strings get read by a registry</remarks>
    Public Function HtmlEncode(ByVal StringToEncode As String) As String
        ' Every character except ASCII letters, digits and : . , ? is escaped, including % and &
        ' themselves. The output therefore holds no < or >, and HtmlDecode can reverse it without
        ' ambiguity. Hex digits are written in lower case.
        Dim DecodedString As New System.Text.StringBuilder
        Dim Char1 As Char
        Dim Buffer As Integer
        Dim Char2 As String = ""
        ' Nothing is treated as an empty string.
        If StringToEncode Is Nothing Then
            Return ""
        End If

        Try

            For Count As Integer = 0 To StringToEncode.Length - 1
                Char1 = StringToEncode.Chars(Count)

                Select Case Char1
                    Case "a"c To "z"c, "A"c To "Z"c, "0"c To "9"c, ":"c, "."c, ","c, "?"c ' Take no action, pass to the new string
                        DecodedString.Append(Char1)

                    Case Else   ' Replace the characte from the original string
                        Buffer = Convert.ToInt32(Char1) ' Get the unicode value of the character
                        ' Codes below 16 get a leading zero, so the % form always has exactly the
                        ' two hex digits HtmlDecode reads. For example, tab (9) becomes "%09",
                        ' space (32) "%20" and é (233) "%e9".
                        If Buffer < 16 Then
                            Char2 = "%0" & Convert.ToString(Buffer, 16)
                        ElseIf Buffer < 256 Then
                            Char2 = "%" & Convert.ToString(Buffer, 16)
                        Else
                            ' Characters above 255 use the &#hex; form, so α (945, hex 3b1)
                            ' becomes "&#3b1;". Each Char is handled on its own, so a surrogate
                            ' pair yields two such entities.
                            Char2 = "&#" & Convert.ToString(Buffer, 16) & ";"
                        End If
                        DecodedString.Append(Char2)
                End Select
            Next
        Catch ex As Exception
        End Try
        Return DecodedString.ToString
    End Function


    Public Function ExtractBase64(ByVal strData As String,
                                   ByVal StartTag As String,
                                   ByVal EndTag As String) As String
        Try
            ExtractBase64 = DecodeMime64String(ExtractBetweenTags(strData, StartTag, EndTag))
        Catch ex As Exception
            ' If decoding throws, the raw tag content is returned instead.
            ExtractBase64 = ExtractBetweenTags(strData, StartTag, EndTag)
        End Try
    End Function
    Public Function ExtractBase64(ByVal strData As String, ByVal TagText As String) As String
        Dim StartTag As String = CreateOpenTag(TagText)
        Dim EndTag As String = CreateCloseTag(TagText)
        Try
            ExtractBase64 = DecodeMime64String(ExtractBetweenTags(strData, StartTag, EndTag))
        Catch ex As Exception

            ExtractBase64 = ExtractBetweenTags(strData, StartTag, EndTag)
        End Try
    End Function

    ''' <summary>
    ''' Extract a string array from XML string by getting the sting between the two repeating tags named for the array
    ''' </summary>
    ''' <param name="XMLData">THe XML value to search for the array</param>
    ''' <param name="XMLOpenTag">The name of the array't tag</param>
    ''' <param name="XMLCloseTag">The name of the array't tag</param>
    ''' <param name="ElementCloseTag">The name of the repeating element t closing tag</param>
    ''' <param name="DataArray">The array to be populated</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExtractXMLArray(ByVal XMLData As String, ByVal XMLOpenTag As String, ByVal XMLCloseTag As String, ByVal ElementCloseTag As String, ByRef DataArray() As String) As Boolean
        ExtractXMLArray = False
        Try
            XMLData = ExtractWithTags(XMLData, XMLOpenTag, XMLCloseTag)
            If XMLData = "" Then
                ' DataArray must already have at least one slot. A missing outer section writes an
                ' empty first element and returns False.
                DataArray(0) = ""
                Exit Function
            End If
            ExtractXMLArray = ExtractXMLArray(XMLData, ElementCloseTag, DataArray)
        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Extracts values in between a repeating element tag - use this when  the XML contains many elements of one
    ''' data type, in between sections that the class can extract, then become each value in an array.
    ''' </summary>
    ''' <param name="XMLData">The String to search and extract into an array.  The final sub part containing only the repeating elements should be passed</param>
    ''' <param name="ElementCloseTag">The closing tag of the repeating element.  The opening tag is assumed to be marked by the end of the previous element..</param>
    ''' <param name="DataArray">String() array that is externally declared and then initialised and ReDim with clsSJString.MySplit.  Is filled on exit.</param>
    ''' <returns>True or False, size of DataArray holds how many items found and extractec. ONly those between the given open and closing tag are processed to an array, if the closing tag is not found at the end, the last item is ignored</returns>
    ''' <remarks>The <ElementOpenTag> is expected only to exist once in the document and is not processed.
    ''' </remarks>
    Public Function ExtractXMLArray(ByVal XMLData As String, ByVal ElementCloseTag As String, ByRef DataArray() As String) As Boolean
        ExtractXMLArray = False
        Try
            ExtractXMLArray = MySplit(XMLData, ElementCloseTag, DataArray)
        Catch ex As Exception
            Logging.cLog.AddAction(ex.ToString, GetCurrentMethod)
        End Try
    End Function

    ''' <summary>
    ''' Splits on every case-insensitive match of Sep, and each element keeps its separator.
    ''' DataArray is replaced through ByRef and always gets one more slot than the number of
    ''' separators found.
    ''' </summary>
    Private Function MySplit(ByVal strData As String, Sep As String, ByRef DataArray() As String) As Boolean
        MySplit = False
        Try
            Dim colSeps As New ObjectModel.Collection(Of Integer)
            Dim nPos As Integer = 0
            Dim nSize As Integer
            Dim nStartPoint As Integer
            Dim nLenSepString As Integer = Sep.Length
            '....Becuase the Index funtion returns 0 if doesn't find any more, we really need to start 
            '....at the end of each instance of the search to extract all relevant instances
            Do
                ' Searching from one past the previous match finds every occurrence. The loop ends
                ' when InStr returns 0.
                nPos = Instr(nPos + 1, strData, Sep, CompareMethod.Text)
                If nPos > 0 Then
                    colSeps.Add(nPos)
                End If
            Loop While nPos <> 0
            ' A final end position is appended so the text after the last separator gets its own
            ' slot.
            colSeps.Add(strData.Length - 1)
            nSize = colSeps.Count
            If nSize = 0 Then
                DataArray = New String() {strData}
                MySplit = True
                Exit Function
            End If
            ReDim DataArray(nSize - 1) ' So the number of separation points 
            Dim nLastItem As Integer = nSize - 1
            Dim nStart As Integer = 0
            Dim nArrayCounter As Integer = 0
            For Each nPos In colSeps
                nSize = nPos - (nStart + 1) + nLenSepString
                If nArrayCounter < nLastItem Then
                    DataArray(nArrayCounter) = strData.Substring(nStart, nSize)
                ElseIf nStart < strData.Length Then
                    DataArray(nArrayCounter) = strData.Substring(nStart)
                End If
                nArrayCounter += 1
                nStart = nPos - 1 + nLenSepString
            Next
            MySplit = True
        Catch ex As Exception
            Logging.cLog.AddAction(ex, GetCurrentMethod)
        End Try

    End Function

    Public Function RemoveDoubleSpaces(ByVal StringToClean As String) As String
        Try

            ' Only runs of the space character collapse, so "a   b" becomes "a b" while tabs and
            ' line breaks stay. Nothing input makes Regex throw, and the Catch then returns
            ' Nothing.
            StringToClean = Regex.Replace(StringToClean, " +", " ")
        Catch ex As Exception

        End Try

        Return StringToClean
    End Function
    Public Function DecodeMime64String(ByVal Content As String) As String

        If Content.Length = 0 Then
            Return Content
        End If

        ' The input is preset as the result, so content that is not valid Base64 comes back
        ' unchanged rather than raising.
        DecodeMime64String = Content

        Try
            ' Line breaks are removed so that wrapped Base64 still decodes.
            Content = Content.Replace(vbCr, "")
            Content = Content.Replace(vbLf, "")
            If Content.Contains("?") = True Then
                Content = Content.Substring _
                (0, Content.IndexOf("?") - 1)
            End If
            Dim MyBytes() As Byte
            MyBytes = Convert.FromBase64String(New String(Content.ToCharArray))

            ' The bytes are read as UTF-8, matching EncodeMime64String.
            DecodeMime64String = Text.Encoding.UTF8.GetString(MyBytes, 0, MyBytes.Length)

        Catch ex As Exception
            ' cause we're inside a function call, we allow Decode to cascade upwards
            ' and another routine catch the error.
        End Try

    End Function

    Public Function EncodeMime64String(ByVal Content As String) As String
        Try
            EncodeMime64String = ""

            If Content.Length = 0 Then

                Exit Function
            End If

            Dim MyBytes() As Byte
            Dim nLen As Long = Content.Length
            ' The text is converted to UTF-8 bytes and then to Base64: "Hi" gives bytes 48 69,
            ' which become "SGk=". The output uses only A-Z, a-z, 0-9, +, / and =, so it needs no
            ' further escaping inside a tag.
            MyBytes = Text.Encoding.UTF8.GetBytes(Content)

            EncodeMime64String = Convert.ToBase64String(MyBytes)

        Catch ex As Exception

            Logging.cLog.AddAction(ex, GetCurrentMethod)

            ' On failure, for example with Nothing input, the error is logged and the input is
            ' returned as it was.
            Return Content

        End Try
    End Function

    ''' <summary>
    ''' A tag and the subordiante tags are in FAO.  This routine ignores all the child items.
    ''' The aim is to extract all items of the noted description.  Once extracted, PProct display
    ''' decides whether it wants to show them if there are resultant dupllicates - but if it includes
    ''' checks for different extensions.
    ''' </summary>
    ''' <param name="ProjContent"></param>
    ''' <param name="OpenTag"></param>
    ''' <param name="CloseTag"></param>
    ''' <param name="colResults"></param>
    ''' <remarks></remarks>
    Public Sub ExtractAllBetween(ProjContent As String,
                                 OpenTag As String,
                                 CloseTag As String,
                                 ByRef colResults As ObjectModel.Collection(Of String),
                                 UniqueOnly As Boolean)
        ' Results are appended to colResults, which must already exist and is never cleared here.
        ' Tag matching is case-insensitive, but the UniqueOnly check uses Collection.Contains,
        ' which compares case-sensitively.
        Try
            Dim nPos As Integer, nPos2 As Integer
            Dim strResult As String = ""
            Dim nLenCtl As Integer = OpenTag.Length
            nPos = Instr(ProjContent, OpenTag, CompareMethod.Text)
            While nPos > 0
                ' Converts the 1-based InStr hit into the 0-based index of the first content
                ' character. For "<b>x</b>" this gives 1 + 3 - 1 = 3.
                nPos += nLenCtl - 1
                nPos2 = Instr(nPos + 1, ProjContent, CloseTag, CompareMethod.Text)
                ' An open tag with no close tag after it ends the scan, and nothing is added for
                ' it.
                If nPos2 = 0 Then
                    Exit While
                End If
                ' nPos2 becomes the 0-based index of the close tag (5 - 1 = 4 in the example), so
                ' a Substring length of 4 - 3 = 1 yields "x".
                nPos2 -= 1
                strResult = ProjContent.Substring(nPos, nPos2 - nPos)
                If UniqueOnly = True Then
                    If colResults.Contains(strResult) = False Then
                        colResults.Add(strResult)
                    End If
                Else
                    colResults.Add(strResult)
                End If
                ' The next open tag is searched for from the current close tag onward.
                nPos = Instr(nPos2, ProjContent, OpenTag, CompareMethod.Text)
            End While
        Catch ex As Exception

        End Try
    End Sub

End Class
End Namespace
