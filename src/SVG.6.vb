' Holds the parts of the SVG class that work on the loaded document xDoc: splitting text elements
' into per-line texts, sizing hot-link ellipses around text, listing and copying linked raster
' images, and writing the companion swf, txt and JavaScript output files. DivideTspanToText
' gathers the text elements to split and passes them to DeleteTextElement and then
' DividedTspanToAddText, using GetTextAddress to read each position. SaveImageElementFile rewrites
' image links in xDoc as it copies their files, using IsInsideFolder to confine sources to the SVG
' file's folder. Problems are reported through the shared ErrMsgs list and integer return codes
' rather than exceptions.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Text
Imports System.IO
Imports System.Math
Imports System.IO.Compression
Imports System.IO.Compression.ZipArchive

Partial Public Class SVG
#Region "クラス変数"

#End Region
#Region "メソッド"
#Region "テキストタグの分離"
    ''' <summary>
    ''' Returns -2 when the document has no text elements, -1 when any step raises an error, and 0
    ''' otherwise. The scan collects everything first, then deletes the collected texts by id, then
    ''' adds them back through DividedTspanToAddText.
    ''' </summary>
    Private Function DivideTspanToText() As Integer

        Dim xNames As Xml.XmlNodeList
        Dim ret As Integer, outCnt As Integer, RetCnt As Integer
        Dim TspanList As Xml.XmlNodeList
        Dim xElement As Xml.XmlElement
        Dim xElement2 As Xml.XmlElement
        Dim tspanElement As Xml.XmlElement
        Dim tspanElement2 As Xml.XmlElement
        Dim xAddress As TextAddress
        Dim xAddress2 As TextAddress
        Dim tNameMap As Xml.XmlNamedNodeMap
        Dim tAttr As Xml.XmlAttribute
        Dim BolDevideFlag As Boolean
        ' Starts with one slot whose id is empty, so the later id checks on entry 0 fail when
        ' nothing was collected.
        Dim DevideList(0) As TextElementInfo
        Dim xCnt As Integer, xCnt2 As Integer
        Dim xCnt3 As Integer, xCnt4 As Integer

        On Error GoTo Err_Trap

        DevideList(0).id = ""

        xNames = xDoc.GetElementsByTagName(CONST_textTagName)
        If xNames.Count = 0 Then DivideTspanToText = -2 : Exit Function

        outCnt = 0
        For Each xElement In xNames
            If xElement.HasChildNodes = True Then
                ' GetElementsByTagName on the element returns every descendant tspan, not only
                ' direct children, and a text with a single tspan is never split.
                TspanList = xElement.GetElementsByTagName(tspanTag)
                If TspanList.Count > 1 Then
                    xAddress = GetTextAddress(xElement)
                    BolDevideFlag = False
                    ' The first tspan that either has no readable position or has a y that is
                    ' nonzero after CLng rounding decides the result. For example, tspans with y
                    ' "0" then y "14" split the text, while y "0.4" rounds to 0 and does not
                    ' count. A non-numeric y makes CLng raise and the whole method returns -1.
                    For Each tspanElement In TspanList
                        xAddress2 = GetTextAddress(tspanElement)
                        If xAddress2.Err = True Then
                            BolDevideFlag = False
                            Exit For
                        Else
                            If CLng(xAddress2.y) <> 0 Then
                                BolDevideFlag = True
                                Exit For
                            End If
                        End If
                    Next
                    If BolDevideFlag = True Then
                        ReDim Preserve DevideList(outCnt)
                        DevideList(outCnt).innerText = xElement.InnerText
                        xCnt2 = 0
                        'テキスト属性キーの取得
                        tNameMap = xElement.Attributes
                        ' Copies every attribute of the text, and the one whose lowercased name
                        ' equals sidAttr also becomes the entry's id used for deletion.
                        For Each tAttr In tNameMap
                            If tAttr.Name.ToLower = sidAttr Then
                                DevideList(outCnt).id = tAttr.Value
                            End If
                            ' Each array grows by one slot per attribute with ReDim Preserve, so
                            ' indexes match the attribute order of the map.
                            ReDim Preserve DevideList(outCnt).Attrs(xCnt2)
                            DevideList(outCnt).Attrs(xCnt2).name = tAttr.Name
                            DevideList(outCnt).Attrs(xCnt2).AttrData = tAttr.Value
                            xCnt2 = xCnt2 + 1
                        Next
                        xCnt3 = 0
                        'テキスト要素キーの取得
                        For Each tspanElement In TspanList
                            ReDim Preserve DevideList(outCnt).ChildElemenets(xCnt3)
                            DevideList(outCnt).ChildElemenets(xCnt3).innerText = tspanElement.InnerText
                            DevideList(outCnt).ChildElemenets(xCnt3).ElementeName = tspanElement.Name
                            xCnt2 = 0
                            tNameMap = tspanElement.Attributes
                            For Each tAttr In tNameMap
                                ReDim Preserve DevideList(outCnt).ChildElemenets(xCnt3).Attrs(xCnt2)
                                DevideList(outCnt).ChildElemenets(xCnt3).Attrs(xCnt2).name = tAttr.Name
                                DevideList(outCnt).ChildElemenets(xCnt3).Attrs(xCnt2).AttrData = tAttr.Value
                                xCnt2 = xCnt2 + 1
                            Next

                            xCnt3 = xCnt3 + 1
                        Next
                        outCnt = outCnt + 1
                    End If
                End If
            End If
        Next

        ' Both deletion and re-adding run only when the first collected entry has a non-empty id.
        ' The remaining entries are processed regardless of their own ids.
        If DevideList(0).id <> "" Then
            For xCnt = 0 To DevideList.Length - 1
                RetCnt = DeleteTextElement(DevideList(xCnt).id)
            Next
        End If


        If DevideList(0).id <> "" Then
            RetCnt = DividedTspanToAddText(DevideList)
        End If

        Return 0
Err_Trap:
        If Err.Number <> 0 Then
            Err.Clear()
            Return -1
        End If
    End Function
    ''' <summary>
    ''' Result fields start empty with Err set, and any raised error resets them to that state.
    ''' </summary>
    Private Function GetTextAddress(ByVal xElement As Xml.XmlElement) As TextAddress
        On Error GoTo Err_Trap
        Dim xCnt As Integer
        Dim tNameMap As Xml.XmlNamedNodeMap
        Dim tAttr As Xml.XmlAttribute
        Dim MatrixPara As String
        Dim tPara(5) As String
        Dim Bolmatrix As Boolean
        Dim Stid As String
        Dim Sx As String = ""
        Dim Sy As String = ""
        Dim ret As TextAddress

        ret.Err = True
        ret.x = ""
        ret.y = ""
        ret.MatrixPara = ""

        MatrixPara = ""

        tNameMap = xElement.Attributes
        For Each tAttr In tNameMap
            ' Attribute names are matched ignoring case. The transform value is reduced by
            ' GetMatrixParameter to a colon-separated string whose items 4 and 5 become the
            ' fallback position.
            If StrConv(tAttr.Name, vbUpperCase) = StrConv(transformAttr, vbUpperCase) Then
                MatrixPara = GetMatrixParameter(tAttr.Value)
                tPara = Split(MatrixPara, ":")
                Bolmatrix = True
            End If
            If StrConv(tAttr.Name, vbLowerCase) = StrConv("x", vbLowerCase) Then
                Sx = tAttr.Value
            End If
            If StrConv(tAttr.Name, vbLowerCase) = StrConv("y", vbLowerCase) Then
                Sy = tAttr.Value
            End If
        Next
        ' When there is no x attribute, the x fallback comes from tPara(4). Without a transform,
        ' tPara holds Nothing, so the Trim below raises and the result is an error. A matrix
        ' string with fewer than six parts also raises here. For example, x "10" with a transform
        ' giving "1:0:0:1:5:20" yields x "10" and y "20".
        If Sx.Trim.Length = 0 Then
            Sx = tPara(4)
        End If
        If Sy.Trim.Length = 0 Then
            Sy = tPara(5)
        End If

        ' Err ends False only when both x and y are non-blank. The matrix string is kept whenever
        ' one was found.
        ret.Err = False
        If Sx.Trim.Length > 0 Then
            ret.x = Sx
        Else
            ret.Err = True
        End If
        If Sy.Trim.Length > 0 Then
            ret.y = Sy
        Else
            ret.Err = True
        End If
        If MatrixPara.Trim.Length > 0 Then
            ret.MatrixPara = MatrixPara
        End If
        Return ret
