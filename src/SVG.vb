' Loads nothing itself; it works on an SVG XmlDocument already held in xDoc, rewriting it under
' the switches in HotLinkConfig and then exposing the text it finds. ArrangeSVGDoc and its two
' lighter variants run fixed sequences of private steps, such as node comments, standard SVG
' attributes, a background rect, removal of metadata and PGF nodes, and splitting, merging or
' case-changing of text elements. Before every text pass and at the end, ids are re-added,
' xTextTags is replaced and PreProcessForHotLink refills it from the current tree. The Get* list
' methods read xTextTags by shared index, so they reflect the last such rebuild. HotLink picks
' text tags by value, font family and font size, and SetHotLink wraps each one in a g/a group with
' a transparent ellipse and recolours it.
Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports Microsoft.VisualBasic.ControlChars


Partial Public Class SVG

#Region "プライベートデータ定義"
    ''' <summary>
    ''' Used in warning texts and by FileSize, which reads its Length, so it must be set before
    ''' either of them runs.
    ''' </summary>
    Private FileName As System.IO.FileInfo                      'SVGファイル名（FileInfo Object）
    Private xDoc As XmlDocument                                 'SVG XMLドキュメント
    Private HLConfig As HotLinkConfiguration                    'ホットリンクコンフィグレーションオブジェクト
    ''' <summary>
    ''' Rebuilt from scratch on every GetSvgItems call; its contents are only valid right after that
    ''' call.
    ''' </summary>
    Private SvgItems() As String                                'テキスト要素リスト（配列）
    Private ErrMsgs As New ErrMessages                          'エラーメッセージコレクション
    Private ImageElList As ArrayList                            'イメージエレメントコレクション
    ''' <summary>
    ''' Added to the SVG file's own length in FileSize.
    ''' </summary>
    Private ReferenceFileSize As Long                           'Ref.ファイル・サイズ
    Private pathCnt, textCnt, tspanCnt, aCnt, gCnt, lineCnt As Integer  '要素カウンタ
    Private SvgNodeCnt As Long                                  'ノード数
    ''' <summary>
    ''' Grows across HotLink calls; items are appended only after SetHotLink reports success, and
    ''' nothing shown here removes them.
    ''' </summary>
    Private HotLinkedItems As SVGTextTags                       'ホットリンクが設定されたテキスト要素リスト
    Private chkFLG As Boolean

    ''' <summary>
    ''' Passed to every CreateElement call, so the new g, a and ellipse elements land in the SVG
    ''' namespace instead of having no namespace, which SVG renderers would not draw.
    ''' </summary>
    Private Const SVGNS As String = "http://www.w3.org/2000/svg"

    '### 2004/04/21　アルゴリズム変更に伴う変数追加
    'Ｘテキストタグリスト
    Private xTextTags As SVGTextTags
    '### 2004/04/21 ここまで

    '**************************************
    '###サブルーチン用ワークパラメータ(Start)
    '**************************************
    'Matrix解析後のパラメータ・配列
    Private matrixPara() As String
    '**************************************
    '###サブルーチン用ワークパラメータ(End)
    '**************************************


#End Region

#Region "定数定義"
    Private Const Svg10DtdUrl As String = "http://www.w3.org/TR/2001/REC-SVG-20010904/DTD/svg10.dtd"
    Private Const Svg10Dtd As String = "svg10.dtd"
    Private Const Svg11DtdUrl As String = "http://www.w3.org/Graphics/SVG/1.1/DTD/svg11.dtd"
    Private Const Svg11Dtd As String = "svg11.dtd"

    ''' <summary>
    ''' ReplaceFont writes this name, wrapped in single quotes, as the font family of hot-linked
    ''' text.
    ''' </summary>
    Private Const IE7FontType As String = "ArialMT"
    'Attribute文字列定数配列
    Private Const transformAttr As String = "transform"
    Private Const StrokeWidthAttr As String = "stroke-width"
    Private Const styleAttr As String = "style"
    Private Const sidAttr As String = "id"
    Private Const widthAttr As String = "width"
    Private Const heightAttr As String = "height"
    Private Const viewBoxAttr As String = "viewBox"
    Private Const fontSizeAttr As String = "font-size"
    Private Const fontFamilyAttr As String = "font-family"
    Private Const xAttrName As String = "x"
    Private Const yAttrName As String = "y"
    Private Const LinkAttr As String = "xlink:href"
    Private Const CxAttr As String = "cx"
    Private Const CyAttr As String = "cy"
    Private Const RxAttr As String = "rx"
    Private Const RyAttr As String = "ry"

    'フォント文字列定数配列
    Private Const fontSizePara As String = "font-size"
    Private Const fontFamilyPara As String = "font-family"
    'Node名定数配列
    Private Const svgTag As String = "svg"
    Private Const pathTag As String = "path"
    Private Const lineTag As String = "line"
    Private Const CONST_textTagName As String = "text"
    Private Const tspanTag As String = "tspan"
    Private Const aTag As String = "a"
    Private Const gTag As String = "g"
    Private Const ItemTag As String = "Item"
    Private Const EllipseTag As String = "ellipse"
    Private Const ImageTag As String = "image"

    '###JaveScript用変数
    'SVG要素名定数配列
    Private Const SVGViewBoxAttr As String = "viewBox"
    Private Const SVGViewBoxOriginalAttr As String = "viewBoxOriginal"
    Private Const SVGwidthOriginalAttr As String = "widthOriginal"
    Private Const SVGheightOriginalAttr As String = "heightOriginal"
    Private Const SVGonmousedownAttr As String = "onmousedown"
    Private Const SVGonmouseupAttr As String = "onmouseup"
    Private Const SVGonmousemoveAttr As String = "onmousemove"
    Private Const SVGonkeypressAttr As String = "onkeypress"
    Private Const SVGonkeydownAttr As String = "onkeydown"
    Private Const SVGonkeyupAttr As String = "onkeyup"
    Private Const SVGonloadAttr As String = "onload"
    Private Const SVGBasePara As String = "BASE"
    Private Const SVGonmousedownPara As String = "mouseDown(evt)"
    Private Const SVGonmouseupPara As String = "mouseUp(evt)"
    Private Const SVGonmousemovePara As String = "mouseMove(evt)"
    Private Const SVGonkeypressPara As String = "onKeyPress(evt)"
    Private Const SVGonkeydownPara As String = "onKeyDown(evt)"
    Private Const SVGonkeyupPara As String = "onKeyUp(evt)"
    Private Const SVGonloadPara As String = "init(evt)"


    'Rectノード定数配列
    Private Const rectNode As String = "rect"
    Private Const rectWidthAttr As String = "width"
    Private Const rectHeightAttr As String = "height"
    Private Const rectXAttr As String = "x"
    Private Const rectYAttr As String = "y"
    Private Const rectStyleAttr As String = "style"
    Private Const rectidPara As String = "BACK"
    Private Const rectWidthPara As String = "100%"
    Private Const rectHeightPara As String = "100%"
    Private Const rectXPara As String = "0"
    Private Const rectYPara As String = "0"
    Private Const rectStylePara As String = "fill-opacity:0"

    'Call Out DelimitedStrings
    Private CORange As String
    Private CORangeX As String
    Private CORangeY As String
    Private CODelimiters As String
    Private IsodrawSVG As Boolean
#End Region

    Private idCnt As Integer = 0
    Private Const Orders As String = "abcdefghijklmnopqrstuvxwyz"
    Private Const FontUnit As String = "px:em:ex:pt:pc:cm:mm:in:%"
    Private Const StdFontSize As String = "12"
    Private Const StdFontSizeBase As String = "0.5"
    Private Const StdFontFamily As String = "MS-UIGothic"
    Private Const StdFontSizeUnit As String = "px"
    ''' <summary>
    ''' Starts the hot-linked list at zero items; HotLink then appends at index Length and
    ''' increments it.
    ''' </summary>
    Public Sub New()
        HotLinkedItems.Length = 0
    End Sub

    Public Property HotLinkConfig() As HotLinkConfiguration
        Get
            Return Me.HLConfig
        End Get
        Set(ByVal Value As HotLinkConfiguration)
            Me.HLConfig = Value
        End Set
    End Property

    ''' <summary>
    ''' Recounts on every read: the counter is zeroed, then GetNodeList supplies the value. Only a
    ''' NullReferenceException is turned into -1; other exceptions reach the caller.
    ''' </summary>
    Public ReadOnly Property GetNodeCount() As Long
        Get
            SvgNodeCnt = 0
            Try
                Dim xReader As XmlNodeList
                ' The list itself is unused; reading DocumentElement here is what throws when no
                ' document is loaded, giving the -1 result.
                xReader = xDoc.DocumentElement.ChildNodes
                SvgNodeCnt = GetNodeList()
                Return SvgNodeCnt
            Catch e As NullReferenceException
                Return -1
            End Try
        End Get
    End Property


    Public Property SvgFileName() As FileInfo
        Get
            Return Me.FileName
        End Get
        Set(ByVal Value As FileInfo)
            Me.FileName = Value
        End Set
    End Property

    Public ReadOnly Property GetErrMessages() As ErrMessages
        Get
            Return ErrMsgs
        End Get
    End Property

    ''' <summary>
    ''' Throws if SvgFileName has not been set, because FileName.Length is read directly.
    ''' </summary>
    Public ReadOnly Property FileSize() As Long
        Get
            Return ReferenceFileSize + FileName.Length
        End Get
    End Property


    'Add 2004/05/09
    Private wDivideStrings As Boolean = False
    ''' <summary>
    ''' Only stored and returned here; none of the arrange methods shown reads it.
    ''' </summary>
    Public Property DivideStrings() As Boolean
        Get
            Return wDivideStrings
        End Get
        Set(ByVal Value As Boolean)
            wDivideStrings = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the node values of tags not flagged Delete, so text that HotLink has already linked
    ''' is left out. Because of that filter, indexes here do not line up with GetFontType or
    ''' GetFontSize. The result is Nothing when xTextTags is empty or any step throws, and an empty
    ''' list when every tag is flagged.
    ''' </summary>
    Public Function GetArrangedItems() As ArrayList

        Try
            Dim i As Integer
            Dim wArrangedItems As New ArrayList()

            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        If .TextTags(i).Delete = False Then
                            wArrangedItems.Add(.TextTags(i).NodeValue)
                        End If
                    Next
                Else
                    Return Nothing
                End If
            End With

            Return wArrangedItems

        Catch e As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' One entry per tag, including tags flagged Delete, so index i matches GetSVGTextItems,
    ''' GetFontSize and the location lists.
    ''' </summary>
    Public Function GetFontType() As ArrayList

        Try
            Dim i As Integer
            Dim wList As New ArrayList

            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        wList.Add(.TextTags(i).FontFamily)
                    Next
                Else
                    Return Nothing
                End If
            End With

            Return wList

        Catch e As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same indexing as GetFontType: one entry per tag, deleted ones included.
    ''' </summary>
    Public Function GetFontSize() As ArrayList

        Try
            Dim i As Integer
            Dim wList As New ArrayList
            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        wList.Add(.TextTags(i).FontSize)
                    Next
                Else
                    Return Nothing
                End If
            End With

            Return wList

        Catch e As Exception
            Return Nothing
        End Try
    End Function


    '###2004/04/28 ArrangeSVGDoc共通プロセス区分
    Public Function GetSVGTextItems() As ArrayList
        ' Unlike GetArrangedItems, this keeps deleted tags, so its indexes align with the font and
        ' location lists built from the same xTextTags.
        Try
            Dim i As Integer

            Dim wTextItemsList As New ArrayList

            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        wTextItemsList.Add(.TextTags(i).NodeValue)
                    Next
                Else
                    Return Nothing
                End If

            End With

            Return wTextItemsList

        Catch e As Exception
            Return Nothing
        End Try
    End Function

    '### 2005/7/4追加
    '### Location Ｘリスト作成関数
    Public Function GetLocationX() As ArrayList
        ' A tag whose x parses as 0 is treated as having no x, and the fifth entry of its matrix
        ' is used instead. For example, x "0" with matrix entries {1,0,0,1,120,45} gives "120",
        ' while x "30" gives "30". CDbl uses the current culture and throws on non-numeric text,
        ' which turns the whole result into Nothing.
        Try
            Dim i As Integer

            Dim wLocationXList As New ArrayList

            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        If CDbl(.TextTags(i).x) = 0.0 Then
                            wLocationXList.Add(.TextTags(i).matrix(4))
                        Else
                            wLocationXList.Add(.TextTags(i).x)
                        End If
                    Next
                Else
                    Return Nothing
                End If
            End With

            Return wLocationXList

        Catch e As Exception
            Return Nothing
        End Try
    End Function
    '### Location Ｙリスト作成関数
    Public Function GetLocationY() As ArrayList
        ' Mirrors GetLocationX with y and the sixth matrix entry. For example, y "0" with
        ' {1,0,0,1,120,45} gives "45".
        Try
            Dim i As Integer

            Dim wLocationYList As New ArrayList

            With xTextTags
                If .Length > 0 Then
                    For i = 0 To .Length - 1
                        If CDbl(.TextTags(i).y) = 0.0 Then
                            wLocationYList.Add(.TextTags(i).matrix(5))
                        Else
                            wLocationYList.Add(.TextTags(i).y)
                        End If
                    Next
                Else
                    Return Nothing
                End If
            End With

            Return wLocationYList

        Catch e As Exception
            Return Nothing
        End Try
    End Function

    '#### 2004/04/28　各Function処理を上位から下位へCall方式に修正
    '### ArrangeSvgDocForNoParts Function
    Public Function ArrangeSVGDocForNoParts() As Integer
        ' The step results are ignored; the method returns 0 once every step has run, -1 without a
        ' document and Err.Number when a step throws. Unlike ArrangeSVGDoc, it does no tspan
        ' split, no %-size replacement, no text-element check and no text restructuring, and it
        ' leaves xTextTags untouched.
        Try
            Dim Result As Integer
            If Me.xDoc Is Nothing Then
                Return -1
            End If

            ' 追加 2004/05/19
            Result = AddBrideliaNodeComment()

            ' IsodrawにてPGF Convertでつけた不要なインフォメーションを消す。
            Result = RemoveMetaDataNode()

            'SVG要素に標準属性を追加
            Result = AddBrideliaAttrsToSVGNode()

            'Rect要素に色属性を追加
            Result = AddRectNode()

            ' PGFが埋め込まれているかどうか
            Result = RemovePGFNode(xDoc, False)

            'Delimiter文字列があればExpressionで分割
            Result = ChangeExpToDbl()

            Return 0
        Catch e As Exception
            Return Err.Number
        End Try
    End Function


    ''' <summary>
    ''' Returns -2 before any change when the document has no text element. Division runs only when
    ''' DivideTextNodeStrings is non-blank, after ids, a fresh tag list and PreProcessForHotLink
    ''' have been prepared, in the same order ArrangeSVGDoc uses. In every success path, xTextTags
    ''' ends as a new, unfilled list, so the Get* lists need another rebuild afterwards.
    ''' </summary>
    Public Function ArrageSVGDocForDivideNode() As Integer
        Try
            Dim Result As Integer

            If Me.xDoc Is Nothing Then
                Return -1
            End If

            Dim TextNodeList As XmlNodeList

            TextNodeList = xDoc.DocumentElement.GetElementsByTagName(CONST_textTagName)

            If TextNodeList.Count = 0 Then
                Return -2
            End If


            '2004/04/21
            If HLConfig.DivideTextNodeStrings.Trim.Length > 0 Then
            'end Of 2004/04/21
                'Delimiter文字列があればテキスト要素を分割
                'テキストへIDを添付
                Result = AddIDAttributes()
                '2004/04/21
                '初期化
                Me.xTextTags = New SVG.SVGTextTags
                'end Of 2004/04/21

                'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
                '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
                PreProcessForHotLink(xDoc.DocumentElement)

                '######################両端の余白スペース処理
                Result = DivideTextNodes()
            End If

            '2004/04/21
            Me.xTextTags = New SVG.SVGTextTags
            'end Of 2004/04/21

            Return CInt(0)

        Catch e As Exception
            Return Err.Number
        End Try
    End Function


    ''' <summary>
    ''' Applies the structural steps in a fixed order and then the optional text passes: narrow
    ''' case, then merge, then delimiter division. A -2 result for a document without text comes
    ''' after the tspan split and the structural edits have already changed xDoc. There is no Try
    ''' here, so an exception from any step propagates to the caller.
    ''' </summary>
    Public Function ArrangeSVGDoc() As Integer

        Dim Result As Integer
        If Me.xDoc Is Nothing Then
            Return CInt(-1)
        End If

        ' TSPAN要素分割
        If HLConfig.TspanDivide = True Then
            'テキストへIDを添付
            Result = AddIDAttributes()
            Result = DivideTspanToText()
        End If
        ' 追加 2004/05/19
        Result = AddBrideliaNodeComment()

        ' IsodrawにてPGF Convertでつけた不要なインフォメーションを消す。
        Result = RemoveMetaDataNode()

        'SVG要素に標準属性を追加
        Result = AddBrideliaAttrsToSVGNode()

        'Rect要素に色属性を追加
        Result = AddRectNode()

        ' SVG要素のwidth, height属性の値"%"をP1(表示画像長さ)へReplace
        Result = ReplaceSVGWHPara()


        ' PGFが埋め込まれているかどうか
        Result = RemovePGFNode(xDoc, False)

        'テキスト要素があるかないか
        Dim TextNodeList As XmlNodeList

        ' Counted after the structural steps and the tspan split, so text elements produced by the
        ' split are included.
        TextNodeList = xDoc.DocumentElement.GetElementsByTagName(CONST_textTagName)

        If TextNodeList.Count = 0 Then
            Return CInt(-2)
        End If


        'Expressionがあれば処理追加
        Result = ChangeExpToDbl()


        ' Each optional pass repeats the same preparation: ids, a new xTextTags, then
        ' PreProcessForHotLink. Any earlier pass may have added, removed or altered text elements,
        ' so the tag list must describe the current tree.
        If HLConfig.ConvNarrowCase = True Then
            'テキストへIDを添付
            Result = AddIDAttributes()
            '2004/04/21
            '初期化
            Me.xTextTags = New SVG.SVGTextTags
            'end Of 2004/04/21

            'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
            '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
            PreProcessForHotLink(xDoc.DocumentElement)

            '######################両端の余白スペース処理
            Result = ConvNarrowCaseTextNodes()
        End If



        'テキストノードをmargeする
        'マージされたテキストノード置換
        If HLConfig.Marge = True Then
            'テキストへIDを添付
            Result = AddIDAttributes()
            '2004/04/21
            '初期化
            Me.xTextTags = New SVG.SVGTextTags
            'end Of 2004/04/21

            'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
            '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
            PreProcessForHotLink(xDoc.DocumentElement)
            '
            '######################文字ボックス角座標計算、データ格納
            'テキストノードのMarge
            Result = MargeSVGTexts()

            'マージされたテキストノード置換
            Result = ReplaceMargedTextNodes()
        End If

        ' Runs after merging, so any delimiter splitting applies to the merged text.
        If HLConfig.DelimiterCharacters.Trim.Length > 0 Then
            'テキストへIDを添付
            Result = AddIDAttributes()
            '2004/04/21
            '初期化
            Me.xTextTags = New SVG.SVGTextTags
            'end Of 2004/04/21

            'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
            '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
            PreProcessForHotLink(xDoc.DocumentElement)

            '######################両端の余白スペース処理
            Result = DivideTextNodes()
        End If

        'テキストへIDを添付
        Result = AddIDAttributes()
        '2004/04/21
        '初期化
        Me.xTextTags = New SVG.SVGTextTags
        'end Of 2004/04/21

        'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
        '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
        PreProcessForHotLink(xDoc.DocumentElement)

        ' Only an Err value left set by a called routine reaches this point; otherwise the
        ' function returns its default of 0.
        If Err.Number <> 0 Then
            ArrangeSVGDoc = Err.Number
            Err.Clear()
        End If

    End Function

    'テキスト要素一覧リストの作成
    Public Function GetSvgItems() As String()
        ' Takes the trimmed InnerText of each text element, which also joins the text of any tspan
        ' children. Erase makes the array Nothing first, so a document without text elements
        ' returns Nothing instead of an old list.
        Try
            Dim i As Integer = 0
            Erase Me.SvgItems
            Dim xReader As XmlNodeList
            Dim xElement As XmlElement

            xReader = xDoc.DocumentElement.GetElementsByTagName(CONST_textTagName)
            For Each xElement In xReader
                If xElement.InnerText Is Nothing = False Then
                    ReDim Preserve Me.SvgItems(i)
                    Me.SvgItems(i) = xElement.InnerText.Trim
                    i = i + 1
                End If
            Next
            Return Me.SvgItems
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    'Hotlinkの設定
    Public Function HotLink(ByVal wStr As String, ByVal wFontType As ArrayList, ByVal wFontSize As ArrayList) As Integer
        ' Rebuilds ids and xTextTags, then keeps tags whose node value equals wStr exactly and
        ' whose font family and font size each appear somewhere in the given lists. For example,
        ' with wStr "12", wFontType {"Arial"} and wFontSize {"10","12"}, an Arial tag "12" of size
        ' "12" matches, but one of size "8" does not. Returns -1 when there is no text, -2 when
        ' nothing matches, SetHotLink's code when it fails, and otherwise 0 or the trapped error
        ' number.
        On Error GoTo ErrorHandler
        HotLink = 0
        Dim Result As Integer
        Dim i, j As Integer
        Dim wHotLinkItems As New SVGTextTags
        'テキスト要素へIDを添付
        Result = AddIDAttributes()
        '2004/04/21
        '初期化
        Me.xTextTags = New SVG.SVGTextTags
        'end Of 2004/04/21

        'x及びy属性が存在しない座標を行列（matrix(x,y)）計算にて出す。
        '座標が入っていなければ.前段でRTF TO SVG変換時にx,y属性を追加し、その値を入れておく必要がある
        PreProcessForHotLink(xDoc.DocumentElement)

        'テキストのタグ名(xTextTags.Length)が0ならば文字要素がない
        With xTextTags
            If .Length > 0 Then

                wHotLinkItems.Length = 0

                For i = 0 To .Length - 1

                    'クリックされた文字要素か？
                    If wStr = .TextTags(i).NodeValue Then
                        Dim WFontTypeFoundFlag As Boolean = False
                        Dim WFontSizeFoundFlag As Boolean = False

                        'フォントタイプが一致するか？
                        For j = 0 To wFontType.Count - 1
                            ' The list items are Object, so this comparison is resolved at run
                            ' time against the string.
                            If wFontType.Item(j) = .TextTags(i).FontFamily Then
                                WFontTypeFoundFlag = True
                                Exit For
                            End If
                        Next

                        'フォントサイズが一致するか？
                        For j = 0 To wFontSize.Count - 1
                            If wFontSize.Item(j) = .TextTags(i).FontSize Then
                                WFontSizeFoundFlag = True
                                Exit For
                            End If
                        Next
                        '両方一致した場合、ホットリンク、一覧表の対象
                        If WFontTypeFoundFlag = True And WFontSizeFoundFlag = True Then

                            ' Grows the array by one slot; Length is always the next free index,
                            ' so the copy goes into the new last slot.
                            ReDim Preserve wHotLinkItems.TextTags(wHotLinkItems.Length)
                            wHotLinkItems.TextTags(wHotLinkItems.Length) = .TextTags(i)
                            ' The flag makes GetArrangedItems skip this text; the font and
                            ' location lists still include it.
                            .TextTags(i).Delete = True
                            wHotLinkItems.Length = wHotLinkItems.Length + 1
                        End If
                    End If
                Next
            Else
                ErrMsgs.Add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.AP_NoTextElelemntInSVG & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName)
                Return -1
            End If
        End With

        'フォントタイプ、サイズで検索された要素がある場合
        With wHotLinkItems
            If wHotLinkItems.Length > 0 Then

                'ホットリンク設定処理
                Result = SetHotLink(wHotLinkItems)
                If Result <> 0 Then
                    Return Result
                End If

                'ホットリンクが設定されたテキスト要素一覧リストへ要素を移す
                For i = 0 To wHotLinkItems.Length - 1
                    ' Reached only when SetHotLink returned 0. If it fails partway, groups already
                    ' appended to xDoc stay there even though none of the items are recorded here.
                    ReDim Preserve Me.HotLinkedItems.TextTags(Me.HotLinkedItems.Length)
                    Me.HotLinkedItems.TextTags(Me.HotLinkedItems.Length) = wHotLinkItems.TextTags(i)
                    Me.HotLinkedItems.Length = Me.HotLinkedItems.Length + 1
                Next

            Else
                ErrMsgs.Add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.AP_NoTextDataInSVG & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName)
                Return -2
            End If
        End With
        Exit Function
