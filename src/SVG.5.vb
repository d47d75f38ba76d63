' Splits SVG text content into separately positioned <text> elements and rebuilds tspan runs as
' standalone text elements, working on the shared document xDoc and the parsed tag list xTextTags.
' DivideTextNodes drives the splitting. For each parsed tag, CheckDivided decides whether it may
' be split, DivideTextNode appends one new <text> per piece produced by DivideTextNodeValue, and
' the original element is then removed by its id. The wDivideStrings flag selects which configured
' character set both CheckDivided and DivideTextNodeValue use, DivideTextNodeStrings or
' DelimiterCharacters, so the test and the split always agree. DividedTspanToAddText regroups
' tspans into one <text> per line, folding their offsets into the transform matrix; every new
' element goes to the end of the document root.
Imports System.IO
Imports System.Xml

Partial Public Class SVG

    ''' <summary>
    ''' Splits the trimmed input at every character of the selected delimiter set, keeping each
    ''' delimiter as a piece of its own and trimming the parts between them; blank pieces are
    ''' dropped at the end. Each pass over one delimiter character re-splits every piece from the
    ''' previous pass. With delimiters ",-" the input "A, B-C" becomes A , B - C with Count 5. Blank
    ''' input returns Count 0, and any runtime error also yields Count 0 with a single empty slot.
    ''' </summary>
    Private Function DivideTextNodeValue(wStr As String) As Paras
        Dim t() As String
        Dim tt() As String
        Dim ts() As String
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim n As Integer
        Dim o As Integer

        On Error GoTo DivideTextNodeError
        ' wParas keeps one empty slot when Count is 0, so Count, not the array length, gives the
        ' number of pieces.
        DivideTextNodeValue.Count = 0
        ReDim DivideTextNodeValue.wParas(DivideTextNodeValue.Count)

        If Len(Trim(wStr)) = 0 Then
            Return DivideTextNodeValue
        End If

        ' t holds the pieces of the current pass; it starts as the whole trimmed string.
        ReDim t(0)
        t(0) = Trim(wStr)

        If wDivideStrings = True Then
            l = HotLinkConfig.DivideTextNodeStrings.Length
            ' Mid is 1-based, so i runs from 1 to the length to take each delimiter character
            ' once.
            For i = 1 To l
                ' tt takes the previous pass's pieces and t restarts with one empty slot that the
                ' loop below fills.
                ReDim tt(UBound(t))
                tt = t
                ReDim t(0)
                m = UBound(tt)
                For j = 0 To m
                    ts = Split(tt(j), Mid(HotLinkConfig.DivideTextNodeStrings, i, 1))
                    n = UBound(ts)
                    For k = 0 To n
                        ' Each write fills the last slot and then grows the array, so t always
                        ' ends with one unused slot, which the final filter discards together with
                        ' blank pieces.
                        t(UBound(t)) = Trim(ts(k))
                        ReDim Preserve t(UBound(t) + 1)
                        ' The delimiter is stored between the parts it separated but not after the
                        ' last part, so delimiters survive as pieces of their own.
                        If k < UBound(ts) Then
                            t(UBound(t)) = Mid(HotLinkConfig.DivideTextNodeStrings, i, 1)
                            ReDim Preserve t(UBound(t) + 1)
                        End If
                    Next
                Next
            Next
        Else
            ' Same splitting as the branch above, driven by DelimiterCharacters instead.
            m = HotLinkConfig.DelimiterCharacters.Length
            For i = 1 To m
                ReDim tt(UBound(t))
                tt = t
                ReDim t(0)
                n = UBound(tt)
                For j = 0 To n
                    ts = Split(tt(j), Mid(HotLinkConfig.DelimiterCharacters, i, 1))
                    o = UBound(ts)
                    For k = 0 To o
                        t(UBound(t)) = Trim(ts(k))
                        ReDim Preserve t(UBound(t) + 1)
                        If k < UBound(ts) Then
                            t(UBound(t)) = Mid(HotLinkConfig.DelimiterCharacters, i, 1)
                            ReDim Preserve t(UBound(t) + 1)
                        End If
                    Next
                Next
            Next
        End If

        ' Only non-blank pieces are copied; ReDim Preserve to index Count makes wParas exactly
        ' Count long after each addition.
        For j = 0 To t.Length - 1
            If Len(Trim(t(j))) > 0 Then
                ReDim Preserve DivideTextNodeValue.wParas(DivideTextNodeValue.Count)
                DivideTextNodeValue.wParas(DivideTextNodeValue.Count) = t(j)
                DivideTextNodeValue.Count += 1
            End If
        Next

        Exit Function

DivideTextNodeError:
        ' On error the caller gets Count 0 rather than a partial list.
        If Err.Number > 0 Then
            DivideTextNodeValue.Count = 0
            ReDim DivideTextNodeValue.wParas(0)
            Err.Clear()
        End If

        Return DivideTextNodeValue

    End Function

    ''' <summary>
    ''' Returns True when the tag's text contains at least one character of the active delimiter
    ''' set, the same set DivideTextNodeValue splits on, unless some character has an Asc code below
    ''' 0 or above 256. Errors yield False.
    ''' </summary>
    Private Function CheckDivided(xSVGTextTag As SVGTextTag) As Boolean
        On Error GoTo CheckDividedError
        CheckDivided = False
        Dim i As Integer
        Dim j As Integer

        If wDivideStrings = True Then
            j = HotLinkConfig.DivideTextNodeStrings.Length
            For i = 1 To j
                If InStr(xSVGTextTag.NodeValue, Mid(HotLinkConfig.DivideTextNodeStrings, i, 1)) > 0 Then
                    CheckDivided = True
                    Exit For
                End If
            Next
        Else
            j = HotLinkConfig.DelimiterCharacters.Length
            For i = 1 To j
                If InStr(xSVGTextTag.NodeValue, Mid(HotLinkConfig.DelimiterCharacters, i, 1)) > 0 Then
                    CheckDivided = True
                    Exit For
                End If
            Next
        End If

        '2020.04.01
        If CheckDivided Then
            ' Checked only after a delimiter was found; any single character with an Asc value
            ' outside 0 to 256 vetoes the split for the whole text.
            For i = 1 To xSVGTextTag.NodeValue.Length
                If Asc(Mid(xSVGTextTag.NodeValue, i, 1)) < 0 Or Asc(Mid(xSVGTextTag.NodeValue, i, 1)) > 256 Then
                    'Japanese String
                    Return False        'If the string includes japanese, don't divide it into words
                End If
            Next
        End If

        Exit Function

