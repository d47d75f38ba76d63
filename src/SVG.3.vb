' Holds helpers that read and rewrite the SVG document in the shared xDoc: they parse matrix and
' style strings, add or remove attributes and elements, and rewrite numbers in exponent notation
' as plain decimals. Every method reads xDoc, so a document must be loaded first. The tree walkers
' recurse over ChildNodes starting at the document element and report an Integer status: 0 for
' success, -1 for an empty start node or a caught exception, or the number of an error caught by
' On Error. ChangeExpToDbl drives ChangeExpToDblNodes, which passes transform values to
' ChangeTransformPara and style values to ChangeStrokeWidthPara, and both convert each number
' through ExpToDbl.
Partial Public Class SVG

    ''' <summary>
    ''' Returns the numbers inside the first "(" and the first ")" of a matrix value, joined by ":".
    ''' For example, "matrix(1 0 0 1 10.5 -3)" gives "1:0:0:1:10.5:-3". A value without "matrix"
    ''' gives "", and so does one with a missing parenthesis.
    ''' </summary>
    Private Function GetMatrixParameter(ByVal wStr As String) As String
        On Error GoTo L1
        Dim li As Integer
        Dim mm As String
        Dim pFLG As Boolean

        GetMatrixParameter = ""

        If InStr(wStr, "matrix") = 0 Then
            Exit Function
        End If

        If InStr(wStr, "(") = 0 Then
            GoTo L1
        End If
        If InStr(wStr, ")") = 0 Then
            GoTo L1
        End If

        pFLG = False
        ' If ")" comes before "(", the length is negative and Mid raises an error, which falls to
        ' L1 and returns "".
        mm = Trim(Mid(wStr, InStr(wStr, "(") + 1, InStr(wStr, ")") - InStr(wStr, "(") - 1))
        For li = 1 To Len(mm)
            If Mid(mm, li, 1) Like "[-0-9.]" Then
                If pFLG = False Then
                    ' A ":" goes in only before the second and later tokens. A "-" in the middle
                    ' of a run stays in that token, so "1-2" is one token, not two.
                    If Len(Trim(GetMatrixParameter)) > 0 Then
                        GetMatrixParameter = GetMatrixParameter + ":"
                    End If
                    pFLG = True
                End If
                If pFLG = True Then
                    GetMatrixParameter = GetMatrixParameter + Mid(mm, li, 1)
                End If
            Else
                ' Tabs, spaces, line breaks and commas only end the current token. Any other
                ' character, such as the "e" in "1e-5", drops to L1 and the whole result becomes
                ' "".
                If Mid(mm, li, 1) = vbTab Or Mid(mm, li, 1) = " " Or Mid(mm, li, 1) = vbCr Or Mid(mm, li, 1) = vbLf Or Mid(mm, li, 1) = "," Then
                    If pFLG = True Then
                        pFLG = False
                    End If
                Else
                    GoTo L1
                End If
            End If
        Next
        Exit Function
L1:
        If Err().Number <> 0 Then
            Err().Clear()
        End If
        GetMatrixParameter = ""
    End Function

    ''' <summary>
    ''' Finds a property in a "name:value;name:value" string. Keys are trimmed and compared without
    ''' regard to case, and the first match with a non-empty value wins. For example, ("fill:red;
    ''' Stroke-Width : 2", "stroke-width") returns "2". An empty or blank style returns "".
    ''' </summary>
    Private Function GetStyleParameter(ByVal wStyle As String, ByVal StyleName As String) As String
        GetStyleParameter = ""

        If Len(Trim(wStyle)) = 0 Then
            Exit Function
        End If

        Dim li As Integer
        Dim wSts() As String
        wSts = Split(wStyle, ";")
        For li = 0 To wSts.Length - 1
            If Len(Trim(wSts(li))) > 0 Then
                Dim wChld() As String
                wChld = Split(wSts(li), ":")
                If wChld.Length > 1 Then
                    ' StyleName itself is not trimmed. Only the text between the first and second
                    ' ":" is taken, so "a:b:c" yields "b" for key "a".
                    If StrConv(Trim(wChld(0)), vbLowerCase) = StrConv(StyleName, vbLowerCase) AndAlso Len(Trim(wChld(1))) > 0 Then
                        GetStyleParameter = Trim(wChld(1))
                        Exit For
                    End If
                End If
            End If
        Next li
    End Function

    ''' <summary>
    ''' Creates the attribute through xDoc and sets it on Node, replacing any attribute with the
    ''' same name. Returns 0, or the error number if creating or setting it fails, for example when
    ''' Node belongs to a different XmlDocument.
    ''' </summary>
    Private Function AddAttribute(ByRef Node As Xml.XmlNode, ByVal xAttrName As String, ByVal xAttrValue As String) As Integer
        On Error GoTo L0
        AddAttribute = 0

        Dim xAttrX As Xml.XmlAttribute
        xAttrX = xDoc.CreateAttribute(xAttrName)
        xAttrX.Value = xAttrValue
        Node.Attributes.SetNamedItem(xAttrX)
        Exit Function

L0:
        If Err().Number <> 0 Then
            AddAttribute = Err().Number
            Err().Clear()
        End If
    End Function


    Public Function AddBrideliaSVGAttributes() As Integer

    End Function

    ''' <summary>
    ''' Appends a fixed label and the application's Major:Minor:Revision version to the first
    ''' comment node directly under the document. Comments nested inside elements are not searched.
    ''' Returns -1 when the document has no child nodes. If no top-level comment exists it changes
    ''' nothing and returns 0.
    ''' </summary>
    Private Function AddBrideliaNodeComment() As Integer
        On Error GoTo L0
        AddBrideliaNodeComment = 0

        If xDoc.ChildNodes.Count = 0 Then
            AddBrideliaNodeComment = -1
            Exit Function
        End If

        Dim xChil As Xml.XmlNode
        Dim xColList As Xml.XmlNodeList
        xColList = xDoc.ChildNodes
        For Each xChil In xColList
            If xChil.NodeType = Xml.XmlNodeType.Comment Then
                xChil.Value = xChil.Value & " Arrange: bridelia Publisher Version" & My.Application.Info.Version.Major.ToString() & ":" & My.Application.Info.Version.Minor.ToString() & ":" & My.Application.Info.Version.Revision.ToString()
                Exit For
            End If
        Next
        Exit Function

L0:
        If Err().Number <> 0 Then
            AddBrideliaNodeComment = Err().Number
            Err().Clear()
        End If
    End Function

    ''' <summary>
    ''' Starts the metadata removal at the document element with the flag cleared. The recursive
    ''' status is discarded, so -1 is returned only when an exception escapes here, such as when
    ''' xDoc is Nothing.
    ''' </summary>
    Private Function RemoveMetaDataNode() As Integer

        RemoveMetaDataNode = 0


        Try
            Dim xRetX As Integer
            xRetX = RemoveMetaDataNodes(xDoc.DocumentElement, False)
        Catch ex As Exception

            RemoveMetaDataNode = -1
        End Try

    End Function

    ''' <summary>
    ''' Searches depth-first for an element named "metadata" and removes it from its parent. After a
    ''' removal, wFLG stops any further descent into the remaining siblings at this level. Returns
    ''' 0, or the number of a caught error.
    ''' </summary>
    Public Function RemoveMetaDataNodes(ByVal mNode As Xml.XmlNode, ByVal wFLG As Boolean) As Integer
        On Error GoTo L0
        RemoveMetaDataNodes = 0

        If wFLG Then
            'すでに子Nodeに存在していた場合は実行しない
            Exit Function
        End If

        Dim xColList As Xml.XmlNodeList

        xColList = mNode.ChildNodes
        If mNode.ChildNodes.Count = 0 Then

            Exit Function
        End If

        Dim xChild As Xml.XmlNode
        For Each xChild In xColList
            If xChild.NodeType = Xml.XmlNodeType.Element Then
                ' Name is the qualified name, so an element with a prefix such as "svg:metadata"
                ' does not match.
                If StrConv(xChild.Name, vbLowerCase) = "metadata" Then
                    Dim xParent As Xml.XmlNode
                    Dim XRmv As Xml.XmlNode
                    xParent = xChild.ParentNode
                    XRmv = xParent.RemoveChild(xChild)
                    wFLG = True
                    Continue For
                End If
            End If

            If xChild.HasChildNodes And Not wFLG Then
                Dim wRet As Integer
                wRet = RemoveMetaDataNodes(xChild, wFLG)

                ' wFLG is passed ByVal, so a removal made inside the recursive call does not set
                ' this level's flag. This level stops early only when the recursive call returns a
                ' non-zero status.
                If wFLG Or wRet Then
                    Exit Function
                End If
            End If
        Next

        Exit Function

L0:
        If Err().Number <> 0 Then
            RemoveMetaDataNodes = Err().Number
            Err().Clear()
        End If

    End Function

    ''' <summary>
    ''' Walks the subtree depth-first and reads the InnerXml of each element named
    ''' CONST_textTagName. Returns -1 when called on a node with no children, and the error number
    ''' when a read fails.
    ''' </summary>
    Private Function GetTextNodes(ByVal Node As Xml.XmlNode) As Integer
        On Error GoTo L0
        GetTextNodes = 0

        Dim xNodes As Xml.XmlNodeList
        Dim wRet As Integer

        Dim mStr As String
        If Node.ChildNodes.Count > 0 Then
            xNodes = Node.ChildNodes
        Else
            GetTextNodes = -1
            Exit Function
        End If

        Dim xChil As Xml.XmlNode
        For Each xChil In xNodes
            If xChil.NodeType = Xml.XmlNodeType.Element Then
                If xChil.Name = CONST_textTagName Then
                    mStr = xChil.InnerXml
                End If
            End If

            If xChil.HasChildNodes Then
                ' Recursion happens only for nodes that have children, so a nested call never
                ' returns -1. A non-zero result here can only be an error number, and it ends the
                ' walk at this level.
                wRet = GetTextNodes(xChil)
                If wRet Then
                    Exit Function
                End If
            End If
        Next
        Exit Function

L0:
        If Err().Number <> 0 Then
            GetTextNodes = Err().Number
            Err().Clear()
        End If

    End Function

    ''' <summary>
    ''' Numbers every CONST_textTagName element in document order through the sidAttr attribute,
    ''' starting at 0, so idCnt ends equal to the element count. For example, three text elements
    ''' get 0, 1 and 2, and idCnt is 3.
    ''' </summary>
    Private Function AddIDAttributes() As Integer

        AddIDAttributes = 0

        Dim xNodes As Xml.XmlNodeList

        xNodes = xDoc.GetElementsByTagName(CONST_textTagName)
        If xNodes.Count = 0 Then
            AddIDAttributes = -1
            ' No error is set on this path, so L0 keeps the -1. idCnt keeps whatever value it had
            ' before the call.
            GoTo L0
        End If

        Dim xElem As Xml.XmlElement
        idCnt = 0
        For Each xElem In xNodes
            ' idCnt is an Integer passed where SetAttribute expects a string, so it is converted
            ' implicitly.
            xElem.SetAttribute(sidAttr, idCnt)
            idCnt = idCnt + 1
        Next

        Exit Function

L0:
        If Err().Number <> 0 Then
            AddIDAttributes = Err().Number
            Err().Clear()
        End If

    End Function

    ''' <summary>
    ''' Follows the same depth-first, stop-after-removal pattern as RemoveMetaDataNodes, but matches
    ''' the qualified name "i:pgf" exactly, with case counted.
    ''' </summary>
    Private Function RemovePGFNode(ByVal mNode As Xml.XmlNode, ByVal wFLG As Boolean) As Integer
        On Error GoTo L0
        RemovePGFNode = 0

        If wFLG Then
            'すでに子Nodeに存在していた場合は実行しない
            Exit Function
        End If

        Dim xColList As Xml.XmlNodeList

        xColList = mNode.ChildNodes
        If mNode.ChildNodes.Count = 0 Then

            Exit Function
        End If

        Dim xChild As Xml.XmlNode
        For Each xChild In xColList
            If xChild.NodeType = Xml.XmlNodeType.Element Then
                If xChild.Name = "i:pgf" Then
                    Dim xParent As Xml.XmlNode
                    Dim XRmv As Xml.XmlNode
                    xParent = xChild.ParentNode
                    XRmv = xParent.RemoveChild(xChild)
                    wFLG = True
                    Continue For
                End If
            End If

            If xChild.HasChildNodes And Not wFLG Then
                Dim wRet As Integer
                wRet = RemovePGFNode(xChild, wFLG)

                If wFLG Or wRet Then
                    Exit Function
                End If
            End If
        Next

        Exit Function

L0:
        If Err().Number <> 0 Then
            RemovePGFNode = Err().Number
            Err().Clear()
        End If
    End Function

    ''' <summary>
    ''' Runs the exponent conversion from the document element. The walker's status is ignored, so
    ''' only an exception escaping here makes the result -1.
    ''' </summary>
    Public Function ChangeExpToDbl() As Integer

        ChangeExpToDbl = 0

        Try
            Dim wRet As Integer
            Dim xNode As Xml.XmlNode
            xNode = xDoc.DocumentElement
            wRet = ChangeExpToDblNodes(xNode)


        Catch ex As Exception
            ChangeExpToDbl = -1
        End Try

    End Function

    ''' <summary>
    ''' Rewrites exponent-notation numbers in three kinds of attribute on every element:
    ''' transformAttr values, StrokeWidthAttr values and "style" values. It then recurses into each
    ''' child that has children.
    ''' </summary>
    Private Function ChangeExpToDblNodes(ByRef Node As Xml.XmlNode) As Integer
        On Error GoTo L2
        ChangeExpToDblNodes = 0

        Dim xNodes As Xml.XmlNodeList
        Dim wRet As Integer
        Dim mStr As String

        If Node.ChildNodes.Count = 0 Then
            ' Setting Err().Number does not raise an error. The jump carries -1 to L2, which
            ' returns it.
            Err().Number = -1
            GoTo L2
        Else
            xNodes = Node.ChildNodes
        End If

        Dim xChil As Xml.XmlNode
        For Each xChil In xNodes
            If xChil.NodeType = Xml.XmlNodeType.Element Then
                If xChil.Attributes.Count > 0 Then

                    For Each xAttr As Xml.XmlAttribute In xChil.Attributes
                        Select Case xAttr.Name
                            Case transformAttr
                                ' After "matrix" is removed from the lowercased value, any letter
                                ' other than "e" blocks the rewrite. So "matrix(1 0 0 1 2e-5 3)"
                                ' is converted, but "translate(5) matrix(...)" is left as it is.
                                If InStr(StrConv(xAttr.Value, vbLowerCase), "matrix") > 0 And Not (Replace(StrConv(xAttr.Value, vbLowerCase), "matrix", "") Like "*[a-df-z]*") Then
                                    mStr = ChangeTransformPara(xAttr.Value)
                                    xAttr.Value = mStr
                                End If
                            Case StrokeWidthAttr
                                ' Only negative exponents such as "1E-05" are converted. "1E+05"
                                ' stays unchanged.
                                If InStr(StrConv(xAttr.Value, vbUpperCase), "E-") > 0 Then
                                    xAttr.Value = ExpToDbl(xAttr.Value)
                                End If
                            Case "style"
                                ' The attribute's child nodes carry its text. An empty result
                                ' means nothing was rebuilt, so the original value is kept.
                                mStr = ChangeStrokeWidthPara(xAttr.ChildNodes)
                                If Len(mStr) > 0 Then
                                    xAttr.Value = mStr
                                End If
                        End Select
                    Next
                End If
            End If

            If xChil.HasChildNodes Then
                ' Statuses from child subtrees are ignored, so an error in one subtree does not
                ' stop the walk of its siblings.
                wRet = ChangeExpToDblNodes(xChil)
            End If
        Next
        Exit Function

L2:
        ChangeExpToDblNodes = Err().Number
        Err().Clear()

    End Function

    ''' <summary>
    ''' Builds "matrix(...)" from the array, with its entries separated by spaces. Missing or blank
    ''' entries become "0". For example, {"1", "", "0"} gives "matrix(1 0 0 0 0 0)".
    ''' </summary>
    Private Function SetTransformPara(ByVal wAray() As String) As String

        On Error GoTo L0

        SetTransformPara = ""

        If wAray.Length < 6 Then
            ' Pads a short array to exactly six entries. Longer arrays are kept whole.
            ReDim Preserve wAray(5)
        End If

        Dim cnt As Integer

        Dim strSEP As String
        strSEP = ""
        For cnt = 0 To wAray.Length - 1
            If cnt = 0 Then
                If wAray(cnt) Is Nothing OrElse wAray(cnt).Trim.Length = 0 Then
                    strSEP = "0"
                Else
                    strSEP = wAray(cnt)
                End If
            Else
                If wAray(cnt) Is Nothing OrElse wAray(cnt).Trim.Length = 0 Then
                    strSEP = strSEP & " 0"
                Else
                    strSEP = strSEP & " " & wAray(cnt)
                End If
            End If
        Next

        SetTransformPara = "matrix(" & strSEP & ")"

        Exit Function
L0:
        SetTransformPara = ""
        Err().Clear()
    End Function

    ''' <summary>
    ''' Rebuilds a matrix transform with each number passed through ExpToDbl. For example, "matrix(1
    ''' 0 0 1 1E-30 2)" becomes "matrix(1 0 0 1 0.0000000000000000000000000001 2 )". Any error
    ''' returns "".
    ''' </summary>
    Private Function ChangeTransformPara(ByVal wStr As String) As String
        On Error GoTo L0

        ChangeTransformPara = ""

        ' Spaces and tabs become commas before the split. So "1, 0" yields an empty piece, which
        ' ExpToDbl returns unchanged, leaving a double space in the output.
        wStr = Replace(wStr, " ", ",")
        wStr = Replace(wStr, vbTab, ",")
        wStr = Replace(StrConv(wStr, vbLowerCase), "matrix", "")
        wStr = Replace(wStr, "(", "")
        wStr = Replace(wStr, ")", "")

        Dim mStr() As String
        mStr = Split(wStr, ",")

        Dim WLi As Integer
        For WLi = 0 To mStr.Length - 1
            mStr(WLi) = ExpToDbl(mStr(WLi))
        Next

        ChangeTransformPara = "matrix("

        ' Each number is followed by one space, so the text always ends with " )".
        For WLi = 0 To mStr.Length - 1
            ChangeTransformPara = ChangeTransformPara & mStr(WLi) & " "
        Next
        ChangeTransformPara = ChangeTransformPara & ")"

        Exit Function
L0:
        ChangeTransformPara = ""
        Err().Clear()
    End Function

    ''' <summary>
    ''' Returns True when each character checked is a digit, or is also allowed to be "." when
    ''' SetCamma is True. For example, "12.5" passes with SetCamma True and fails with it False, and
    ''' "-1" always fails. An empty string returns True.
    ''' </summary>
    Private Function CheckNumeric(ByVal wStr As String, ByVal SetCamma As Boolean) As Boolean
        On Error GoTo L0
        CheckNumeric = True

        Dim wLi As Integer
        For wLi = 1 To Len(Trim(wStr))
            If SetCamma Then
                If (Mid(wStr, wLi, 1) < "0" Or "9" < Mid(wStr, wLi, 1)) And "." <> Mid(wStr, wLi, 1) Then
                    Return False
                End If
            Else

                If Mid(wStr, wLi, 1) < "0" Or "9" < Mid(wStr, wLi, 1) Then
                    Return False
                End If
            End If
        Next

        Exit Function
L0:
        If Err().Number Then
            CheckNumeric = False
            Err().Clear()
        End If

    End Function

    ''' <summary>
    ''' Splits wStr on wSep and converts each piece that contains "e-" to a plain Decimal string.
    ''' The pieces are rejoined with "," whatever wSep was. If any conversion fails, the input is
    ''' returned unchanged.
    ''' </summary>
    Private Function ExpToDbl1(ByVal wStr As String, ByVal wSep As String) As String
        On Error GoTo L0

        Dim rtStr As String
        rtStr = ""

        Dim wArDt() As String

        wArDt = Split(wStr, wSep)

        Dim wCng As Double
        Dim wLi As Integer

        For wLi = 0 To wArDt.Length - 1
            If InStr(StrConv(wArDt(wLi), vbLowerCase), "e-") > 0 Or InStr(StrConv(wArDt(wLi), vbLowerCase), "E-") > 0 Then
                wCng = wArDt(wLi)

                ' Decimal holds at most 28 decimal places, so magnitudes below 10^-28, and zero
                ' written as "0e-5", are replaced by the smallest positive value it can show. For
                ' example, "3e-40" becomes "0.0000000000000000000000000001".
                If Math.Abs(wCng) < 10 ^ -28 Then
                    wArDt(wLi) = "0.0000000000000000000000000001"
                Else
                    wArDt(wLi) = CDec(wArDt(wLi))
                End If
            End If
            rtStr = rtStr & wArDt(wLi) & ","
        Next

        ' Removes the comma added after the last piece.
        If Mid(rtStr, Len(rtStr), 1) = "," Then
            Return Mid(rtStr, 1, Len(rtStr) - 1)
        End If

        Return rtStr
L0:
        ExpToDbl1 = wStr
        Err().Clear()
    End Function

    ''' <summary>
    ''' Converts one numeric string to Decimal text, which never uses exponent notation. For
    ''' example, "1e-30" becomes "0.0000000000000000000000000001". Text that is not numeric,
    ''' including "", is returned unchanged.
    ''' </summary>
    Private Function ExpToDbl(ByVal wStr As String) As String
        On Error GoTo L0

        ExpToDbl = ""
        Dim wCng As Double
        wCng = wStr

        ' Exact zero is excluded, so "0E-05" goes through CDec and stays zero instead of becoming
        ' the smallest step.
        If 0 < Math.Abs(wCng) And Math.Abs(wCng) < 10 ^ -28 Then
            wStr = "0.0000000000000000000000000001"
        Else
            wStr = CDec(wStr)
        End If

        Return wStr
L0:
        If Err().Number <> 0 Then
            ExpToDbl = wStr
            Err().Clear()
        End If

    End Function

    ''' <summary>
    ''' Rebuilds a style value from the attribute's Text and EntityReference children. The entries
    ''' are split on ";" and rejoined in order. An entry whose name before ":" is StrokeWidthAttr
    ''' has its value converted when it contains "E-". Returns "" when there is no text.
    ''' </summary>
    Private Function ChangeStrokeWidthPara(ByVal xNodes As Xml.XmlNodeList) As String

        On Error GoTo L0

        ChangeStrokeWidthPara = ""

        Dim xChil As Xml.XmlNode
        Dim mStr() As String
        Dim lgt As Integer
        Dim wNm() As String

        For Each xChil In xNodes
            Select Case xChil.NodeType
                Case Xml.XmlNodeType.EntityReference
                    mStr = Split(Trim(xChil.Value), ";")
                    If UBound(mStr) >= 0 And Len(Trim(mStr(0))) > 0 Then
                        For lgt = 0 To mStr.Length - 1
                            wNm = Split(mStr(lgt), ":")
                            ' The name is compared exactly, with no trimming and with case
                            ' counted, so " " plus the name does not match.
                            If wNm(0) = StrokeWidthAttr Then

                                If InStr(StrConv(wNm(1), vbUpperCase), "E-") > 0 Then
                                    wNm(1) = ExpToDbl(wNm(1))
                                End If
                                ' A ";" goes in only between entries, so the first entry never
                                ' starts with one.
                                If Len(Trim(ChangeStrokeWidthPara)) > 0 Then
                                    ChangeStrokeWidthPara = ChangeStrokeWidthPara & ";" & wNm(0) & ":" & wNm(1)
                                Else
                                    ChangeStrokeWidthPara = wNm(0) & ":" & wNm(1)
                                End If
                            Else
                                If Len(Trim(ChangeStrokeWidthPara)) > 0 Then
                                    ChangeStrokeWidthPara = ChangeStrokeWidthPara & ";" & mStr(lgt)
                                Else
                                    ChangeStrokeWidthPara = mStr(lgt)
                                End If
                            End If
                        Next
                    End If
                Case Xml.XmlNodeType.Text
                    mStr = Split(Trim(xChil.Value), ";")
                    If UBound(mStr) >= 0 And Len(Trim(mStr(0))) > 0 Then
                        For lgt = 0 To mStr.Length - 1
                            wNm = Split(mStr(lgt), ":")
                            If wNm(0) = StrokeWidthAttr Then

                                If InStr(StrConv(wNm(1), vbUpperCase), "E-") > 0 Then
                                    wNm(1) = ExpToDbl(wNm(1))
                                End If
                                If Len(Trim(ChangeStrokeWidthPara)) > 0 Then
                                    ChangeStrokeWidthPara = ChangeStrokeWidthPara & ";" & wNm(0) & ":" & wNm(1)
                                Else
                                    ChangeStrokeWidthPara = wNm(0) & ":" & wNm(1)
                                End If
                            Else
                                If Len(Trim(ChangeStrokeWidthPara)) > 0 Then
                                    ChangeStrokeWidthPara = ChangeStrokeWidthPara & ";" & mStr(lgt)
                                Else
                                    ChangeStrokeWidthPara = mStr(lgt)
                                End If
                            End If
                        Next
                    End If
            End Select
        Next

        Exit Function
L0:
        Err().Clear()
    End Function

    ''' <summary>
    ''' Returns the root element's "width" attribute converted to Long. If the attribute is missing,
    ''' the result is 0. "100" gives 100, while "100px" raises InvalidCastException and gives -1. An
    ''' overflowing value raises OverflowException, which is not caught here.
    ''' </summary>
    Public ReadOnly Property GetWidth() As Long
        Get
            Dim xAttr As Xml.XmlAttribute
            Dim xNode As Xml.XmlNode
            Dim xNMap As Xml.XmlNamedNodeMap
            GetWidth = 0
            Try
                xNode = xDoc.DocumentElement
                xNMap = xNode.Attributes

                For Each xAttr In xNMap
                    If xAttr.Name = "width" Then
                        ' The conversion goes through VB rounding, so "10.6" gives 11 and "10.5"
                        ' gives 10.
                        GetWidth = xAttr.Value
                    End If
                Next
            Catch ex As NullReferenceException
                ' Also reached when xDoc or its root is Nothing.
                Return -1
            Catch ex As InvalidCastException
                Return -1
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Reads "height" the same way GetWidth reads "width": missing gives 0, and unparsable text or
    ''' no document gives -1.
    ''' </summary>
    Public ReadOnly Property GetHeight() As Long
        Get
            Dim xAttr As Xml.XmlAttribute
            Dim xNode As Xml.XmlNode
            Dim xNMap As Xml.XmlNamedNodeMap
            GetHeight = 0
            Try
                xNode = xDoc.DocumentElement
                xNMap = xNode.Attributes

                For Each xAttr In xNMap
                    If xAttr.Name = "height" Then
                        GetHeight = xAttr.Value
                    End If
                Next
            Catch ex As NullReferenceException
                Return -1
            Catch ex As InvalidCastException
                Return -1
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Stores in the shared count fields how many elements in the whole document match each of six
    ''' tag names, counting nested elements too. Returns their sum.
    ''' </summary>
    Private Function GetNodeList() As Long
        On Error GoTo L0

        GetNodeList = 0

        Dim xCount As Xml.XmlNodeList

        xCount = xDoc.GetElementsByTagName(pathTag)
        pathCnt = xCount.Count

        xCount = xDoc.GetElementsByTagName(CONST_textTagName)
        textCnt = xCount.Count

        xCount = xDoc.GetElementsByTagName(tspanTag)
        tspanCnt = xCount.Count

        xCount = xDoc.GetElementsByTagName("a")
        aCnt = xCount.Count

        xCount = xDoc.GetElementsByTagName("g")
        gCnt = xCount.Count

        xCount = xDoc.GetElementsByTagName(lineTag)
        lineCnt = xCount.Count

        ' The match is on the qualified name, so prefixed elements are not counted.
        Return pathCnt + textCnt + tspanCnt + aCnt + gCnt + lineCnt

L0:
        If Err().Number <> 0 Then
            ' On error the result is 0, but count fields already set before the failure keep their
            ' new values.
            GetNodeList = 0
            Err().Clear()
        End If
    End Function

End Class