ErrorHandler:
        If Err.Number <> 0 Then
            HotLink = Err.Number
            Err.Clear()
        End If
    End Function

    'ホットリンクの設定
    Private Function SetHotLink(ByVal HotLinkItems As SVGTextTags) As Integer
        ' For each item, SetHotLinkEllipse supplies the ellipse geometry. A g containing an a
        ' element is built, with the ellipse first and then the matching text element. Moving the
        ' existing text into the new group detaches it from its old parent, so each linked text
        ' ends up at the end of the root, in item order. Returns 0, or the trapped Err number.
        On Error GoTo ErrorHandler
        SetHotLink = 0

        Dim i As Integer
        Dim NodeCounter As Integer = 1
        Dim LocalNodeCounter1stDigit As Long, LocalNodeCounter2ndDigit As Integer
        ' 96 is one below the character code of "a", so Chr(AttrCode + n) yields the nth lowercase
        ' letter.
        Dim AttrCode As Integer = 96
        Dim TargetTextNode As SVGTextTag
        Dim AElement, ARootElement, EllipseElement As XmlElement
        Dim TextElements As XmlNodeList
        Dim TextElement, TargetTextElement As XmlElement
        Dim Result As Integer

        For i = 0 To HotLinkItems.Length - 1
            TargetTextNode = SetHotLinkEllipse(HotLinkItems.TextTags(i))

            'Create g Element
            ARootElement = xDoc.CreateElement(gTag, SVGNS)
            ARootElement.SetAttribute(styleAttr, "stroke:none;")

            'Create Element
            If HotLinkConfig.DblClickToSC = True Then
                AElement = xDoc.CreateElement(aTag, SVGNS)
                AElement.SetAttribute("onclick", "if(evt.getDetail() == 2) { doShop('id" & ToScriptLiteral(TargetTextNode.NodeValue) & "');} else {pushIllustParts('id" & ToScriptLiteral(TargetTextNode.NodeValue) & "');}")
            Else
                AElement = xDoc.CreateElement(aTag, SVGNS)
                ' Built with the XLink namespace URI, so it serializes as xlink:href and is
                ' recognized as a link reference.
                Dim wAttr As XmlAttribute = CType(xDoc.CreateNode(XmlNodeType.Attribute, "xlink", "href", "http://www.w3.org/1999/xlink"), XmlAttribute)
                wAttr.Value = "JavaScript:pushIllustParts('id" & ToScriptLiteral(TargetTextNode.NodeValue) & "')"
                AElement.Attributes.SetNamedItem(wAttr)
            End If

            'Create ellipse Element
            EllipseElement = xDoc.CreateElement(EllipseTag, SVGNS)
            ' Turns the 1-based counter into a letter suffix with no zero digit: 1 gives "a", 26
            ' gives 1 and 0, adjusted to 0 and 26, so "z"; 27 gives "aa", and 52 gives 2 and 0,
            ' adjusted to 1 and 26, so "az". Counts up to 702 stay within two letters.
            LocalNodeCounter1stDigit = NodeCounter \ 26
            LocalNodeCounter2ndDigit = NodeCounter Mod 26
            If LocalNodeCounter1stDigit > 0 And LocalNodeCounter2ndDigit = 0 Then
                LocalNodeCounter1stDigit = LocalNodeCounter1stDigit - 1
                LocalNodeCounter2ndDigit = 26
            End If
            If LocalNodeCounter1stDigit > 0 Then
                ' Both branches give "id", the text value, "_" and the suffix; here the value is
                ' used raw, not escaped as in the script calls.
                EllipseElement.SetAttribute(sidAttr, "id" & TargetTextNode.NodeValue & "_" & Chr(AttrCode + LocalNodeCounter1stDigit) & Chr(AttrCode + LocalNodeCounter2ndDigit))
            Else
                EllipseElement.SetAttribute(sidAttr, sidAttr & TargetTextNode.NodeValue & "_" & Chr(AttrCode + LocalNodeCounter2ndDigit))
            End If

            ' Zero fill and stroke opacity keep the ellipse invisible, placed around the text by
            ' the computed centre and radii.
            EllipseElement.SetAttribute(styleAttr, "stroke-width:1; stroke-opacity:0; fill:#c0c0ff; fill-opacity:0")
            EllipseElement.SetAttribute(CxAttr, TargetTextNode.EllipseData.cx)
            EllipseElement.SetAttribute(CyAttr, TargetTextNode.EllipseData.cy)
            EllipseElement.SetAttribute(RxAttr, TargetTextNode.EllipseData.rx)
            EllipseElement.SetAttribute(RyAttr, TargetTextNode.EllipseData.ry)
            AElement.AppendChild(EllipseElement)
            ' Rescans every text element for each item and matches on the id given by
            ' AddIDAttributes. If none matches, the link holds only the ellipse and no font or
            ' colour change is made.
            TextElements = xDoc.GetElementsByTagName(CONST_textTagName)
            For Each TextElement In TextElements
                If TargetTextNode.Nodeid = TextElement.GetAttribute(sidAttr) Then
                    TargetTextElement = TextElement
                    If HotLinkConfig.AddFontfamily = True Then
                        Result = ReplaceFont(TargetTextElement)
                    End If

                    ' A colour failure is recorded as a warning only; the text is still moved into
                    ' the link.
                    Result = AddCallOutCallor(TargetTextElement)
                    If Result <> 0 Then
                        ErrMsgs.Add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.AP_ErrorColorSetting & My.Resources.AP_FileName & My.Resources.AP_C & FileName.FullName)
                    End If

                    AElement.AppendChild(TargetTextElement)
                    Exit For
                End If
            Next TextElement
            ARootElement.AppendChild(AElement)
            xDoc.DocumentElement.AppendChild(ARootElement)
            NodeCounter = NodeCounter + 1
        Next

        Exit Function