CheckDividedError:
        If Err.Number > 0 Then
            CheckDivided = False
            Err.Clear()
        End If

        Return CheckDivided
    End Function

    ''' <summary>
    ''' Splits every eligible parsed text tag, marks the split ones Delete and Divided, logs their
    ''' texts, then removes the original &lt;text&gt; elements from xDoc. A tag counts as split only
    ''' when DivideTextNode returned 0; the -1 and -2 results leave the tag and its element
    ''' untouched.
    ''' </summary>
    Private Function DivideTextNodes() As Integer
        Dim i As Integer
        Dim r As Integer
        Dim dn As Integer
        ' dns starts with one slot because dn is 0 here; it is read only when dn is positive,
        ' after slot 0 was filled.
        Dim dns(dn) As String
        Dim dnList As XmlNodeList
        Dim ed As XmlElement
        Dim xNewElement As XmlElement
        Dim deleteEd As XmlElement
        Dim aTribute As XmlAttribute
        Dim w As String
        Dim j As Integer

        If xTextTags.Length > 0 Then
            For i = 0 To xTextTags.Length - 1
                If CheckDivided(xTextTags.TextTags(i)) Then
                    r = DivideTextNode(xTextTags.TextTags(i))
                    If r = 0 Then
                        xTextTags.TextTags(i).Delete = True
                        xTextTags.TextTags(i).Divided = True
                        ' Only texts longer than one trimmed character are listed in the log,
                        ' though shorter ones are still split and deleted.
                        If xTextTags.TextTags(i).NodeValue.Trim.Length > 1 Then
                            ReDim Preserve dns(dn)
                            dns(dn) = xTextTags.TextTags(i).NodeValue
                            dn += 1
                        End If
                    End If
                End If
            Next
        End If

        If dn > 0 Then
            ' One info header naming the file, then one indented line per split text.
            ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_ListOfDividedChar + My.Resources.AP_FileName + My.Resources.AP_C + FileName.FullName)
            For Each w In dns
                ErrMsgs.Add("        " + My.Resources.AP_Characters + My.Resources.AP_C + w)
            Next
        End If

        ' The list is fetched after the split, so it also contains the new pieces appended by
        ' DivideTextNode.
        dnList = xDoc.GetElementsByTagName(CONST_textTagName)
        If dnList.Count = 0 Then
            'No Text tag ->It means all the text node in <g> tag
        End If

        For i = 0 To xTextTags.Length - 1
            If xTextTags.TextTags(i).Delete = True Then
                ' Matches are searched in document order and stop at the first hit; the pieces sit
                ' at the end of the root, so the original element is found before any piece that
                ' copied its id attribute.
                For Each xNewElement In dnList
                    aTribute = xNewElement.Attributes.GetNamedItem(sidAttr)
                    If Not aTribute Is Nothing Then
                        If aTribute.Value = xTextTags.TextTags(i).Nodeid Then
                            ed = xNewElement
                            ' The element is detached from its own parent, wherever it sits in the
                            ' tree.
                            deleteEd = xNewElement.ParentNode.RemoveChild(ed)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

    End Function

    ''' <summary>
    ''' Finds the &lt;text&gt; element whose sidAttr attribute equals the tag's Nodeid, splits the
    ''' tag's text with DivideTextNodeValue and appends one new &lt;text&gt; per piece to the
    ''' document root. Each piece gets the original's attributes and a transform whose x translation
    ''' is moved by the piece's character offset. The original is not removed here. Returns -1 when
    ''' the document has no &lt;text&gt; elements and -2 when no id matches; a normal finish or a
    ''' cleared runtime error returns 0.
    ''' </summary>
    Private Function DivideTextNode(ByRef xSVGTextTag As SVGTextTag) As Integer
        Dim xMemberSVGTextTag As SVGTextTag
        Dim xElemENtList As System.Xml.XmlNodeList = xDoc.GetElementsByTagName(CONST_textTagName)
        Dim xElemENt As System.Xml.XmlElement
        Dim txtTagList As System.Xml.XmlNodeList
        Dim xNameNodeMap As System.Xml.XmlNamedNodeMap

        Dim xAttrib As System.Xml.XmlAttribute
        Dim findFlag As Boolean = False
        Dim aName As String
        Dim LoopCount As Integer
        Dim TextTagStartPos As Integer
        Dim mStr As String
        Dim wChangeFont As Boolean
        Dim findFont As Boolean = False
        Dim parasCount As Integer
        Dim curNewTag As XmlElement
        Dim newXmlElmt As XmlElement
        Dim newTextElement As XmlText
        Dim tWord As String

        If xElemENtList.Count = 0 Then        'There is no <text> tag
            DivideTextNode = -1 'it means no <text> elements
            GoTo DivideTextNodeError

        End If

        Dim xDummyElement As XmlElement = Nothing
        Dim oldTextTag As System.Xml.XmlElement
        'Look for divided text
        For Each xElemENt In xElemENtList
            ' The first element with a matching id wins.
            If xSVGTextTag.Nodeid = xElemENt.GetAttribute(sidAttr) Then
                xDummyElement = xElemENt
                findFlag = True
                Exit For
            End If
        Next

        If Not findFlag Then
            DivideTextNode = -2 'There is no child element
            GoTo DivideTextNodeError

        End If

        txtTagList = xDummyElement.GetElementsByTagName(tspanTag)
        Dim xParas As Paras = DivideTextNodeValue(xSVGTextTag.NodeValue)
        Dim fSize As Single = CSng(xSVGTextTag.FontSize)
        ' cSize is a fixed advance per character, FontSize times StdFontSizeBase; with FontSize 10
        ' and StdFontSizeBase 0.5 it is 5 units.
        Dim cSize As Single = CSng([fSize] * CDbl(StdFontSizeBase))
        Dim xPos As Single = xSVGTextTag.matrix(4)
        xNameNodeMap = xDummyElement.Attributes
        'Calculate position
        '               Create new element
        '       Add New element
        TextTagStartPos = 1
        For LoopCount = 0 To xParas.Count - 1
            ' Positions are measured in the untrimmed NodeValue, searching from the end of the
            ' previous word. Leading spaces therefore still shift the first word.
            TextTagStartPos = InStr(TextTagStartPos, xSVGTextTag.NodeValue, xParas.wParas(LoopCount))
            ' x is matrix(4) + (start - 1) * cSize. For NodeValue "AB,CD" with matrix(4) 100 and
            ' cSize 5, the pieces AB, comma and CD start at 1, 3 and 4, giving x 100, 110 and 115.
            xPos = xSVGTextTag.matrix(4) + (TextTagStartPos - 1) * cSize
            ' Moving the search start past the piece maps repeated words to their own positions:
            ' in "A,A" the second A is found at 3, not 1.
            TextTagStartPos += Len(xParas.wParas(LoopCount))

            '           Create new element
            newXmlElmt = xDoc.CreateElement(CONST_textTagName, SVGNS)
            ' The piece's text is the only child of the new element; no tspan is created.
            newTextElement = xDoc.CreateTextNode(xParas.wParas(LoopCount))
            newXmlElmt.AppendChild(newTextElement)
            wChangeFont = False
            findFont = False
            findFlag = False
            ' Every attribute of the original is carried over: transform is rewritten, style is
            ' completed and all others are copied verbatim. If the original has no transform
            ' attribute, the piece gets none and so no shifted position.
            For Each xAttrib In xNameNodeMap
                aName = StrConv(xAttrib.Name, VbStrConv.Uppercase)
                If aName = StrConv(transformAttr, VbStrConv.Uppercase) Then     'transform=
                    ' Only the fifth matrix entry changes; the other five come from the parsed
                    ' tag's matrix, not from the original attribute text.
                    mStr = "matrix(" & xSVGTextTag.matrix(0) & Space(1) & _
                           xSVGTextTag.matrix(1) & Space(1) & _
                           xSVGTextTag.matrix(2) & Space(1) & _
                           xSVGTextTag.matrix(3) & Space(1) & _
                           CStr(xPos) & Space(1) & _
                           xSVGTextTag.matrix(5) & _
                           ")"

                    newXmlElmt.SetAttribute(transformAttr, mStr)
                Else
                    If aName = StrConv("style", VbStrConv.Uppercase) Then
                        findFont = True
                        mStr = xAttrib.Value

                        ' A blank result from GetStyleParameter is taken as the property being
                        ' absent. Only missing properties are appended and existing values are
                        ' kept, with a ';' inserted first when the style does not already end with
                        ' one.
                        Dim wFont As String = GetStyleParameter(mStr, "font-size")
                        If Len(Trim(wFont)) = 0 Then
                            'add font-size
                            If Len(Trim(mStr)) > 0 AndAlso Not Trim(mStr).EndsWith(";") Then mStr &= ";"
                            mStr &= "font-size:" & xSVGTextTag.FontSize & xSVGTextTag.FontSizeUnit & ";"
                        Else
                            wChangeFont = True
                        End If

                        wFont = GetStyleParameter(mStr, "font-family")
                        If Len(Trim(wFont)) = 0 Then
                            'add font-family
                            If Len(Trim(mStr)) > 0 AndAlso Not Trim(mStr).EndsWith(";") Then mStr &= ";"
                            mStr &= "font-family:'ArialMT';"
                        Else
                            wChangeFont = True
                        End If

                        newXmlElmt.SetAttribute("style", mStr)
                    Else
                        aName = xAttrib.Name
                        mStr = xAttrib.Value
                        newXmlElmt.SetAttribute(aName, mStr)
                    End If
                End If

                If findFont = False Then
                    ' Until a style attribute has been met, each pass writes a default style with
                    ' a px font size and ArialMT. A style attribute met later replaces it through
                    ' SetAttribute, so only an element with no style attribute at all keeps this
                    ' default.
                    mStr = "font-size:" & xSVGTextTag.FontSize & "px;font-family:'ArialMT';"
                    newXmlElmt.SetAttribute("style", mStr)
                End If
            Next

            ' Pieces go to the end of the root element, not beside the original, so they are
            ' painted after all earlier content.
            xDoc.DocumentElement.AppendChild(newXmlElmt)
        Next

        Exit Function