Err_Trap:
        If Err.Number <> 0 Then
            Err.Clear()
            ret.Err = True
            ret.x = ""
            ret.y = ""
            ret.MatrixPara = ""
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Returns True as soon as wStr contains any one character of
    ''' HotLinkConfig.DelimiterCharacters. For example, delimiters ",/" and "A/B" give True, and an
    ''' empty delimiter list always gives False.
    ''' </summary>
    Private Function CheckDividedNode(ByVal wStr As String) As Boolean
        Dim xCnt As Integer
        CheckDividedNode = False

        If HotLinkConfig.DelimiterCharacters.Length = 0 Then
            Exit Function
        End If
        For xCnt = 1 To HotLinkConfig.DelimiterCharacters.Length
            If InStr(wStr, Mid(HotLinkConfig.DelimiterCharacters, xCnt, 1)) > 0 Then
                CheckDividedNode = True
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Text longer than three characters takes the horizontal branch and shorter text takes the
    ''' vertical one. The font size is read by removing StdFontSizeUnit from the lowercased
    ''' FontSize, so a non-numeric size raises and the result becomes Nothing.
    ''' </summary>
    Private Function SetHotLinkEllipse(ByRef textTag As SVGTextTag) As SVGTextTag
        Dim tmpWidth As Double, tmpHeight As Double
        Dim xWidth As Double, xHeight As Double
        Dim CenterX As Double, CenterY As Double
        Dim tmpStr As String
        On Error GoTo Err_Trap
        SetHotLinkEllipse = textTag

        If Len(textTag.NodeValue) > 3 Then

            'Horizontal String
            tmpStr = textTag.FontSize.ToLower.Replace(StdFontSizeUnit, "")
            tmpWidth = Len(textTag.NodeValue) * CDbl(tmpStr) * textTag.matrix(0) * 0.5
            tmpHeight = Len(textTag.NodeValue) * CDbl(tmpStr) * 0.5

            ' The x radius is 0.65 times the larger of tmpWidth and tmpHeight. For example, "ABCD"
            ' at size 10 with matrix(0) 0.5 gives tmpWidth 10 and tmpHeight 20, so rx is 13 and ry
            ' is 9.
            Select Case tmpWidth

                Case Is < tmpHeight

                    xWidth = tmpHeight * 1.3 / 2
                    xHeight = CDbl(tmpStr) * 0.9

                Case tmpHeight

                    xWidth = tmpWidth * 1.3 / 2
                    xHeight = CDbl(tmpStr) * 0.9

                Case Is > tmpHeight

                    xWidth = tmpWidth * 1.3 / 2
                    xHeight = CDbl(tmpStr) * 0.9

            End Select

            ' The centre is offset from the matrix(4) and matrix(5) position by half the unscaled
            ' text width and a quarter of the font size. For "ABCD" at size 10 this is +10 in x
            ' and -2.5 in y.
            tmpWidth = Len(textTag.NodeValue) * Abs(CDbl(tmpStr)) * 0.5
            CenterX = textTag.matrix(4) + tmpWidth * 0.5
            CenterY = textTag.matrix(5) - (CDbl(tmpStr) * 0.5) * 0.5


        Else

            'Vertical String
            tmpStr = textTag.FontSize.ToLower.Replace(StdFontSizeUnit, "")
            ' Both products use the same factors, so the three outer cases give the same radius.
            ' One character doubles it, and two or three characters use it as is. For "AB" at size
            ' 12 with matrix(0) 1, rx is 12, and "A" also gives 12. An empty string matches no
            ' inner case and leaves rx at 0.
            tmpWidth = Len(textTag.NodeValue) * CDbl(tmpStr) * Abs(CDbl(textTag.matrix(0))) * 0.5
            tmpHeight = Len(textTag.NodeValue) * Abs(CDbl(textTag.matrix(0))) * CDbl(tmpStr) * 0.5

            Select Case tmpWidth

                Case Is < tmpHeight

                    Select Case Len(textTag.NodeValue)


                        Case 1

                            xWidth = tmpHeight * 2

                        Case 2

                            xWidth = tmpHeight

                        Case 3

                            xWidth = tmpHeight

                    End Select

                Case tmpHeight

                    Select Case Len(textTag.NodeValue)


                        Case 1

                            xWidth = tmpWidth * 2

                        Case 2

                            xWidth = tmpWidth

                        Case 3

                            xWidth = tmpWidth

                    End Select

                Case Is > tmpHeight

                    Select Case Len(textTag.NodeValue)


                        Case 1

                            xWidth = tmpWidth * 2

                        Case 2

                            xWidth = tmpWidth

                        Case 3

                            xWidth = tmpWidth

                    End Select

            End Select

            ' Unlike the horizontal branch, the height and the y offset scale with matrix(3), and
            ' the x offset scales with matrix(0).
            xHeight = CDbl(tmpStr) * Abs(CDbl(textTag.matrix(3))) * 0.9

            tmpWidth = Len(textTag.NodeValue) * CDbl(tmpStr) * Abs(CDbl(textTag.matrix(0))) * 0.5
            CenterX = textTag.matrix(4) + tmpWidth * 0.5
            CenterY = textTag.matrix(5) - (textTag.matrix(3) * ((CDbl(tmpStr) * 0.5)) * 0.5)

        End If

        With SetHotLinkEllipse.EllipseData
            .cx = CenterX
            .cy = CenterY
            .rx = xWidth
            .ry = xHeight

        End With

        Exit Function
