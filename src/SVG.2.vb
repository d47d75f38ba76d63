' Loads an SVG file into the shared XmlDocument xDoc, edits it, and writes it back out. Loading
' either reads the file directly or goes through CreateWorkSVG and then loads out.svg from the
' common application data folder. That second route is taken after a network exception, and always
' by the local-DTD variant. Saving mirrors this by writing in.svg there and passing it to
' BackWorkSVG. PreProcessForHotLink walks the loaded tree recursively and appends one xTextTags
' entry per text element, with position, font and transform data taken from the element, its
' attributes and its tspan children. Methods report integer codes with 0 meaning success, several
' add text to ErrMsgs, and both save methods set xDoc to Nothing on success, so a load must
' precede any further edit.
Imports System.IO
Imports System.IO.Compression
Imports System.Xml
Imports System.Text

Partial Public Class SVG
    ' SVG クラス
    ' Updated 2015/11/20
    ' Updated 2017/02/24

    Public Function AddCallOutCallors() As Integer
        ' Gives every text element whose style has no fill a fill built from
        ' HLConfig.CallOutColor, and leaves elements that already have a fill alone. Returns 0
        ' when all elements are visited and -1 if any exception occurs, in which case elements
        ' already handled stay changed.
        Try
            Dim Xe As XmlElement
            Dim SVGTextTagItr As XmlNodeList = xDoc.GetElementsByTagName(CONST_textTagName)
            For Each Xe In SVGTextTagItr
                Dim strFillColor As String
                Dim styleParameter As String = Xe.GetAttribute("style")
                ' GetAttribute returns an empty string for a missing attribute, so a length of 0
                ' covers both a missing and an empty style.
                If styleParameter.Length > 0 Then
                    strFillColor = GetStyleParameter(styleParameter, "fill")
                    If strFillColor.Length > 0 Then
                        ' すでにcolorが指定されているため何もしない
                    Else
                        With HLConfig
                            ' Each channel becomes two upper-case hex digits, padded with "00" and
                            ' cut by Right, e.g. R=255, G=5, B=128 gives "fill:#FF0580;".
                            strFillColor = "fill:#" & Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2) & ";"
                            ' Trailing spaces and semicolons are stripped before one semicolon is
                            ' added, so "stroke:red;" becomes "stroke:red;fill:#FF0580;" without a
                            ' doubled separator.
                            Xe.SetAttribute("style", styleParameter.TrimEnd().TrimEnd(";"c) & ";" & strFillColor)
                        End With
                    End If
                Else
                    ' styleが無いので作る
                    With HLConfig
                        strFillColor = "fill:#" & Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2) & ";"
                        Xe.SetAttribute("style", strFillColor)
                    End With
                End If
            Next
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Always loads through the work file: CreateWorkSVG is run on FileName, then out.svg in the
    ''' common application data folder is loaded. Returns 0 on success, -4 when CreateWorkSVG
    ''' returns nonzero, -1 when loading out.svg fails or a WebException escapes, -2 for a missing
    ''' file and -3 for malformed XML; the last two also set xDoc to Nothing.
    ''' </summary>
    Public Function FileLoad_UseLocalDTD() As Integer
        xDoc = New XmlDocument

        Try
            Dim Ret As Integer

            ' Prepare working SVG files.
            Ret = CreateWorkSVG(FileName.FullName)
            If Ret = 0 Then
                ' FileLoadWorkSVG replaces xDoc itself and reports its own errors to ErrMsgs, so
                ' this method only maps its nonzero result to -1.
                Ret = FileLoadWorkSVG(Application.CommonAppDataPath & "\out.svg")
                If Ret = 0 Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -4
            End If

        Catch ex As Net.WebException
            ' WEBのSVGを使うときの処理
            ' ・ネットワーク接続を促すなどの処理が必要

            Return -1

        Catch ex As FileNotFoundException
            xDoc = Nothing
            Return -2      ' ファイルが読めないエラー
        Catch Ex As XmlException
            xDoc = Nothing
            Return -3      ' XMLエラー

        End Try
    End Function

    ''' <summary>
    ''' Reads FileName directly into a fresh xDoc and returns 0 on success. A WebException triggers
    ''' a retry through CreateWorkSVG and out.svg. Missing files and XML errors return -2 and -3
    ''' with xDoc set to Nothing and nothing added to ErrMsgs.
    ''' </summary>
    Public Function FileLoad() As Integer
        '   目的：XMLをロードする
        '   戻り：0 成功　<0失敗

        Dim Ret As Integer
        xDoc = New XmlDocument

        Try
            xDoc.Load(FileName.FullName)
            Return 0
        Catch ex As Net.WebException
            ' WEBのSVGを使うときの処理
            ' ・ネットワーク接続を促すなどの処理が必要

            ' 修復可能なエラーの可能性あり？

            Dim ErrNum As Integer
            Dim ErrMessage As String

            ' Err.Number is captured before the fallback calls run, since later calls may
            ' overwrite it; when the fallback fails, the returned code is this captured number,
            ' not the fallback's result.
            ErrNum = Err.Number
            ' The message is built in advance but added to ErrMsgs only when the fallback fails; a
            ' successful retry leaves no message.
            ErrMessage = My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGLoadError & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName & ex.Message
            Ret = CreateWorkSVG(FileName.FullName)

            If Ret = 0 Then
                Ret = FileLoadWorkSVG(Application.CommonAppDataPath & "\out.svg")
                If Ret = 0 Then
                    Return 0
                Else
                    ErrMsgs.Add(ErrMessage)
                    Return ErrNum
                End If
            Else
                ErrMsgs.Add(ErrMessage)
                Return ErrNum
            End If

        Catch ex As FileNotFoundException
            xDoc = Nothing
            Return -2      ' ファイルが読めないエラー
        Catch Ex As XmlException
            xDoc = Nothing
            Return -3      ' XMLエラー

        End Try
    End Function

    ''' <summary>
    ''' Same load and fallback as FileLoad, except that missing-file and XML errors also add a
    ''' message naming the file to ErrMsgs before returning -2 or -3.
    ''' </summary>
    Public Function FileLoad_More() As Integer
        '   目的：XMLをロードする
        '   戻り：0 成功　<0失敗

        xDoc = New XmlDocument

        Try
            xDoc.Load(FileName.FullName)
            Return 0

        Catch ex As Net.WebException
            ' WEBのSVGを使うときの処理
            ' ・ネットワーク接続を促すなどの処理が必要

            ' 修復可能なエラーの可能性あり？

            Dim ErrNum As Integer
            Dim ErrMessage As String
            Dim Ret As Integer

            ErrNum = Err.Number
            ErrMessage = My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGLoadError & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName & ex.Message
            Ret = CreateWorkSVG(FileName.FullName)

            If Ret = 0 Then
                Ret = FileLoadWorkSVG(Application.CommonAppDataPath & "\out.svg")
                If Ret = 0 Then
                    Return 0
                Else
                    ErrMsgs.Add(ErrMessage)
                    Return ErrNum
                End If
            Else
                ErrMsgs.Add(ErrMessage)
                Return ErrNum
            End If

        Catch ex As FileNotFoundException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGIOError & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName & ex.Message)
            xDoc = Nothing
            Return -2      ' ファイルが読めないエラー
        Catch Ex As XmlException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGXMLExceptError & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName & Ex.Message)
            xDoc = Nothing
            Return -3      ' XMLエラー

        End Try
    End Function

    ''' <summary>
    ''' Replaces xDoc with a new document and loads wSvgFile into it, returning 0 on success. On a
    ''' network, missing-file or XML exception it adds a message to ErrMsgs and returns Err.Number.
    ''' xDoc is then left as the empty new document rather than Nothing, unlike the -2 and -3
    ''' branches of the other load methods.
    ''' </summary>
    Public Function FileLoadWorkSVG(wSvgFile As String) As Integer
        '   目的：XMLをロードする
        '   戻り：0 成功　<0失敗

        xDoc = New XmlDocument

        Try
            xDoc.Load(wSvgFile)
            Return 0

        Catch ex As Net.WebException
            ' WEBのSVGを使うときの処理
            ' ・ネットワーク接続を促すなどの処理が必要

            ' 修復可能なエラーの可能性あり？

            If ex.Response IsNot Nothing Then MsgBox(ex.Response.ToString)
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGLoadError & My.Resources.AP_FileName & ex.Message)
            Return Err.Number

        Catch ex As FileNotFoundException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGIOError & My.Resources.AP_FileName & ex.Message)
            Return Err.Number   ' ファイルが読めないエラー
        Catch Ex As XmlException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGXMLExceptError & My.Resources.AP_FileName & Ex.Message)
            Return Err.Number   ' XMLエラー

        End Try
    End Function

    ''' <summary>
    ''' Writes xDoc to the given path as indented UTF-8 without a byte-order mark, which is what the
    ''' False passed to UTF8Encoding selects, and returns 0. On success xDoc is set to Nothing, so
    ''' the document must be loaded again before further use. Only XmlException is caught and
    ''' reported; any other exception reaches the caller.
    ''' </summary>
    Public Function SaveFile(FileName As String) As Integer

        '   目的：XMLをUTF-8で保存する
        '   戻り：0 成功　<0失敗

        Dim OutPutSetting As Object = New System.Xml.XmlWriterSettings

        Try
            ' OutPutSetting is declared As Object, so these property sets are late bound and
            ' resolved at run time.
            OutPutSetting.Indent = True
            OutPutSetting.Encoding = New System.Text.UTF8Encoding(False)

            Using wt As XmlWriter = System.Xml.XmlWriter.Create(FileName, OutPutSetting)

                xDoc.WriteTo(wt)
                wt.Close()
            End Using
            xDoc = Nothing
            Return 0

        Catch ex As XmlException
            ' FileName here is the parameter, which shadows the class member of the same name, so
            ' the message names the target path rather than the loaded file.
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGSaveError & My.Resources.AP_FileName & My.Resources.AP_C & FileName & ex.Message)
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Saves through a work file: xDoc is written, indented four spaces, to in.svg in the common
    ''' application data folder. BackWorkSVG then turns that file into the output at FileName, and
    ''' its result is returned. Only XmlException is caught here, and xDoc is set to Nothing once
    ''' in.svg is written.
    ''' </summary>
    Public Function SaveFile_UseLocalDTD(FileName As String) As Integer

        '   目的：XMLをUTF-8で保存する
        '   戻り：0 成功　<0失敗

        Dim FileL As FileInfo
        Dim xwOut As System.Xml.XmlTextWriter
        Dim Ret As Integer

        Try
            FileL = New FileInfo(Application.CommonAppDataPath & "\in.svg")
            ' An older in.svg is removed before the writer creates the file again, so nothing from
            ' a previous save remains.
            If FileL.Exists Then FileL.Delete()
            xwOut = New XmlTextWriter(Application.CommonAppDataPath & "\in.svg", Encoding.UTF8)

            xwOut.Formatting = System.Xml.Formatting.Indented
            xwOut.Indentation = 4

            xDoc.Save(xwOut)

            ' Setting xwOut to Nothing after closing makes the Finally block skip it; if an error
            ' occurs before this point, the Finally block closes the still-open writer.
            xwOut.Close()
            xwOut = Nothing
            xDoc = Nothing

            Ret = BackWorkSVG(Application.CommonAppDataPath & "\in.svg", FileName)

            Return Ret
        Catch ex As XmlException
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_SVGSaveError & My.Resources.AP_FileName & My.Resources.AP_C & FileName & ex.Message)
            Return Err.Number
        Finally
            If xwOut IsNot Nothing Then xwOut.Close()
        End Try
    End Function


    ''' <summary>
    ''' Recursively walks the children of Node and appends an xTextTags.TextTags entry for every
    ''' element named CONST_textTagName. Each entry records the element's text, id, font size and
    ''' family, transform matrix and effective x and y. The array is grown to .Length + 1, the entry
    ''' is filled at index .Length, and .Length is increased once the entry is complete. Returns 0
    ''' after a full walk; a Node with no children, or any runtime error, goes to L5 and returns -1
    ''' or the error number.
    ''' </summary>
    Private Function PreProcessForHotLink(Node As XmlNode) As Integer
        Dim MatrixParas As Paras
        On Error GoTo L5
        '   目的：HOTリンクの前処理をする
        '
        '   戻り：０　成功　０以外の場合　エラー発生

        PreProcessForHotLink = 0

        With xTextTags
            If Node.ChildNodes.Count = 0 Then
                ' Setting Err.Number does not raise an error; control falls through to L5, which
                ' returns -1 and clears Err.
                Err.Number = -1
            Else
                Dim Nodes As XmlNodeList = Node.ChildNodes
                Dim xNode As XmlNode

                For Each xNode In Nodes
                    ' Find element of "g" lavel.
                    If xNode.NodeType = XmlNodeType.Element Then
                        If xNode.Name = CONST_textTagName Then
                            Dim Index As Integer = 0
                            ' ReDim Preserve with upper bound .Length makes the array one slot
                            ' longer than the current count, e.g. with 3 entries stored the
                            ' indices become 0 to 3 and the new entry goes in slot 3.
                            ReDim Preserve .TextTags(.Length)

                            .TextTags(.Length).NodeValue = Trim(xNode.InnerText)
                            .TextTags(.Length).Hotpoint = True
                            .TextTags(.Length).xNode = xNode
                            .TextTags(.Length).xRoot = New XmlDocument

                            ' These "0" defaults stand in for missing x or y attributes; they also
                            ' become the matrix translation if no transform is found.
                            .TextTags(.Length).x = "0"
                            .TextTags(.Length).y = "0"

                            Dim xAttr As XmlAttribute
                            Dim textXPosition As String
                            Dim textYPosition As String
                            Dim textMatrixXPosition As String
                            Dim textMatrixYPosition As String
                            Dim textTransformValue As String
                            Dim textMatrixParameter As String

                            textXPosition = ""
                            textYPosition = ""
                            textMatrixXPosition = ""
                            textMatrixYPosition = ""
                            textMatrixParameter = ""

                            If xNode.Attributes.Count > 0 Then
                                Dim textAttribs As XmlNamedNodeMap = xNode.Attributes
                                ' Attributes are handled in document order, so a plain font-size
                                ' attribute and a style font-size override each other depending on
                                ' which appears later.
                                For Each xAttr In textAttribs
                                    Select Case xAttr.Name
                                        Case sidAttr
                                            .TextTags(.Length).Nodeid = xAttr.Value
                                        Case "x"
                                            ' X座標
                                            .TextTags(.Length).x = xAttr.Value
                                            textXPosition = xAttr.Value
                                        Case "y"
                                            ' Y座標
                                            .TextTags(.Length).y = xAttr.Value
                                            textYPosition = xAttr.Value
                                        Case transformAttr
                                            '  Matrixの除去
                                            textTransformValue = xAttr.Value
                                            ' GetMatrixParameter yields the transform numbers as a
                                            ' colon-separated string; indices 4 and 5 of the split
                                            ' are the x and y translation of an SVG matrix(a b c d
                                            ' e f).
                                            textMatrixParameter = GetMatrixParameter(textTransformValue)

                                            ' Matrix座標の設定
                                            If Len(Trim(textMatrixParameter)) > 0 Then
                                                ' パラメータがあるばあい
                                                ReDim .TextTags(.Length).matrix(MatrixParas.Count - 1)

                                                ' Split replaces the array sized just above. A
                                                ' result with fewer than six parts makes the read of
                                                ' index 4 or 5 raise an error, which jumps to L5 and
                                                ' ends the whole walk.
                                                .TextTags(.Length).matrix = textMatrixParameter.Split(":")

                                                If Not (.TextTags(.Length).matrix(4)) Is Nothing Then
                                                    If .TextTags(.Length).matrix(4).Trim.Length > 0 Then
                                                        textMatrixXPosition = .TextTags(.Length).matrix(4)
                                                    End If
                                                End If
                                                If Not (.TextTags(.Length).matrix(5)) Is Nothing Then
                                                    If .TextTags(.Length).matrix(5).Trim.Length > 0 Then
                                                        textMatrixYPosition = .TextTags(.Length).matrix(5)
                                                    End If
                                                End If
                                            End If

                                        ' The style attribute supplies the font size and family.
                                        ' When it lacks them, StdFontSize and StdFontFamily are
                                        ' stored, so the later Arial default does not apply to
                                        ' such elements.
                                        Case "style"
                                            ' Set Unit
                                            .TextTags(.Length).FontSizeUnit = StdFontSizeUnit
                                            Dim tmpMPParameter As String
                                            Dim tmpSizeParameter As String
                                            Dim FpInput As Boolean

                                            textTransformValue = xAttr.Value

                                            ' Continue. Search font-size parameter in Style attribute.
                                            tmpSizeParameter = GetStyleParameter(textTransformValue, "font-size")

                                            '  font-size でfontの大きさを取得する
                                            If Len(Trim(tmpSizeParameter)) > 0 Then
                                                tmpMPParameter = ""
                                                FpInput = False
                                                ' Digits and dots are collected, and scanning stops
                                                ' at the first digit after a dot, so units are
                                                ' dropped and one decimal is kept: "14px" gives "14"
                                                ' and "12.75px" gives "12.7". A value with no digits
                                                ' gives "", which is not Nothing and so escapes the
                                                ' StdFontSize default below.
                                                For Index = 1 To Len(Trim(tmpSizeParameter))
                                                    If IsNumeric(Mid(tmpSizeParameter, Index, 1)) Then
                                                        tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                                        If FpInput = True Then
                                                            Exit For
                                                        End If
                                                    Else
                                                        If Mid(tmpSizeParameter, Index, 1) = "." Then
                                                            tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                                            FpInput = True
                                                        End If
                                                    End If
                                                Next
                                                '  font-size style 指定があるばあい
                                                .TextTags(.Length).FontSize = tmpMPParameter
                                            Else
                                                ' font-size style 指定がないばあい
                                                .TextTags(.Length).FontSize = StdFontSize
                                            End If

                                            '  font-family でfontの名称を取得する
                                            tmpSizeParameter = GetStyleParameter(textTransformValue, "font-family")
                                            If Len(Trim(tmpSizeParameter)) > 0 Then
                                                ' font-family style 指定があるばあい
                                                .TextTags(.Length).FontFamily = tmpSizeParameter
                                            Else
                                                ' font-family style 指定がないばあい
                                                .TextTags(.Length).FontFamily = StdFontFamily
                                            End If

                                        ' A separate font-size attribute is stored as written,
                                        ' units included, without the digit extraction used for
                                        ' style.
                                        Case "font-size"
                                            ' font-size の処理
                                            .TextTags(.Length).FontSize = xAttr.Value
                                    End Select
                                Next
                            End If

                            '   Tspan処理
                            Dim chTSpanX As Double
                            Dim chTSpanY As Double
                            Dim spanX As String
                            Dim spanY As String

                            chTSpanX = 0
                            chTSpanY = 0
                            spanX = ""
                            spanY = ""

                            ' Tspan values override those from the text element: first each
                            ' tspan's own x, y, font-size and font-family attributes, then the
                            ' style of a tspan found by GetStyleParametersFromTspanElement. With
                            ' several tspans, the last one carrying a given attribute wins, since
                            ' each pass overwrites spanX, spanY and the font fields.
                            If xNode.HasChildNodes Then
                                Dim tagChilds As XmlNodeList = xNode.ChildNodes
                                Dim tagChild As XmlNode
                                Dim tmpMPParameter As String
                                Dim tmpSizeParameter As String
                                Dim FpInput As Boolean

                                For Each tagChild In tagChilds
                                    If tagChild.NodeType = XmlNodeType.Element And tagChild.Name = tspanTag Then
                                        ' TextノードにTSpanが存在するばあい

                                        If tagChild.Attributes.Count > 0 Then
                                            ' Tspan 要素に属性タグが存在するとき
                                            ' 　　基本x, y, style fontsize などの設定を行う
                                            ' X、Yを取得すると共に、フォント関連の設定を行う
                                            If tagChild.Attributes.GetNamedItem("x") IsNot Nothing Then spanX = tagChild.Attributes.GetNamedItem("x").Value
                                            If tagChild.Attributes.GetNamedItem("y") IsNot Nothing Then spanY = tagChild.Attributes.GetNamedItem("y").Value

                                            Dim tspanElement As XmlElement = tagChild

                                            ' Continue. Search font-size parameter in Style attribute.
                                            tmpSizeParameter = tspanElement.GetAttribute("font-size")

                                            '  font-size でfontの大きさを取得する
                                            If Len(Trim(tmpSizeParameter)) > 0 Then
                                                tmpMPParameter = ""
                                                FpInput = False
                                                For Index = 1 To Len(Trim(tmpSizeParameter))
                                                    If IsNumeric(Mid(tmpSizeParameter, Index, 1)) Then
                                                        tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                                        If FpInput = True Then
                                                            Exit For
                                                        End If
                                                    Else
                                                        If Mid(tmpSizeParameter, Index, 1) = "." Then
                                                            tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                                            FpInput = True
                                                        End If
                                                    End If
                                                Next
                                                '  font-size style 指定があるばあい
                                                .TextTags(.Length).FontSize = tmpMPParameter
                                            End If

                                            '  font-family でfontの名称を取得する
                                            tmpSizeParameter = tspanElement.GetAttribute("font-family")
                                            If Len(Trim(tmpSizeParameter)) > 0 Then
                                                ' font-family style 指定があるばあい
                                                .TextTags(.Length).FontFamily = tmpSizeParameter
                                            End If

                                        End If
                                    End If
                                Next
                                ' GetStyleParametersFromTspanElement returns the style of the last
                                ' tspan child that has one, or "" if none; in that case the
                                ' lookups below find nothing and earlier font values stay.
                                textTransformValue = GetStyleParametersFromTspanElement(xNode)

                                ' Get font-size from tspan element
                                tmpSizeParameter = GetStyleParameter(textTransformValue, "font-size")
                                If Len(Trim(tmpSizeParameter)) > 0 Then
                                    tmpMPParameter = ""
                                    FpInput = False
                                    For Index = 1 To Len(Trim(tmpSizeParameter))
                                        If IsNumeric(Mid(tmpSizeParameter, Index, 1)) Then
                                            tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                            If FpInput = True Then
                                                Exit For
                                            End If
                                        Else
                                            If Mid(tmpSizeParameter, Index, 1) = "." Then
                                                tmpMPParameter = tmpMPParameter & Mid(tmpSizeParameter, Index, 1)
                                                FpInput = True
                                            End If
                                        End If
                                    Next
                                    '  font-size style 指定があるばあい
                                    .TextTags(.Length).FontSize = tmpMPParameter
                                End If

                                '  font-family でfontの名称を取得する
                                tmpSizeParameter = GetStyleParameter(textTransformValue, "font-family")
                                If Len(Trim(tmpSizeParameter)) > 0 Then
                                    ' font-family style 指定があるばあい
                                    .TextTags(.Length).FontFamily = tmpSizeParameter
                                End If
                            End If

                            ' Set standard font.
                            If .TextTags(.Length).FontFamily Is Nothing Then
                                .TextTags(.Length).FontFamily = "Arial"
                            End If
                            If .TextTags(.Length).FontSize Is Nothing Then
                                .TextTags(.Length).FontSize = StdFontSize
                            End If

                            ' Without a transform, the matrix is the identity with the text's own
                            ' x and y as translation. This fills only matrix and does not feed the
                            ' position computed below, which uses textMatrixXPosition and
                            ' textMatrixYPosition, still "" in this case.
                            If .TextTags(.Length).matrix Is Nothing Then
                                ReDim .TextTags(.Length).matrix(5)
                                .TextTags(.Length).matrix(0) = "1"
                                .TextTags(.Length).matrix(1) = "0"
                                .TextTags(.Length).matrix(2) = "0"
                                .TextTags(.Length).matrix(3) = "1"
                                .TextTags(.Length).matrix(4) = .TextTags(.Length).x
                                .TextTags(.Length).matrix(5) = .TextTags(.Length).y
                            End If

                            ' Modify x and y data by tspan element.
                            .TextTags(.Length).x = GetEffectivePostionValue(spanX, textXPosition, textMatrixXPosition)
                            .TextTags(.Length).y = GetEffectivePostionValue(spanY, textYPosition, textMatrixYPosition)

                            .Length += 1
                        End If
                    End If
                    ' Recursion happens for every child that has children, text elements included,
                    ' so nested groups are searched at any depth. The recursive call's result is
                    ' ignored, so an error inside a subtree does not change this call's return
                    ' value.
                    If xNode.HasChildNodes Then
                        Dim ret1 As Integer
                        ret1 = PreProcessForHotLink(xNode)
                    End If
                Next
                ' Exit Function skips L5, leaving the return value 0 set at the start.
                Exit Function
            End If
        End With
L5:
        If Err.Number <> 0 Then
            PreProcessForHotLink = Err.Number
            Call Err.Clear()
        Else
            PreProcessForHotLink = -1
        End If
    End Function

    ''' <summary>
    ''' Combines a base coordinate with a matrix translation: the tspan value is used when
    ''' non-empty, otherwise the text attribute, and the matrix value is added. Each string is
    ''' converted to Double implicitly, and an empty string or one that does not convert, such as
    ''' "10px", counts as 0. For example, ("", "10px", "100") gives 0 + 100 = 100.
    ''' </summary>
    Private Function GetEffectivePostionValue(valueFromTspan As String, valueFromTextAttribute As String, valueFromTextMatrix As String) As Double
        Dim TPos As Double = 0
        Dim RPos As Double = 0

        If valueFromTspan = "" Then
            ' Check tspan x position
            Try
                If valueFromTextAttribute <> "" Then
                    TPos = valueFromTextAttribute
                Else
                    TPos = 0
                End If
            Catch ex As Exception
                TPos = 0
            End Try
        Else
            ' Join tspan x position
            Try
                If valueFromTspan <> "" Then
                    TPos = valueFromTspan
                Else
                    TPos = 0
                End If
            Catch ex As Exception
                TPos = 0
            End Try
        End If
        Try
            If valueFromTextMatrix <> "" Then
                RPos = valueFromTextMatrix
            Else
                RPos = 0
            End If
        Catch ex As Exception
            RPos = 0
        End Try

        GetEffectivePostionValue = TPos + RPos

    End Function

    ''' <summary>
    ''' Returns the style attribute of the last tspan child element of Node that has one, or "" when
    ''' Node has no children, no tspan carries a style, or an error occurs. Exit For leaves only the
    ''' attribute loop, so later tspans still overwrite the result.
    ''' </summary>
    Private Function GetStyleParametersFromTspanElement(Node As XmlNode) As String
        ' TextタグにTspanタグが存在しているばあい
        ' その中のstyle下に設定されているパラメータ取得
        '
        GetStyleParametersFromTspanElement = ""

        On Error GoTo L1

        Dim Nodes As XmlNodeList

        ' With no children, the jump to L1 returns "" directly.
        If Node.ChildNodes.Count > 0 Then
            Nodes = Node.ChildNodes
        Else
            GoTo L1
        End If

        Dim xNode As XmlNode
        Dim nodeAttributes As XmlNamedNodeMap
        Dim nodeAttribute As XmlAttribute

        For Each xNode In Nodes
            If xNode.NodeType = XmlNodeType.Element And xNode.Name = tspanTag Then
                nodeAttributes = xNode.Attributes
                If xNode.Attributes.Count > 0 Then
                    ' Selection attribute metial

                    nodeAttributes = xNode.Attributes
                    For Each nodeAttribute In nodeAttributes

                        Select Case nodeAttribute.Name
                            Case "style"
                                GetStyleParametersFromTspanElement = nodeAttribute.Value
                                Exit For
                            Case Else


                        End Select
                    Next
                End If
            End If
        Next

        Exit Function

L1:
        If Err.Number <> 0 Then
            Err.Clear()
        End If

        GetStyleParametersFromTspanElement = ""
    End Function

End Class