DivideTextNodeError:
        ' A jump for -1 or -2 arrives here with no error set and keeps its code; a real runtime
        ' error is cleared and reports 0.
        If Err.Number <> 0 Then
            Err.Clear()
            DivideTextNode = 0
        End If

    End Function

    ''' <summary>
    ''' Removes the first &lt;text&gt; element that has an attribute whose lower-cased name equals
    ''' sidAttr and whose value equals wId. Because names are lowered before comparing, a match
    ''' needs sidAttr itself to be lower case. Nothing is removed when no element matches, and the
    ''' result is never assigned, so the function returns 0.
    ''' </summary>
    Private Function DeleteTextElement(wId As String) As Integer
        Dim children As XmlNodeList
        Dim ChildElement As XmlElement
        Dim deleteElement As XmlElement
        Dim p1 As XmlElement
        Dim xNameNodeMap As XmlNamedNodeMap
        Dim xAttrib As XmlAttribute
        Dim findFlag As Boolean = False
        Dim parentElement As XmlElement
        parentElement = Nothing
        deleteElement = Nothing
        p1 = Nothing

        children = xDoc.GetElementsByTagName(CONST_textTagName)
        For Each p1 In children
            xNameNodeMap = p1.Attributes
            For Each xAttrib In xNameNodeMap
                If xAttrib.Name.ToLower = sidAttr Then
                    If xAttrib.Value = wId Then
                        parentElement = CType(p1.ParentNode, XmlElement)
                        deleteElement = p1
                        findFlag = True
                        Exit For
                    End If
                End If
            Next
            ' The inner Exit For only leaves the attribute loop; this check also ends the element
            ' loop so the first match is kept.
            If findFlag Then Exit For
        Next

        'add 2020.04.12
        If findFlag Then
            If Not (deleteElement Is Nothing) Then
                parentElement.RemoveChild(deleteElement)
            End If
        End If
    End Function

    ''' <summary>
    ''' For each collected text element, merges consecutive child tspans that share a y value into
    ''' one line. Each line is emitted as a new &lt;text&gt; holding one tspan at x=0, y=0, with the
    ''' line's first x and its y added to the base transform's translation. Base translation 100,
    ''' 200 and tspans (10, 20, "Ab"), (30, 20, "c"), (10, 40, "d") give two elements: "Abc" at 110,
    ''' 220 and "d" at 110, 240. The source elements are not removed here.
    ''' </summary>
    Private Function DividedTspanToAddText(wTextElementInfos As TextElementInfo()) As Integer
        Dim newXMLElement As XmlElement
        Dim newSubXMLElement As XmlElement
        Dim newText As XmlText
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim aName As String
        Dim mstr() As String
        Dim wParaStr() As String
        Dim xParaX As String
        Dim xParaY As String
        Dim xChildX As String
        Dim xChildY As String
        Dim oldX As Double
        Dim oldY As Double
        Dim addX As Double
        Dim addY As Double
        Dim addFlag As Boolean
        Dim chX As String
        Dim chY As String
        Dim wAddText As String


        For i = 0 To wTextElementInfos.Length - 1
            xParaX = ""
            xParaY = ""
            ' mstr holds the six matrix entries, with indexes 4 and 5 being the translation.
            ReDim mstr(5)

            For j = 0 To wTextElementInfos(i).Attrs.Length - 1
                aName = wTextElementInfos(i).Attrs(j).name.ToLower
                Select Case aName
                    Case transformAttr
                        ' The result of GetMatrixParameter is split on colons into the matrix
                        ' entries; a short list is padded with ReDim Preserve.
                        wAddText = GetMatrixParameter(wTextElementInfos(i).Attrs(j).AttrData)
                        mstr = Split(wAddText, ":")
                        If mstr.Length < 5 Then
                            ReDim Preserve mstr(5)
                        End If
                    Case "x"
                        xParaX = wTextElementInfos(i).Attrs(j).AttrData
                    Case "y"
                        xParaY = wTextElementInfos(i).Attrs(j).AttrData
                End Select
            Next

            If xParaX.Trim.Length = 0 Then
                If mstr(4).Trim.Length > 0 Then
                    xParaX = mstr(4)
                Else
                    xParaX = "0"
                End If
            End If

            If xParaY.Trim.Length = 0 Then
                If mstr(5).Trim.Length > 0 Then
                    xParaY = mstr(5)
                Else
                    xParaY = "0"
                End If
            End If

            'Loop start for each children
            wAddText = ""

            ' oldY and addX take the first tspan's y and x, so it opens the first line without a flush.
            oldY = 0
            addX = 0
            ' chX and chY are reset only once per element, so a tspan lacking an x or y keeps the
            ' previous tspan's value.
            chX = 0
            chY = 0
            addFlag = False
            wParaStr = Nothing        'Java is OK, but VB.Net is NG.
            ReDim wParaStr(mstr.Length - 1)
            wParaStr(0) = mstr(0)
            wParaStr(1) = mstr(1)
            wParaStr(2) = mstr(2)
            wParaStr(3) = mstr(3)
            wParaStr(4) = mstr(4)
            wParaStr(5) = mstr(5)

            For j = 0 To wTextElementInfos(i).ChildElemenets.Length - 1
                '----+----
                'Get x and y
                For k = 0 To wTextElementInfos(i).ChildElemenets(j).Attrs.Length - 1
                    aName = wTextElementInfos(i).ChildElemenets(j).Attrs(k).name.ToLower
                    Select Case aName
                        Case "x"
                            chX = wTextElementInfos(i).ChildElemenets(j).Attrs(k).AttrData
                        Case "y"
                            chY = wTextElementInfos(i).ChildElemenets(j).Attrs(k).AttrData
                    End Select
                Next
                If j = 0 Then
                    addX = CDbl(chX)
                    oldY = CDbl(chY)
                End If
                '----+----
                'Add Element
                If Math.Abs(oldY - CDbl(chY)) > 0.1 Then
                    'Set added element
                    newXMLElement = xDoc.CreateElement(CONST_textTagName, SVGNS)
                    ' Reached when this tspan's y differs from the current line's y by more than
                    ' 0.1; the text gathered so far, not including this tspan, is emitted first as
                    ' one line.
                    newSubXMLElement = xDoc.CreateElement(tspanTag, SVGNS)
                    '----+----
                    'tspan's tranform = y o
                    'tspan's x, y = 0, 0
                    '----+----
                    For k = 0 To wTextElementInfos(i).ChildElemenets(CInt(j) - 1).Attrs.Length - 1
                        ' The copied attributes come from child j - 1, the last tspan of the
                        ' finished line; j is at least 1 here because the first tspan set oldY to
                        ' its own y.
                        aName = wTextElementInfos(i).ChildElemenets(CInt(j) - 1).Attrs(k).name.ToLower
                        Select Case aName
                            Case "x", "y"
                                'Do not set x and y
                            Case Else
                                newSubXMLElement.SetAttribute(wTextElementInfos(i).ChildElemenets(j - 1).Attrs(k).name, wTextElementInfos(i).ChildElemenets(j - 1).Attrs(k).AttrData)
                        End Select
                    Next

                    newText = xDoc.CreateTextNode(wAddText)
                    newSubXMLElement.AppendChild(newText)

                    'tspan's tranform = y o
                    'tspan's x, y = 0, 0
                    newSubXMLElement.SetAttribute("x", "0")
                    newSubXMLElement.SetAttribute("y", "0")

                    'text element's transform = x, y
                    wParaStr = Nothing
                    ' wParaStr is rebuilt from mstr before each emit, so the offsets of one line
                    ' are never added onto the next.
                    ReDim wParaStr(mstr.Length - 1)
                    wParaStr(0) = mstr(0)
                    wParaStr(1) = mstr(1)
                    wParaStr(2) = mstr(2)
                    wParaStr(3) = mstr(3)
                    wParaStr(4) = mstr(4)
                    wParaStr(5) = mstr(5)
                    ' Line position is the base translation plus the line's first x and its y,
                    ' e.g. 100 + 10 and 200 + 20 give 110 and 220.
                    wParaStr(4) = CStr(CDbl(wParaStr(4)) + addX)
                    wParaStr(5) = CStr(CDbl(wParaStr(5)) + oldY)

                    wAddText = ""
                    ' The adjusted six parts go through SetTransformPara to form the new transform
                    ' value.
                    wAddText = SetTransformPara(wParaStr)
                    newXMLElement.SetAttribute(transformAttr, wAddText)

                    newXMLElement.AppendChild(newSubXMLElement)
                    xDoc.DocumentElement.AppendChild(newXMLElement)
                    wAddText = ""
                    ' The current tspan starts the next line: its x and y become the line origin
                    ' and its text is the first of the line.
                    addX = CDbl(chX)
                    oldY = CDbl(chY)

                    ' A detached text node is built only to read the child's text back; it is
                    ' never appended.
                    newText = xDoc.CreateTextNode(wTextElementInfos(i).ChildElemenets(j).innerText)
                    wAddText &= newText.InnerText.ToString
                Else
                    '----+----
                    'Same vertical pos, no tspan so, just add string
                    '----+----
                    newText = xDoc.CreateTextNode(wTextElementInfos(i).ChildElemenets(j).innerText)
                    ' Same line: texts are joined with no separator, so spaces come only from the
                    ' tspans' own text.
                    wAddText &= newText.InnerText.ToString
                End If
                'Loop end for each children
            Next
            '----+----
            'If there are remain characters
            '----+----
            If wAddText.Trim.Length > 0 Then
                ' The final line is emitted only when it has non-blank text, whereas a line
                ' flushed inside the loop is emitted whatever it contains.
                wParaStr = Nothing
                ReDim wParaStr(mstr.Length - 1)
                wParaStr(0) = mstr(0)
                wParaStr(1) = mstr(1)
                wParaStr(2) = mstr(2)
                wParaStr(3) = mstr(3)
                wParaStr(4) = mstr(4)
                wParaStr(5) = mstr(5)

                newXMLElement = xDoc.CreateElement(CONST_textTagName, SVGNS)
                newSubXMLElement = xDoc.CreateElement(tspanTag, SVGNS)
                '----+----
                'tspan's tranform = y o
                'tspan's x, y = 0, 0
                '----+----
                For k = 0 To wTextElementInfos(i).ChildElemenets(wTextElementInfos(i).ChildElemenets.Length - 1).Attrs.Length - 1
                    ' Attributes come from the last tspan, which ended this final line.
                    aName = wTextElementInfos(i).ChildElemenets(wTextElementInfos(i).ChildElemenets.Length - 1).Attrs(k).name.ToLower
                    Select Case aName
                        Case "x", "y"
                            'Do not set x and y
                        Case Else
                            newSubXMLElement.SetAttribute(wTextElementInfos(i).ChildElemenets(wTextElementInfos(i).ChildElemenets.Length - 1).Attrs(k).name, _
                                                          wTextElementInfos(i).ChildElemenets(wTextElementInfos(i).ChildElemenets.Length - 1).Attrs(k).AttrData)
                    End Select
                Next

                newText = xDoc.CreateTextNode(wAddText)
                newSubXMLElement.AppendChild(newText)

                'tspan's tranform = y o
                'tspan's x, y = 0, 0
                newSubXMLElement.SetAttribute("x", "0")
                newSubXMLElement.SetAttribute("y", "0")

                'text element's transform = x y
                wParaStr(4) = CStr(CDbl(wParaStr(4)) + addX)
                wParaStr(5) = CStr(CDbl(wParaStr(5)) + oldY)

                wAddText = ""
                wAddText = SetTransformPara(wParaStr)
                newXMLElement.SetAttribute(transformAttr, wAddText)

                newXMLElement.AppendChild(newSubXMLElement)
                xDoc.DocumentElement.AppendChild(newXMLElement)
                wAddText = ""
            End If
            'Loop end for each wTextElementInfos
        Next
    End Function

    ''' <summary>
    ''' Emits one new &lt;text&gt; per child tspan instead of per line. Each gets a tspan at x=0,
    ''' y=0 with the child's other attributes and a transform whose translation is the base plus the
    ''' child's own x and y. With base translation 100, 200, a child at x=5, y=12 lands at 105, 212.
    ''' A child without x or y keeps the base value for that axis.
    ''' </summary>
    Private Function DividedTspanToAddText_old(wTextElementInfos As TextElementInfo()) As Integer        '2020.07.01
        Dim newXMLElement As XmlElement
        Dim newSubXMLElement As XmlElement
        Dim newText As XmlText
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim aName As String
        Dim mstr() As String
        Dim wParaStr() As String
        Dim xParaX As String
        Dim xParaY As String
        Dim xChildX As String
        Dim xChildY As String
        Dim wAddText As String

        For i = 0 To wTextElementInfos.Length - 1
            xParaX = ""
            xParaY = ""
            ReDim mstr(5)

            For j = 0 To wTextElementInfos(i).Attrs.Length - 1
                aName = wTextElementInfos(i).Attrs(j).name.ToLower
                Select Case aName
                    Case transformAttr
                        wAddText = GetMatrixParameter(wTextElementInfos(i).Attrs(j).AttrData)
                        mstr = Split(wAddText, ":")
                        If mstr.Length < 5 Then
                            ReDim Preserve mstr(5)
                        End If
                    Case "x"
                        xParaX = wTextElementInfos(i).Attrs(j).AttrData
                    Case "y"
                        xParaY = wTextElementInfos(i).Attrs(j).AttrData
                End Select
            Next

            If xParaX.Trim.Length = 0 Then
                If mstr(4).Trim.Length > 0 Then
                    xParaX = mstr(4)
                Else
                    xParaX = "0"
                End If
            End If

            If xParaY.Trim.Length = 0 Then
                If mstr(5).Trim.Length > 0 Then
                    xParaY = mstr(5)
                Else
                    xParaY = "0"
                End If
            End If

            For j = 0 To wTextElementInfos(i).ChildElemenets.Length - 1
                newXMLElement = xDoc.CreateElement(CONST_textTagName, SVGNS)
                newSubXMLElement = xDoc.CreateElement(tspanTag, SVGNS)

                newText = xDoc.CreateTextNode(wTextElementInfos(i).ChildElemenets(j).innerText)
                newSubXMLElement.AppendChild(newText)
                '----+----
                'tspan's tranform = y o
                'tspan's x, y = 0, 0
                '----+----
                newSubXMLElement.SetAttribute("x", "0")
                newSubXMLElement.SetAttribute("y", "0")
                ' Clone gives each child its own copy of the base matrix, so one child's offsets
                ' are not added onto the next.
                wParaStr = CType(mstr.Clone(), String())
                For k = 0 To wTextElementInfos(i).ChildElemenets(j).Attrs.Length - 1
                    aName = wTextElementInfos(i).ChildElemenets(j).Attrs(k).name.ToLower
                    Select Case aName
                        Case "x"
                            xChildX = wTextElementInfos(i).ChildElemenets(j).Attrs(k).AttrData
                            ' x and y are folded into the transform and not copied, so the tspan
                            ' keeps the 0 values set above.
                            wParaStr(4) = CStr(CDbl(wParaStr(4)) + CDbl(xChildX))
                        Case "y"
                            xChildY = wTextElementInfos(i).ChildElemenets(j).Attrs(k).AttrData
                            wParaStr(5) = CStr(CDbl(wParaStr(5)) + CDbl(xChildY))
                        Case Else
                            newSubXMLElement.SetAttribute(wTextElementInfos(i).ChildElemenets(j).Attrs(k).name, wTextElementInfos(i).ChildElemenets(j).Attrs(k).AttrData)
                    End Select
                Next

                '----+----
                'text element's transform = x y
                '----+----
                wAddText = ""
                wAddText = SetTransformPara(wParaStr)
                newXMLElement.SetAttribute(transformAttr, wAddText)

                newXMLElement.AppendChild(newSubXMLElement)
                xDoc.DocumentElement.AppendChild(newXMLElement)
            Next
        Next
    End Function

End Class