ErrorHandler:
        If Err.Number <> 0 Then
            SetHotLink = Err.Number
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Writes a value for use inside a quoted script string. Characters other than letters,
    ''' digits, "_", "-" and "." become \u escapes, so the script sees the same text.
    ''' </summary>
    Private Shared Function ToScriptLiteral(ByVal Value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In Value
            If Char.IsLetterOrDigit(c) OrElse c = "_"c OrElse c = "-"c OrElse c = "."c Then
                sb.Append(c)
            Else
                sb.Append("\u").Append(AscW(c).ToString("x4"))
            End If
        Next
        Return sb.ToString()
    End Function

    'フォントデータの書き換え
    Public Function ReplaceFont(ByVal TextElement As XmlElement) As Integer

        ' Handles four cases. A style with a font-family entry has the first exact
        ' "font-family:value;" text replaced. A style without one gets the entry appended. With no
        ' style, an existing font-family attribute is overwritten. With neither, a new style
        ' holding only the font family is created. For example, if GetStyleParameter yields Arial,
        ' "fill:#000;font-family:Arial;" becomes "fill:#000;font-family:'ArialMT';". If the stored
        ' text does not match exactly, the style is left unchanged.
        Try
            Dim styleValue, Value, SetValue As String

            If TextElement Is Nothing = True Then
                Return -1
            Else
                styleValue = TextElement.GetAttribute(styleAttr)

                If styleValue.Length > 0 Then
                    'font-familyの値取得
                    Value = GetStyleParameter(styleValue, fontFamilyPara)

                    If Value.Length > 0 Then

                        '置き換え
                        With HLConfig
                            SetValue = Replace(styleValue, fontFamilyPara + ":" + Value + ";", fontFamilyPara + ":'" & IE7FontType & "';", 1, , CompareMethod.Binary)
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With

                    Else
                        '追加
                        With HLConfig
                            ' The new entry is added after the existing style text, with a ";" between when missing.
                            SetValue = styleValue & If(styleValue.TrimEnd().EndsWith(";"), "", ";") & fontFamilyPara + ":'" & IE7FontType & "';"
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With
                    End If
                Else
                    'font-familyの値取得
                    styleValue = TextElement.GetAttribute(fontFamilyAttr)

                    If styleValue.Length > 0 Then
                        With HLConfig
                            SetValue = "'" & IE7FontType & "'"
                            TextElement.SetAttribute(fontFamilyAttr, SetValue)
                        End With

                    Else
                        With HLConfig
                            SetValue = fontFamilyPara + ":'" & IE7FontType & "';"
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With
                    End If
                End If

            End If
            Return 0
        Catch e As Exception
            Return -1
        End Try
    End Function

    'Color追加
    Public Function AddCallOutCallor(ByVal TextElement As XmlElement) As Integer
        ' Follows the same four cases as ReplaceFont, writing CallOutColor as #RRGGBB in the style
        ' fill entry, the fill attribute, or a new style. Each channel goes through Hex and is
        ' padded to two digits: R=5, G=160, B=255 gives "#05A0FF". Returns -1 for a missing
        ' element or any exception, otherwise 0.
        Try
            Dim styleValue As String
            Dim Value As String
            Dim SetValue As String
            If TextElement Is Nothing = True Then
                Return -1
            Else
                styleValue = TextElement.GetAttribute(styleAttr)

                If styleValue.Length > 0 Then
                    'fillの値取得
                    Value = GetStyleParameter(styleValue, "fill")

                    If Value.Length > 0 Then

                        '置き換え
                        With HLConfig
                            ' Replaces only the first exact "fill:value;" text; a fill entry
                            ' written differently, such as with a space after the colon, leaves
                            ' the style as it was.
                            SetValue = Replace(styleValue, "fill:" & Value & ";", "fill:#" & _
                            Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2) & ";", 1, , CompareMethod.Binary)
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With

                    Else
                        '追加
                        With HLConfig
                            SetValue = styleValue & If(styleValue.TrimEnd().EndsWith(";"), "", ";") & "fill:#" & _
                            Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2) & ";"
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With
                    End If
                Else
                    'fillの値取得
                    styleValue = TextElement.GetAttribute("fill")

                    If styleValue.Length > 0 Then
                        With HLConfig
                            ' In the attribute form the colour is written bare, without the
                            ' "fill:" prefix or ";" used inside a style.
                            SetValue = "#" & _
                            Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2)
                            TextElement.SetAttribute("fill", SetValue)
                        End With

                    Else
                        With HLConfig
                            SetValue = "fill:#" & _
                            Right("00" & Hex(.CallOutColor.R.ToString), 2) & Right("00" & Hex(.CallOutColor.G.ToString), 2) & Right("00" & Hex(.CallOutColor.B.ToString), 2) & ";"
                            TextElement.SetAttribute(styleAttr, SetValue)
                        End With
                    End If
                End If

            End If
            Return 0
        Catch e As Exception
            Return -1
        End Try
    End Function
End Class