Err_Trap:
        If Err.Number <> 0 Then
            SetHotLinkEllipse = Nothing
            Err.Clear()
        End If

    End Function
#End Region
#Region "イメージタグの取得"
    ''' <summary>
    ''' Returns the link value of every image element, in document order, except values containing
    ''' the exact text "data:;base64". An element without the attribute contributes an empty string.
    ''' Any exception returns Nothing.
    ''' </summary>
    Private Function GetImageElementList() As Collections.ArrayList
        Dim ElementList As Collections.ArrayList
        Dim nList As Xml.XmlNodeList
        Dim n As Xml.XmlElement
        Dim Attr As Xml.XmlAttribute
        Dim strAttr As String
        Dim BolFlg As Boolean

        Try
            ElementList = New Collections.ArrayList
            nList = xDoc.DocumentElement.GetElementsByTagName(ImageTag)
            If nList Is Nothing Then Return Nothing : Exit Function

            ElementList = New Collections.ArrayList

            For Each n In nList
                strAttr = n.GetAttribute(LinkAttr)
                If InStr(strAttr, "data:;base64") = 0 Then
                    ElementList.Add(strAttr)
                End If
            Next

            n = Nothing
            nList = Nothing
            Return ElementList


        Catch ex As Exception
            Return Nothing
        End Try
    End Function
#End Region
#End Region
#Region "プロパティ"
    ''' <summary>
    ''' Link values containing "base64" are left alone. Each other link is resolved against the SVG
    ''' file's folder and skipped if it points outside that folder. Existing png, jpg or gif files
    ''' are copied to OutFolder as PageID_IllustCnt_n with the same extension, and the element's
    ''' link is rewritten to that bare name. For example, page "P1", illustration 2 and the first
    ''' copied png give "P1_2_1.png".
    ''' </summary>
    Public Function SaveImageElementFile(ByVal OutFolder As String, ByVal PageID As String, ByVal IllustCnt As Integer) As Integer
        Dim ImageElementList() As XmlElement
        Dim n As System.Xml.XmlElement
        Dim retCnt As Integer
        Dim tmpStr As String
        Dim tmpFile As System.IO.FileInfo

        Try
            Dim nList As Xml.XmlNodeList = xDoc.DocumentElement.GetElementsByTagName(ImageTag)

            If nList Is Nothing Then Return -1 : Exit Function

            retCnt = 1
            ' ReferenceFileSize is reset for each call and ends as the total bytes of the copied
            ' files.
            ReferenceFileSize = 0
            For Each n In nList

                tmpStr = n.GetAttribute(LinkAttr)
                If InStr(tmpStr, "base64") = 0 Then
                    tmpFile = New System.IO.FileInfo(FileName.Directory.FullName + "\" + tmpStr)
                    If Not IsInsideFolder(FileName.Directory.FullName, tmpFile.FullName) Then Continue For
                    ' The extension is compared in lowercase, so ".PNG" is accepted, while other
                    ' extensions such as ".jpeg" only add a message and are not copied.
                    Select Case StrConv(tmpFile.Extension, vbLowerCase)
                        Case ".png"

                            ' A missing file is skipped without a message, and the sequence number
                            ' advances only after a successful copy, so names stay consecutive.
                            If tmpFile.Exists = True Then
                                FileCopy(tmpFile.FullName, OutFolder + "\" + PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".png")
                                n.SetAttribute(LinkAttr, PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".png")

                                retCnt += 1
                                ReferenceFileSize += tmpFile.Length


                            End If

                        Case ".jpg"
                            If tmpFile.Exists = True Then
                                FileCopy(tmpFile.FullName, OutFolder + "\" + PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".jpg")
                                n.SetAttribute(LinkAttr, PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".jpg")
                                retCnt += 1
                                ReferenceFileSize += tmpFile.Length

                            End If
                        Case ".gif"
                            If tmpFile.Exists = True Then
                                FileCopy(tmpFile.FullName, OutFolder + "\" + PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".gif")
                                n.SetAttribute(LinkAttr, PageID + "_" + IllustCnt.ToString + "_" + retCnt.ToString + ".gif")
                                retCnt += 1
                                ReferenceFileSize += tmpFile.Length

                            End If
                        Case Else
                            ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_InvalidEmbedRasterFileFormat + My.Resources.AP_PleaseCheck + My.Resources.AP_C + My.Resources.AP_SVGFileName + FileName.FullName.ToString)

                    End Select
                End If
            Next

            n = Nothing
            nList = Nothing
            tmpFile = Nothing
            Return 0

        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_EmbedRasterFileLoadError + My.Resources.AP_C + ex.Message + My.Resources.AP_C + My.Resources.AP_SVGFileName + FileName.FullName.ToString)
            Return Err.Number
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Both paths are normalised with GetFullPath, so ".." segments are resolved before comparing.
    ''' The trailing separator stops "C:\svg" from matching "C:\svgx\a.png", and the base folder
    ''' itself does not count as inside. The comparison ignores case.
    ''' </summary>
    Private Function IsInsideFolder(ByVal baseFolder As String, ByVal targetPath As String) As Boolean
        Dim basePath As String = System.IO.Path.GetFullPath(baseFolder)
        If Not basePath.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString) Then
            basePath += System.IO.Path.DirectorySeparatorChar
        End If
        Return System.IO.Path.GetFullPath(targetPath).StartsWith(basePath, StringComparison.OrdinalIgnoreCase)
    End Function
#Region "swf、txtファイルの保存"
    Public Function SaveSwfFile(ByVal swfFileName As String) As Integer
        Dim BolSwf As Boolean = False
        Dim BolTxt As Boolean = False
        Dim xCnt As Long
        Dim FileIndex As Long
        Dim tmpStr As String = ""
        Dim noFileName As String = ""
        Dim swfFile As System.IO.DirectoryInfo

        ' Drops the last four characters of the SVG file name, so "page01.svg" becomes "page01".
        ' This runs before the Try, so a name shorter than four characters raises to the caller.
        tmpStr = FileName.Name.Substring(0, FileName.Name.Length - 4)

        Try

            ' Folders are searched in list order, and empty entries are skipped. The search stops
            ' at the first existing folder holding either the swf or the txt file, so a later
            ' folder is not searched for whichever one is still missing.
            For xCnt = 0 To HotLinkConfig.SWFFolderList.Length - 1
                If HotLinkConfig.SWFFolderList(xCnt) = "" Then Continue For
                swfFile = New System.IO.DirectoryInfo(HotLinkConfig.SWFFolderList(xCnt))
                If swfFile.Exists = True Then
                    If System.IO.File.Exists(swfFile.FullName + "\" + tmpStr + ".swf") = True Then
                        BolSwf = True
                        FileCopy(swfFile.FullName + "\" + tmpStr + ".swf", swfFileName)

                    Else
                        BolSwf = False
                    End If

                    If System.IO.File.Exists(swfFile.FullName + "\" + tmpStr + ".txt") = True Then
                        BolTxt = True
                        ' The txt file is read as Shift-JIS and rewritten as UTF-8 next to
                        ' swfFileName, with its last three characters replaced by "txt". For
                        ' example, "out\a.swf" becomes "out\a.txt".
                        Using sr As New System.IO.StreamReader(swfFile.FullName + "\" + tmpStr + ".txt", System.Text.Encoding.GetEncoding("Shift-JIS"))
                            Using sw As New System.IO.StreamWriter(swfFileName.Substring(0, swfFileName.Length - 3) + "txt", False, Encoding.UTF8)
                                sw.Write(sr.ReadToEnd)
                                sw.Close()
                                sr.Close()
                                sr.Dispose()
                                sw.Dispose()
                            End Using
                        End Using
                    Else
                        BolTxt = False
                    End If

                Else

                    ErrMsgs.Add(My.Resources.AP_Check + My.Resources.AP_C + My.Resources.AP_NotDefinedswfFolder + My.Resources.AP_PleaseCheck + My.Resources.AP_FolderName + My.Resources.AP_C + swfFile.FullName)

                End If

                swfFile = Nothing
                If BolSwf = True Or BolTxt = True Then Exit For

            Next

            ' Missing files are only reported, and the method still returns 0.
            If BolSwf = False Then
                ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.modCreatePL_029 + My.Resources.AP_PleaseCheck + My.Resources.AP_FileName + My.Resources.AP_C + tmpStr + ".swf")
            End If
            If BolTxt = False Then
                ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.modCreatePL_029 + My.Resources.AP_PleaseCheck + My.Resources.AP_FileName + My.Resources.AP_C + tmpStr + ".txt")

            End If

            Return 0

        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_SwfFileLoadError + My.Resources.AP_C + ex.Message + My.Resources.AP_C + My.Resources.AP_FileName + My.Resources.AP_C + noFileName)
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Replaces every character outside 0-9, a-z, A-Z, "-" and "_" with "_" in place, keeping the
    ''' length. For example, "a b/c" becomes "a_b_c", and an empty input returns "".
    ''' </summary>
    Private Function SetChar(ByVal argChara As String) As String
        Dim xCnt As Long
        If argChara = "" Then Return ""
        SetChar = argChara
        For xCnt = 1 To Len(SetChar)
            Select Case Mid(SetChar, xCnt, 1)
                Case "0" To "9"
                Case "a" To "z"
                Case "A" To "Z"
                Case "-"
                Case "_"
                Case Else
                    Mid(SetChar, xCnt, 1) = "_"
            End Select
        Next
        Return SetChar
    End Function

    ''' <summary>
    ''' The FileName parameter here hides the FileName member used by the other methods. When
    ''' CreateJSFile returns Nothing, an error is recorded and 0 is still returned. Success also
    ''' returns 0 by reaching the end of the function, and an exception returns -1 after disposing
    ''' the writer.
    ''' </summary>
    Public Function SaveJSFile(ByVal FileName As String) As Integer

        Dim wJs As System.Collections.ArrayList
        Dim tmpStr As String
        Dim sw As System.IO.StreamWriter

        Try
            wJs = CreateJSFile()
            If wJs Is Nothing Then
                ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_JavaScriptCreateError + My.Resources.AP_FileName + My.Resources.AP_C + FileName)
                Return 0
            End If

            sw = New StreamWriter(FileName)
            sw.BaseStream.Seek(0, SeekOrigin.End)
            ' Writes each line from CreateJSFile in order, each followed by a line break.
            For Each tmpStr In wJs
                sw.WriteLine(tmpStr)
            Next
            sw.Close()

        Catch ex As Exception
            If sw IsNot Nothing Then sw.Dispose()
            Return -1
        End Try

    End Function
#End Region
End Class
