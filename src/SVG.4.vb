' Prepares a loaded SVG document held in xDoc and the text items held in xTextTags. It tags the
' root svg element with an sid, its original size and event-handler attributes, deriving width and
' height from the viewBox when they are missing. It can also insert a full-size background rect
' and strip units from width and height. For text, it sorts the items by position, merges
' neighbours within HLConfig.MargeRangeX/Y, and narrows full-width characters, then rewrites or
' removes the matching text elements, found by their sid attribute. MargeSVGTexts must run before
' ReplaceMargedTextNodes, because it sets the Marged and Delete flags and the merged NodeValue
' that the second method reads. The Integer functions return 0 on success and a negative code or
' Err.Number otherwise.
Imports System.Xml

Partial Public Class SVG

    ''' <summary>
    ''' Returns -2 when the root is not the svg element, -3 when the root has no usable viewBox, and
    ''' -1 on any exception; otherwise it falls off the end and returns the Integer default 0.
    ''' </summary>
    Private Function AddBrideliaAttrsToSVGNode() As Integer
        Dim xNode As XmlNode
        Dim wCnt As Integer
        Dim xAttr As XmlAttribute
        Dim wViewBoxOriginalAttr As String = ""
        Dim wWidthOriginalAttr As String = ""
        Dim wHeightOriginalAttr As String = ""
        Try
            xNode = xDoc.DocumentElement
            ' The root name is lowercased before it is compared, so "SVG" and "svg" both pass.
            If StrConv(xNode.Name, VbStrConv.Lowercase) = svgTag Then

                ' Attribute names are matched case-sensitively here, so "Width" or "viewbox" are
                ' not picked up.
                For Each xAttr In xNode.Attributes
                    Select Case xAttr.Name
                        Case "width"
                            wWidthOriginalAttr = xAttr.Value
                        Case "height"
                            wHeightOriginalAttr = xAttr.Value
                        Case "viewBox"
                            wViewBoxOriginalAttr = xAttr.Value
                    End Select
                Next
                ' When width or height is blank but a viewBox exists, the size comes from the
                ' viewBox; for example, "0 0 200 100" gives width 200 and height 100.
                If (Len(Trim(wWidthOriginalAttr)) = 0 Or Len(Trim(wHeightOriginalAttr)) = 0) And Len(Trim(wViewBoxOriginalAttr)) > 0 Then
                    ' Spaces, commas, tabs and line breaks all separate values, and empty entries
                    ' are dropped, so "0, 0  200,100" still yields four tokens.
                    Dim wViewBox() As String = wViewBoxOriginalAttr.Split(New Char() {" "c, ","c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
                    Dim wOrigW As String
                    Dim wOrigH As String

                    ' A viewBox with fewer than four tokens adds no size, but the method still
                    ' goes on to tag the root.
                    If wViewBox.Length > 3 Then
                        wOrigW = wViewBox(2)
                        wOrigH = wViewBox(3)
                        wCnt = AddAttribute(xNode, "width", wOrigW)
                        wCnt = AddAttribute(xNode, "height", wOrigH)
                    End If
                ElseIf (Len(Trim(wWidthOriginalAttr)) = 0 Or Len(Trim(wHeightOriginalAttr)) = 0 Or Len(Trim(wViewBoxOriginalAttr)) = 0) Then
                    Return -3
                End If
                ' The stored "original" values are the ones read before any derivation, so a width
                ' taken from the viewBox is still recorded as an empty original width.
                wCnt = AddAttribute(xNode, sidAttr, SVGBasePara)
                wCnt = AddAttribute(xNode, SVGViewBoxOriginalAttr, wViewBoxOriginalAttr)
                wCnt = AddAttribute(xNode, SVGwidthOriginalAttr, wWidthOriginalAttr)
                wCnt = AddAttribute(xNode, SVGheightOriginalAttr, wHeightOriginalAttr)

                ' The mouse, key and load handler attributes are attached to the root after the
                ' sizing attributes, each with its paired value.
                wCnt = AddAttribute(xNode, SVGonmousedownAttr, SVGonmousedownPara)
                wCnt = AddAttribute(xNode, SVGonmouseupAttr, SVGonmouseupPara)
                wCnt = AddAttribute(xNode, SVGonmousemoveAttr, SVGonmousemovePara)
                wCnt = AddAttribute(xNode, SVGonkeypressAttr, SVGonkeypressPara)
                wCnt = AddAttribute(xNode, SVGonkeydownAttr, SVGonkeydownPara)
                wCnt = AddAttribute(xNode, SVGonkeyupAttr, SVGonkeyupPara)
                wCnt = AddAttribute(xNode, SVGonloadAttr, SVGonloadPara)
            Else
                Return -2
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
    Private Function ArrangeSVGViewBox() As Integer
        Try
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Returns -1 after showing an error box if any step throws; otherwise it returns the Integer
    ''' default 0.
    ''' </summary>
    Private Function AddRectNode() As Integer
        Try
            Dim xelem As XmlElement
            xelem = xDoc.DocumentElement

            ' The rect is created in the SVGNS namespace so that it belongs to the same SVG
            ' vocabulary as the root.
            Dim NewElement As XmlElement = _
                xDoc.CreateNode(XmlNodeType.Element, "", _
                                rectNode, SVGNS)

            AddAttribute(NewElement, sidAttr, rectidPara)
            AddAttribute(NewElement, "x", "0")
            AddAttribute(NewElement, "y", "0")
            AddAttribute(NewElement, "width", "100%")
            AddAttribute(NewElement, "height", "100%")
            AddAttribute(NewElement, "style", rectStylePara)

            ' Making the rect the root's first child puts it first in document order, so all later
            ' siblings are painted over it.
            xelem.InsertBefore(NewElement, xelem.FirstChild)
        Catch ex As Exception
            MessageBox.Show("AddRectNode" & ex.Message, "ｴﾗｰ", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Keeps only digits and dots in the root's width and height, matched case-insensitively; for
    ''' example, "210mm" becomes "210" and "12.5px" becomes "12.5". It returns 0, or Err.Number if a
    ''' step fails.
    ''' </summary>
    Private Function ReplaceSVGWHPara() As Integer
        On Error GoTo Err_Handler
        ReplaceSVGWHPara = 0
        Dim xRoot As XmlNode
        Dim xAttrs As XmlNamedNodeMap
        Dim xAttr As XmlNode
        xRoot = xDoc.DocumentElement
        xAttrs = xRoot.Attributes
        If xAttrs.Count > 0 Then
            For Each xAttr In xAttrs
                Select Case StrConv(xAttr.Name, VbStrConv.Lowercase)
                    Case "width"
                        ' RemoveText keeps the characters that match the pattern instead of
                        ' deleting them.
                        xAttr.Value = RemoveText(xAttr.Value, "[0-9.]")
                    Case "height"
                        xAttr.Value = RemoveText(xAttr.Value, "[0-9.]")
                End Select
            Next
        End If
        Exit Function
Err_Handler:
        ReplaceSVGWHPara = Err.Number
        Err.Clear()
    End Function
    ''' <summary>
    ''' Builds a string from only those characters of wText that match the one-character Like
    ''' pattern wAText; for example, "100px" with "[0-9.]" gives "100". An empty input gives an
    ''' empty result.
    ''' </summary>
    Private Function RemoveText(ByVal wText As String, ByVal wAText As String) As String
        Dim wCnt As Integer
        Dim wLen As Integer
        Dim wStr As String = ""

        wLen = Len(wText)
        For wCnt = 1 To wLen
            If Mid(wText, wCnt, 1) Like wAText Then
                wStr &= Mid(wText, wCnt, 1)
            End If
        Next
        Return wStr
    End Function
    ''' <summary>
    ''' Works out an ellipse around a text item and returns it as "centreX:centreY:radiusX:radiusY".
    ''' Text longer than three characters and text of up to three characters use different formulas.
    ''' Any runtime error makes it return an empty string.
    ''' </summary>
    Private Function GetHotLinkEllipse(ByVal textTag As SVGTextTag) As String
        On Error GoTo Err_Handler
        Dim WL As Double
        Dim WH As Double
        Dim WLen As Double
        Dim WHlen As Double
        Dim WTf As Double
        Dim WX As Double
        Dim WY As Double
        GetHotLinkEllipse = 0
        ' For text longer than three characters, the horizontal radius is 1.3 times the larger of
        ' two width estimates, halved. The vertical radius is 0.9 times the font size.
        If Len(textTag.NodeValue) > 3 Then
            '素材が英数字やひらかなの場合3文字以上のcodeの場合
            WL = Len(textTag.NodeValue) * textTag.FontSize * textTag.matrix(0) * 0.5
            WH = Len(textTag.NodeValue) * textTag.FontSize * 0.5
            ' When WL is less than WH, WH is used; otherwise WL is used. For "ABCD" at font size
            ' 10 with matrix(0) = 1, both are 20, so the horizontal radius is 13 and the vertical
            ' radius is 9.
            Select Case WL
                Case Is < WH
                    WLen = (WH * 1.3) / 2
                    WHlen = textTag.FontSize * 0.9
                Case WH
                    WLen = (WL * 1.3) / 2
                    WHlen = textTag.FontSize * 0.9
                Case Is > WH
                    WLen = (WL * 1.3) / 2
                    WHlen = textTag.FontSize * 0.9
            End Select
            ' The centre is shifted right from matrix(4) by a quarter of the unscaled text width
            ' and raised from matrix(5) by a quarter of the font size. For the "ABCD" example,
            ' that is +10 and -2.5.
            WL = Len(textTag.NodeValue) * Math.Abs(CDbl(textTag.FontSize)) * 0.5
            WX = textTag.matrix(4) + (WL * 0.5)
            WY = textTag.matrix(5) - ((textTag.FontSize * 0.5) * 0.5)
        Else
            ' For text of up to three characters, WL and WH are the same product in a different
            ' order. The chosen width is doubled for one character and used as-is for two or
            ' three. For empty text, no case matches and the horizontal radius stays 0.
            WL = Len(textTag.NodeValue) * textTag.FontSize * Math.Abs(CDbl(textTag.matrix(0))) * 0.5
            WH = Len(textTag.NodeValue) * Math.Abs(CDbl(textTag.matrix(0))) * textTag.FontSize * 0.5
            Select Case WL
                Case Is < WH
                    Select Case Len(textTag.NodeValue)
                        Case 1
                            WLen = WH * 2
                        Case 2
                            WLen = WH
                        Case 3
                            WLen = WH
                    End Select
                Case WH
                    Select Case Len(textTag.NodeValue)
                        Case 1
                            WLen = WL * 2
                        Case 2
                            WLen = WL
                        Case 3
                            WLen = WL
                    End Select
                Case Is > WH
                    Select Case Len(textTag.NodeValue)
                        Case 1
                            WLen = WL * 2
                        Case 2
                            WLen = WL
                        Case 3
                            WLen = WL
                    End Select
            End Select
            ' The vertical radius follows the absolute value of matrix(3). For "AB" at font size
            ' 10 with both scales at 1, the result is radius 10 by 9, centred at matrix(4)+5 and
            ' matrix(5)-2.5.
            WHlen = textTag.FontSize * Math.Abs(CDbl(textTag.matrix(3))) * 0.9
            WL = Len(textTag.NodeValue) * textTag.FontSize * Math.Abs(CDbl(textTag.matrix(0))) * 0.5
            WX = textTag.matrix(4) + (WL * 0.5)
            WY = textTag.matrix(5) - ((textTag.matrix(3) * (textTag.FontSize * 0.5)) * 0.5)
        End If

        ' This Return leaves the function, so the error block below runs only when an error is
        ' raised.
        Return WX & ":" & WY & ":" & WLen & ":" & WHlen

Err_Handler:
        If Err.Number <> 0 Then
            Err.Clear()
        End If
        Return ""
    End Function
    ''' <summary>
    ''' Sorts the first xTextTags.Length entries into ascending x order in place and returns 0. An
    ''' empty list returns 0 at once, and a runtime error returns Err.Number.
    ''' </summary>
    Private Function BubbleSortTextX() As Integer
        On Error GoTo Err_Handler
        Dim wCnt As Integer
        Dim wCnt1 As Integer
        Dim wTextTag As SVGTextTag
        With xTextTags
            If .Length = 0 Then
                Exit Function
            Else
                Dim wLow As Integer = 0
                Dim wHigh As Integer = UBound(.TextTags)
                ' The UBound value is replaced, so only the counted entries are sorted, not the
                ' full array capacity.
                wHigh = .Length - 1
                For wCnt = wHigh To wLow + 1 Step -1
                    For wCnt1 = wLow To wCnt - 1
                        ' Using >= means entries with equal x are swapped too, so the original
                        ' order of ties is not kept.
                        If .TextTags(wCnt1).x >= .TextTags(wCnt1 + 1).x Then
                            wTextTag = .TextTags(wCnt1)
                            .TextTags(wCnt1) = .TextTags(wCnt1 + 1)
                            .TextTags(wCnt1 + 1) = wTextTag
                        End If
                    Next wCnt1
                Next wCnt
                Return BubbleSortTextX
            End If

        End With
        Exit Function
Err_Handler:
        If Err.Number = 0 Then
            Return -1
        Else
            BubbleSortTextX = Err.Number
            Err.Clear()
        End If
    End Function
    ''' <summary>
    ''' Sorts into ascending y order in the same way as BubbleSortTextX. The strict &gt; keeps tied
    ''' entries in their previous order, so running it after the x sort leaves items ordered by y,
    ''' then by x. For example, (5,1),(2,1),(9,0) becomes (9,0),(2,1),(5,1).
    ''' </summary>
    Private Function BubbleSortTextY() As Integer
        On Error GoTo Err_Handler
        Dim wCnt As Integer
        Dim wCnt1 As Integer
        Dim wTextTag As SVGTextTag
        With xTextTags
            If .Length = 0 Then
                Exit Function
            Else
                Dim wLow As Integer = 0
                Dim wHigh As Integer = UBound(.TextTags)
                wHigh = .Length - 1
                For wCnt = wHigh To wLow + 1 Step -1
                    For wCnt1 = wLow To wCnt - 1
                        If .TextTags(wCnt1).y > .TextTags(wCnt1 + 1).y Then
                            wTextTag = .TextTags(wCnt1)
                            .TextTags(wCnt1) = .TextTags(wCnt1 + 1)
                            .TextTags(wCnt1 + 1) = wTextTag
                        End If
                    Next wCnt1
                Next wCnt
                Return BubbleSortTextY
            End If
        End With
        Exit Function
Err_Handler:
        If Err.Number = 0 Then
            Return -1
        Else
            BubbleSortTextY = Err.Number
            Err.Clear()
        End If
    End Function
    ''' <summary>
    ''' Groups neighbouring text items after sorting them by y, then x. Each item within range of
    ''' the previous group member is appended to the group's first item and flagged Delete. The
    ''' first item of the group receives the joined text and the Marged flag. It returns 0, or
    ''' Err.Number if a step fails.
    ''' </summary>
    Private Function MargeSVGTexts() As Integer
        On Error GoTo Err_Handler
        Dim WX As Double
        Dim WY As Double
        Dim wCnt As Integer
        Dim wCnt1 As Integer
        Dim wTextTag As SVGTextTag

        With xTextTags
            If .Length = 0 Then
                Exit Function
            Else
                ' The x sort must come before the y sort so that the stable y sort leaves x order
                ' within each row.
                wCnt1 = BubbleSortTextX()
                wCnt1 = BubbleSortTextY()
                wTextTag = .TextTags(0)
                WX = wTextTag.x
                WY = wTextTag.y
                Dim wCurCount As Integer = 0
                For wCnt = 1 To .Length - 1

                    ' The reference point moves to each absorbed item, so ranges chain together.
                    ' With MargeRangeX 10, "A" at x0, "B" at x8 and "C" at x16 become "ABC", even
                    ' though the span is 16, while "D" at x40 starts a new group.
                    If Math.Abs(WX - .TextTags(wCnt).x) <= HLConfig.MargeRangeX _
                                AndAlso _
                       Math.Abs(WY - .TextTags(wCnt).y) <= HLConfig.MargeRangeY Then
                        .TextTags(wCnt).Delete = True
                        wTextTag.Marged = True
                        wTextTag.NodeValue &= .TextTags(wCnt).NodeValue
                        WX = .TextTags(wCnt).x
                        WY = .TextTags(wCnt).y
                    Else
                        ' Before a new group starts, the finished group's joined text and Marged
                        ' flag are written back into the slot of its first item.
                        .TextTags(wCurCount).NodeValue = wTextTag.NodeValue
                        If wTextTag.Marged Then
                            .TextTags(wCurCount).Marged = wTextTag.Marged
                        End If
                        wTextTag = .TextTags(wCnt)
                        wCurCount = wCnt
                        WX = wTextTag.x
                        WY = wTextTag.y
                    End If
                Next wCnt
                ' The last group never reaches the Else branch, so it is written back here after
                ' the loop.
                .TextTags(wCurCount) = wTextTag
                For wCnt = 0 To .Length - 1
                Next wCnt
                Return MargeSVGTexts
            End If
        End With


        Exit Function
Err_Handler:
        If Err.Number = 0 Then
            Return -1
        Else
            MargeSVGTexts = Err.Number
            Err.Clear()
        End If
    End Function
    ''' <summary>
    ''' ｎarrowの０と２バイト文字との混在を取り除く
    ''' </summary>
    Private Function ConvNarrowCaseTextNodes() As Integer
        ' Converts each item's text with StrConv Narrow, which turns full-width characters into
        ' half-width ones, and records whether it changed. It then pushes the changed text into
        ' the document. It returns 0, or -1 on an exception.
        Dim wCnt As Integer
        Dim wNodeValue As String
        Dim wNodeValueNarrow As String
        Dim xNodeList As XmlNodeList
        Dim xItemNode As XmlElement
        Dim xTextNode As XmlElement
        Dim xAttr As XmlAttribute
        Dim wCnt2 As Integer
        Dim xNode As XmlNode
        Dim xReplacedTextNode As XmlElement
        Try
            If xTextTags.Length > 0 Then
                For wCnt = 0 To xTextTags.Length - 1
                    wNodeValue = xTextTags.TextTags(wCnt).NodeValue
                    wNodeValueNarrow = StrConv(wNodeValue, VbStrConv.Narrow)
                    If wNodeValue <> wNodeValueNarrow Then
                        xTextTags.TextTags(wCnt).NodeValue = wNodeValueNarrow
                        xTextTags.TextTags(wCnt).Narrowed = True
                        ' Each conversion adds an info message to ErrMsgs built from resource
                        ' strings, holding both the original and the narrowed text.
                        ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_Translation & My.Resources.AP_2ByteChar & My.Resources.AP_C & wNodeValue & Space(1) & My.Resources.AP_2ByteChar & My.Resources.AP_C & wNodeValueNarrow)
                    Else
                        xTextTags.TextTags(wCnt).Narrowed = False
                    End If
                Next
            End If
            xNodeList = xDoc.GetElementsByTagName(CONST_textTagName)
            If xNodeList.Count = 0 Then
            End If
            For wCnt = 0 To xTextTags.Length - 1
                If xTextTags.TextTags(wCnt).Narrowed Then
                    For Each xNode In xNodeList
                        xTextNode = xNode
                        xAttr = xTextNode.Attributes.GetNamedItem(sidAttr)
                        If xAttr IsNot Nothing Then
                            ' Only the first text element whose sid equals the item's Nodeid is
                            ' updated, because Exit For stops the search there.
                            If xAttr.Value = xTextTags.TextTags(wCnt).Nodeid Then
                                xReplacedTextNode = xNode
                                ' Setting InnerText replaces all children of the element,
                                ' including any tspan, with a single text node.
                                xTextNode.InnerText = xTextTags.TextTags(wCnt).NodeValue
                                Exit For
                            End If
                        End If
                    Next
                End If
            Next wCnt
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Makes two passes over the text elements, matched by sid. The first pass writes the merged
    ''' text of each Marged item into its element. The second pass removes the element of each item
    ''' flagged Delete. It returns Err.Number if a step fails, otherwise 0.
    ''' </summary>
    Private Function ReplaceMargedTextNodes() As Integer
        On Error GoTo Err_Handler
        Dim xTextNodes As XmlNodeList
        Dim xTextNode As XmlElement
        Dim xItemNode As XmlElement
        Dim xOldNode As XmlElement
        Dim XATT As XmlAttribute
        Dim wNode As XmlText
        Dim xNode As XmlNode
        Dim xTspanNodes As XmlNodeList
        Dim wCnt As Integer
        Dim wCntSpan As Integer
        xTextNodes = xDoc.GetElementsByTagName(CONST_textTagName)
        If xTextNodes.Count = 0 Then
        End If
        For wCnt = 0 To xTextTags.Length - 1
            If xTextTags.TextTags(wCnt).Marged Then
                'MargedノードはTEXTを書き換える
                For Each xNode In xTextNodes
                    xTextNode = xNode
                    XATT = xTextNode.Attributes.GetNamedItem(sidAttr)
                    If XATT IsNot Nothing Then
                        ' This loop has no Exit For, so every text element carrying the matching
                        ' sid is rewritten.
                        If XATT.Value = xTextTags.TextTags(wCnt).Nodeid Then
                            xTspanNodes = xTextNode.GetElementsByTagName(tspanTag)
                            If xTspanNodes.Count > 0 Then
                                'xTextNode.ReplaceChildのときに
                                'xTextNode.ReplaceChild(wNode,xTextNode.FirstChild)とすると
                                'xTextNode.FirstChildがなくならない
                                wNode = xDoc.CreateTextNode(xTextTags.TextTags(wCnt).NodeValue)
                                ' When the element contains a tspan, the merged text goes into the
                                ' first child, keeping that child's own attributes.
                                xTextNode.FirstChild.InnerText = xTextTags.TextTags(wCnt).NodeValue
                                If xTspanNodes.Count > 1 Then
                                    '2区間目以降のタグは消す
                                    For wCntSpan = xTextNode.ChildNodes.Count - 1 To 1 Step -1
                                        xTextNode.RemoveChild(xTextNode.ChildNodes(wCntSpan))
                                    Next
                                End If
                            Else
                                wNode = xDoc.CreateTextNode(xTextTags.TextTags(wCnt).NodeValue)
                                ' Without a tspan, the whole content of the text element is
                                ' replaced by the merged text.
                                xTextNode.InnerText = xTextTags.TextTags(wCnt).NodeValue
                            End If
                        End If
                    End If
                Next
            End If
        Next wCnt
        For wCnt = 0 To xTextTags.Length - 1
            If xTextTags.TextTags(wCnt).Delete Then
                '先行してマージされたノードに吸収されたノードは削除する
                For Each xNode In xTextNodes
                    xTextNode = xNode
                    XATT = xTextNode.Attributes.GetNamedItem(sidAttr)
                    If XATT IsNot Nothing Then
                        If XATT.Value = xTextTags.TextTags(wCnt).Nodeid Then
                            xItemNode = xTextNode
                            ' Removal goes through the parent, so the element is detached wherever
                            ' it sits, and Exit For ends the walk right after it.
                            xOldNode = xTextNode.ParentNode.RemoveChild(xItemNode)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        Exit Function
Err_Handler:
        ReplaceMargedTextNodes = Err.Number
        Err.Clear()
    End Function
    ''' <summary>
    ''' Builds a new text element for SVGText and appends it as the root's last child, so it is
    ''' painted above earlier content. It stores the new node in SVGText.xNode and returns the
    ''' root's first child, not the new node.
    ''' </summary>
    Private Function SetTextNode(ByVal SVGText As SVGTextTag, ByVal xNode As XmlNode) As XmlNode
        Dim xFirstNode As XmlNode = Nothing
        Dim wSQ As String
        Dim wDQ As String
        Dim xtextNode As XmlNode
        Dim xtextAtt As XmlAttribute
        Dim xtspanNode As XmlNode
        Dim wnode As XmlText
        Dim wCnt As Integer
        Dim wCnt1 As Integer
        Dim wN As String
        Dim HasTspan As Boolean = False

        wSQ = "'"
        wDQ = """"
        xtextNode = xDoc.CreateElement(ItemTag)
        ' The element is created with no namespace when IsodrawSVG is set, and in SVGNS otherwise;
        ' the tspan below follows the same rule.
        If IsodrawSVG Then
            xtextNode = xDoc.CreateNode(XmlNodeType.Element, CONST_textTagName, "")
        Else

            xtextNode = xDoc.CreateNode(XmlNodeType.Element, CONST_textTagName, SVGNS)
        End If

        xtextAtt = xDoc.CreateAttribute(sidAttr)
        xtextAtt.Value = SVGText.Nodeid
        xtextNode.Attributes.SetNamedItem(xtextAtt)
        ' All of xNode's attributes are copied after the sid is set. SetNamedItem replaces an
        ' attribute of the same name, so an sid on xNode overrides SVGText.Nodeid.
        If xNode.Attributes.Count > 0 Then
            For wCnt = 0 To xNode.Attributes.Count - 1
                wN = xNode.Attributes.Item(wCnt).Name
                xtextAtt = xDoc.CreateAttribute(wN)
                xtextAtt.Value = xNode.Attributes.Item(wCnt).Value
                xtextNode.Attributes.SetNamedItem(xtextAtt)
            Next
        End If
        If xNode.ChildNodes.Count > 0 Then
            For wCnt = 0 To xNode.ChildNodes.Count - 1
                ' Only the first tspan child is copied, with its attributes, and it receives the
                ' item's full text instead of its own content.
                If xNode.ChildNodes.Item(wCnt).Name = tspanTag Then
                    If IsodrawSVG Then
                        xtspanNode = xDoc.CreateNode(XmlNodeType.Element, tspanTag, "")
                    Else
                        xtspanNode = xDoc.CreateNode(XmlNodeType.Element, tspanTag, SVGNS)
                    End If
                    wnode = xDoc.CreateTextNode(SVGText.NodeValue)
                    xtspanNode.InnerText = SVGText.NodeValue
                    HasTspan = True
                    If xNode.ChildNodes.Item(wCnt).Attributes.Count > 0 Then
                        For wCnt1 = 0 To xNode.ChildNodes.Item(wCnt).Attributes.Count - 1
                            wN = xNode.ChildNodes.Item(wCnt).Attributes.Item(wCnt1).Name
                            xtextAtt = xDoc.CreateAttribute(wN)
                            xtextAtt.Value = xNode.ChildNodes.Item(wCnt).Attributes.Item(wCnt1).Value
                            xtspanNode.Attributes.SetNamedItem(xtextAtt)
                        Next
                    End If
                    xtextNode.AppendChild(xtspanNode)

                    Exit For
                End If
            Next
        Else
            xtextNode.InnerText = SVGText.NodeValue
            HasTspan = True
        End If
        ' When xNode has children but none of them is a tspan, the text is placed directly in the
        ' new element.
        If Not HasTspan Then
            xtextNode.InnerText = SVGText.NodeValue
        End If
        xtextNode = xDoc.DocumentElement.AppendChild(xtextNode)
        xFirstNode = xDoc.DocumentElement.FirstChild
        SVGText.xNode = xtextNode
        Return xFirstNode

    End Function
    ''' <summary>
    ''' Removes the first text element whose sid equals xId and returns True. It returns False when
    ''' no element matches or when an error is raised.
    ''' </summary>
    Public Function RemoveTextNode(ByVal xId As String) As Boolean
        Dim xTextNodes As XmlNodeList = xDoc.GetElementsByTagName(CONST_textTagName)
        Dim XItem As XmlElement
        Dim XAtt As XmlElement
        Dim XParentNode As XmlElement
        Dim wsid As String
        On Error GoTo Err_Handler
        RemoveTextNode = False
        If xTextNodes.Count > 0 Then
            For Each XItem In xTextNodes
                ' GetAttribute is used so that elements without an sid are compared rather than
                ' raising an error.
                wsid = XItem.GetAttribute(sidAttr)
                If wsid = xId Then
                    XParentNode = XItem.ParentNode
                    XParentNode.RemoveChild(XItem)
                    Return True
                End If
            Next
        End If

        Exit Function
Err_Handler:
        If Err.Number Then
            Err.Clear()
            Return False
        End If
    End Function
End Class
