' Turns one tab-separated playlist page into an XML parts list and adds hotlinks to its
' illustration SVGs. LoadPLFile reads the lines into xPLDoc. xPLDoc is a PartsList root that holds
' the page fields, option and link data, and a Body of Part elements. LoadPLFile also fills
' PageID, Illusts and HotLinkItems. HotLink then finds the named SVG and PDF files, loads the SVGs
' into SvgDocs, and lets AddHotLink and AddExistsPageElement match SVG texts against Item elements
' through shared length, character and font checks. CreatePage and CheckPage drive these steps,
' and the Save methods run afterwards to write PageID-named files, while ErrMsgs collects messages
' throughout.
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

''' <summary>
''' An instance holds the state of one playlist page. LoadPLFile and HotLink fill the fields below,
''' and the Get properties and the Save methods read them afterwards. Most steps report trouble as a
''' return code plus text added to ErrMsgs, and do not throw to the caller.
''' </summary>
Public Class CreatePL
    ''<summary>定義XMLファイルオブジェクト</summary>
    Private DefXml As DefinitionXML
    ''<summary>プレイリスト用XMLファイルのある保存ディレクトリのディレクトリオブジェクト</summary>
    Private PLXmlSaveDI As DirectoryInfo
    ''<summary>カンマ区切りファイル(プレイリスト）のファイルオブジェクト</summary>
    Private PLFI As FileInfo
    ''<summary>プレイリストのページに定義されているイラスト一覧</summary>
    Private Illusts As String()
    ''<summary>プレイリストのページに定義されている値一覧</summary>
    Private PageItems As String()
    ''<summary>ホットリンキングで使用する項目値一覧</summary>
    Private HotLinkItems As String()
    ''<summary>プレイリストにパーツの定義がない場合にTrue</summary>
    Private NoParts As Boolean
    ''<summary>プレイリストのページID</summary>
    Private PageID As String
    ''<summary>ホットリンキングの設定</summary>
    Private HLConfig As HotLinkConfiguration
    ''<summary>SVGドキュメントオブジェクト</summary>
    Private SvgDocs As SVG()
    ''<summary>LinkList_Jpanese.csvファイルオブジェクト</summary>
    Private LLFI As FileInfo
    ''<summary>LinkListオブジェクト</summary>
    Private LLObj As LinkList
    ''<summary>Book Publisher で生成する場合にTrue</summary>
    Private wBookPublisher As Boolean
    ''<summary>Book Publisher の生成対象のプレイリスト入力先ディレクトリオブジェクト</summary>
    Private wBookPublisherInDI As DirectoryInfo
    ''<summary>OptionList_Japanese.csvファイルオブジェクト</summary>
    Private OLFI As FileInfo
    ''<summary>OptionListオブジェクト</summary>
    Private OLObj As OptionList
    ''' <summary>
    ''' Registration date handed to OptionList.RegDate before LoadOptionList runs. Nothing else in
    ''' the class reads it.
    ''' </summary>
    Private RegDateTime As Date
    ''<summary>XmlDocolemntオブジェクト</summary>
    Private xPLDoc As XmlDocument
    ''<summary>カンマ区切りファイル（プレイリスト）の内容</summary>
    Private PLRecs As String()
    ''<summary>エラーメッセージ</summary>
    Private ErrMsgs As ErrMessages
    ''<summary>プレイリストの作成処理を動かす時にTrue</summary>
    Private CFlg As Boolean
    ''<summary>XMLエンコーディング定数</summary>
    Private Const EncodeSet As String = "utf-8"
    ''<summary>プレイリストで使用するタグ　ルート用タグ</summary>
    Private Const PLRootTag As String = "PartsList"
    ''<summary>プレイリストで使用するタグ　パーツ</summary>
    Private Const PartsBodyTag As String = "Body"
    ''<summary>プレイリストで使用するタグ　パーツ</summary>
    Private Const PartTag As String = "Part"
    ''<summary>プレイリストで使用するタグ　アイテム</summary>
    Private Const ItemTag As String = "Item"
    ''<summary>プレイリストで使用するタグ　物品ID</summary>
    Private Const PNumTag As String = "PNum"
    ''<summary>プレイリストで使用するタグ　Tag Number / part</summary>
    Private Const TagNumTag As String = "TAG"
    ''<summary>プレイリストで使用するタグ　Tag Number / part</summary>
    Private Const LINKTag As String = "LINK"
    ''<summary>XmlAttributeオブジェクトで使用する定数　ID</summary>
    Private Const IDAtr As String = "ID"
    ''<summary>プレイリストで使用するタグ　ページ</summary>
    Private Const PageTag As String = "PAGE"
    ''<summary>プレイリストで使用するタグ　ページID</summary>
    Private Const PageIdTag As String = "PAGE_ID"
    ''<summary>プレイリストで使用するタグ　存在ページ</summary>
    Private Const ExistPageTag As String = "EXIST_PAGE"
    ''<summary>プレイリストで使用するXMLタグ　項目フィルター</summary>
    Private Const filterTag As String = "filter"
    ''<summary>プレイリストで使用するタグ　項目フィルターセットタグ：サブ</summary>
    Private Const subfilterTag As String = "sub_filter"
    ''<summary>プレイリストで使用するタグ　項目フィルターセットタグ：サブ：開始</summary>
    Private Const numsTag As String = "num_s"
    ''<summary>プレイリストで使用するタグ　項目フィルターセットタグ：サブ：終了</summary>
    Private Const numeTag As String = "num_e"
    ''<summary>プレイリストで使用するタグ　選択リストタグ</summary>
    Private Const pulldownListTag As String = "pulldown_LST"
    ''<summary>プレイリストで使用するタグ　選択リストネットタグ</summary>
    Private Const pulldownTag As String = "pulldown"
    ''<summary>プレイリストで使用するタグ　RANGEタグ</summary>
    Private Const rangeListTag As String = "range_LST"
    ''<summary>プレイリストで使用するタグ　選択RANGEタグネットタグ</summary>
    Private Const rangeTag As String = "range"
    ''<summary>プレイリストで使用するタグ　ID_BOOKタグネットタグ</summary>
    Private Const IdBookTag As String = "ID_BOOK"
    ''<summary>プレイリストで使用するタグ　ID_PAGEタグネットタグ</summary>
    Private Const IdPageTag As String = "ID_PAGE"
    ''<summary>プレイリストで使用するタグ　ID_NOタグネットタグ</summary>
    Private Const IdNoTag As String = "ID_NO"
    ''' <summary>
    ''' PDF files found during HotLink by SearchPDF or SearchPDFForFolderBook, kept in search order.
    ''' SavePdfFiles copies them out as PageID_1.pdf, PageID_2.pdf and so on, so it stays Nothing
    ''' until HotLink has run.
    ''' </summary>
    Private PdfFileInfo As FileInfo()

    ''<summary>LinkList_Jpanese.csvファイルオブジェクト</summary>
    Public Property LinkListFI As FileInfo
        Get
            Return LLFI
        End Get
        Set(value As FileInfo)
            ' When left Nothing, LoadPLFile logs modCreatePL_021 and creates no LinkList.
            ' AddPartsListItems then adds no LinkParts, LinkNews or LinkNews2 elements to any
            ' Part.
            LLFI = value
        End Set
    End Property
    ''<summary>OptionList_Japanese.csvファイルオブジェクト</summary>
    Public Property OptionListFI As FileInfo
        Get
            Return OLFI
        End Get
        Set(value As FileInfo)
            ' When left Nothing, LoadPLFile logs modCreatePL_022 and creates no OptionList. The
            ' page then gets no filter, range_LST or per-part option elements.
            OLFI = value
        End Set
    End Property

    ''' <summary>
    ''' Counter of checks that finished without leftovers. HotLink sets it to 0 once at least one
    ''' SVG has loaded. AddHotLink adds 1 for each SVG with no unmatched texts and 1 again for each
    ''' SVG with no font-rejected texts. AddExistsPageElement adds 1 when every checked Item
    ''' matched. HotLink tests whether the final count is odd to decide on the AP_PDFNOERROR
    ''' message.
    ''' </summary>
    Private chkSvgNoerrMSGout As Long

    ''<summary>SVGファイルオブジェクト</summary>
    Public ReadOnly Property SvgFileInfo As SVG()
        Get
            ' Holds only the SVGs that loaded, through FileLoad, FileLoad_UseLocalDTD or the
            ' FileLoad_More retry, in the order their files were found. Its indexes therefore
            ' match the PageID_n numbering used when saving and in PAGE_ID elements.
            Return SvgDocs
        End Get
    End Property

    ''<summary>ホットリンキングの詳細設定</summary>
    Public Property HotLinkConfig As HotLinkConfiguration
        Get
            Return HLConfig
        End Get
        Set(value As HotLinkConfiguration)
            ' The encoding choice, folder lists, NoImage handling and all text and font checks
            ' read this object. A HOTLINKSET row in the playlist overwrites several of its fields
            ' through SetHotLinkConfigForPage, so values set here may differ once LoadPLFile has
            ' run.
            HLConfig = value
        End Set
    End Property

    ''<summary>定義XMLファイルオブジェクト</summary>
    Property DefnitionXml As DefinitionXML
        Get
            Return DefXml
        End Get
        Set(Value As DefinitionXML)
            DefXml = Value
        End Set
    End Property

    ''<summary>XMLファイルのある保存ディレクトリのディレクトリオブジェクト</summary>
    Property PLXmlSaveDirectoryInfo As DirectoryInfo
        Get
            Return PLXmlSaveDI
        End Get
        Set(Value As DirectoryInfo)
            ' Output folder for SavePLXml, SaveHotLinkedSvgFiles and SavePdfFiles. SavePLXml
            ' returns -2 when it is Nothing or does not exist.
            PLXmlSaveDI = Value
        End Set
    End Property
    ''<summary>カンマ区切りファイル(プレイリスト）のファイルオブジェクト</summary>
    Property PLFileInfo As FileInfo
        Get
            Return PLFI
        End Get
        Set(Value As FileInfo)
            ' Each line of this file becomes one PLRecs entry. LoadPLFile logs modCreatePL_010 and
            ' returns -2 when the file does not exist.
            PLFI = Value
        End Set
    End Property

    ''<summary>ホットリンキングを適用する項目値一覧</summary>
    Public ReadOnly Property GetPLItems As String()
        Get
            ' Holds the Item column of each part row in row order, narrowed and trimmed when
            ' ConvNarrowCase is set. Duplicates are kept, while blank rows and a HOTLINKSET row
            ' add nothing.
            Return HotLinkItems
        End Get
    End Property
    ''<summary>プレイリストのページに定義されているイラスト一覧</summary>
    Public ReadOnly Property GetPLllusts As String()
        Get
            ' Holds the file names taken from the first playlist line after the page definition
            ' columns, up to the first blank one. A name equal to the name kept just before it,
            ' ignoring case, is dropped.
            Return Illusts
        End Get
    End Property
    ''<summary>プレイリストのページIDPageID</summary>
    Public ReadOnly Property GetPageID As String
        Get
            ' Nothing until AddPageItems reads the PAGE column. SavePLXml returns -3 while it is
            ' unset.
            Return PageID
        End Get
    End Property
    ''<summary>プレイリストにパーツの定義がない場合にTrue</summary>
    Public ReadOnly Property GetNoPartsPageInfo As Boolean
        Get
            ' True when the playlist has only its page line. HotLink then arranges each SVG with
            ' ArrangeSVGDocForNoParts and skips AddExistsPageElement.
            Return NoParts
        End Get
    End Property
    ''<summary>エラーメッセージオブジェクト</summary>
    Public ReadOnly Property GetErrMessages As ErrMessages
        Get
            ' Created once in New. No shown code clears it, so messages from every call on this
            ' instance build up in one list.
            Return ErrMsgs
        End Get
    End Property

    ''<summary>プレイリストのページに定義されている値一覧</summary>
    Public ReadOnly Property GetPageItems As String()
        Get
            ' Holds the values of the page line in DefXml.PageDefitems order, each passed through
            ' RemoveTrimDQ. These are the same texts written into the page elements of xPLDoc.
            Return PageItems
        End Get
    End Property
    ''<summary>プレイリストの作成処理を動かす時にTrue</summary>
    Property Create As Boolean
        Get
            Return CFlg
        End Get
        Set(Value As Boolean)
            ' While False, AddHotLink still runs every check and logs its warnings, but it makes
            ' no SVG.HotLink calls. The class leaves it False unless Create is set.
            CFlg = Value
        End Set
    End Property
    Public Property BookPublisher As Boolean
        Get
            Return wBookPublisher
        End Get
        Set(value As Boolean)
            ' When True, HotLink uses SearchSVGForFolderBook and SearchPDFForFolderBook, and
            ' SavePdfFile copies from BookPublisherInDI first. BookPublisherInDI must be set
            ' before those run.
            wBookPublisher = value
        End Set
    End Property
    ''<summary>Book Publisher の生成対象のプレイリスト入力先ディレクトリオブジェクト</summary>
    Public Property BookPublisherInDI As DirectoryInfo
        Get
            Return wBookPublisherInDI
        End Get
        Set(value As DirectoryInfo)
            ' In BookPublisher mode this folder is searched before IllustFolderList and
            ' PDFFolderList.
            wBookPublisherInDI = value
        End Set
    End Property
    Property RegDate As Date
        Get
            Return RegDateTime
        End Get
        Set(Value As Date)
            RegDateTime = Value
        End Set
    End Property
    ''<summary> 値　初期化</summary>
    Public Sub New()
        ' Starting these references at Nothing is what the later Is Nothing tests rely on. An
        ' unset LLFI or OLFI skips the link or option list, and an unset Illusts sends SearchSVG
        ' to its NoIllust branch. CFlg and RegDateTime keep their type defaults of False and the
        ' zero date.
        PLRecs = Nothing
        HotLinkItems = Nothing
        HLConfig = Nothing
        Illusts = Nothing
        xPLDoc = Nothing

        NoParts = False
        PageID = Nothing

        ' The only object created up front, so Load and Check methods can add messages even when
        ' every other setting is missing.
        ErrMsgs = New ErrMessages

        SvgDocs = Nothing
        LLFI = Nothing
        OLFI = Nothing
        wBookPublisher = False
        wBookPublisherInDI = Nothing
    End Sub
    ''<summary>プレイリストのページでホットリンクするイラスト作成処理</summary>
    ''<remarks>戻り　0:正常終了,-1:異常終了</remarks>
    Public Function CreatePage() As Integer
        Dim wResult As Integer

        ' LoadPLFile builds xPLDoc, PageItems, Illusts and the part list, and HotLink runs only
        ' when it returns 0. Any load result other than 0 gives -1. Problems found inside HotLink
        ' reach the caller only through ErrMsgs, because 0 is returned after it either way.
        wResult = LoadPLFile()

        If wResult = 0 Then
            wResult = HotLink()
        Else
            Return -1
        End If

        Return 0
    End Function

    ''<summary>定義ファイル（Page01)チェック処理</summary>
    ''<remarks>戻り　0:正常、-1:異常（ErrMsgとい)</remarks>
    Public Function CheckPage() As Integer
        Dim wResult As Integer

        Try
            ' Unlike CreatePage, HotLink runs here only when at least one illustration name was
            ' read. Any exception becomes -1 instead of reaching the caller.
            wResult = LoadPLFile()

            If wResult = 0 Then
                If Illusts IsNot Nothing Then
                    If Illusts.Length > 0 Then
                        wResult = HotLink()
                    End If
                End If
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try

        Return 0
    End Function

    ''' <summary>
    ''' Runs the load steps in a fixed order: read lines, create the root, load the link and option
    ''' lists, add the page items, then the parts. The root must exist before anything is appended
    ''' to DocumentElement. OLObj must be loaded before AddPageItems and AddPartsListItems, because
    ''' both consult it. Returns 0 on success, -1 for a failed step, -2 for a missing file, -3 for
    ''' no lines, or the Err.Number caught by On Error.
    ''' </summary>
    Private Function LoadPLFile() As Integer
        Dim wResult As Integer

        ' A runtime error in this method's own statements jumps to returnErr, and its error number
        ' becomes the return value.
        On Error GoTo returnErr

        If PLFI.Exists Then
            wResult = GetPLRecs()

            If wResult = 0 Then
                If PLRecs.Length > 0 Then
                    ' A new document per load means nodes from an earlier load on the same
                    ' instance are not carried over.
                    xPLDoc = New XmlDocument

                    ' The PartsList root has to exist before any step below, because every later
                    ' append targets xPLDoc.DocumentElement.
                    wResult = PLXMLRoot()

                    If wResult <> 0 Then
                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_001)

                        Return -1
                    End If

                    If LLFI Is Nothing Then
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_021)
                    Else
                        ' LinkList gets its file through the FI property and reads it in
                        ' LoadLinkList. The object is kept in LLObj for AddLinkList to query per
                        ' part.
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_002)
                        LLObj = New LinkList
                        LLObj.FI = LLFI
                        LLObj.LoadLinkList()
                        If LLObj.LLErrMsgs.GetErrMessages IsNot Nothing Then
                            ' LinkList messages are copied only when there are at least two, that
                            ' is when UBound is above 0.
                            If UBound(LLObj.LLErrMsgs.GetErrMessages) > 0 Then
                                Dim wCount As Integer
                                For wCount = 0 To UBound(LLObj.LLErrMsgs.GetErrMessages)
                                    ErrMsgs.add(LLObj.LLErrMsgs.GetErrMessages(wCount))
                                Next
                            End If
                        End If
                    End If

                    If OLFI Is Nothing Then
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_022)
                    Else
                        ' OptionList gets its file, the definition XML and the registration date
                        ' as properties before LoadOptionList is called. The object is kept in
                        ' OLObj for page-level and part-level option lookups.
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_003)
                        OLObj = New OptionList
                        OLObj.FI = OLFI
                        OLObj.DefnitionXml = DefXml
                        OLObj.RegDate = RegDateTime
                        OLObj.LoadOptionList()
                    End If

                    wResult = AddPageItems()

                    ' AddPageItems returns -1 only for a blank page line. Any other nonzero
                    ' result, such as -2 for a PAGE value that fails CheckBrideliaCode or a caught
                    ' error number, takes the second branch.
                    If wResult = -1 Then
                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_004 & My.Resources.AP_PleaseCheck)

                        Return -1
                    ElseIf wResult <> 0 Then

                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_005)

                        Return -1
                    End If

                    ' PLRecs(0) is the page line and part rows start at index 1. A one-line file
                    ' is therefore a page without parts: it sets NoParts instead of failing.
                    If PLRecs.Length > 1 Then
                        wResult = AddPartsListItems()

                        If wResult <> 0 Then
                            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_006)

                            Return -1
                        End If
                    Else
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_007)

                        NoParts = True
                    End If
                Else
                    ' Logs modCreatePL_008 and returns -3 when the playlist was read but holds no
                    ' lines.
                    ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_008)

                    Return -3
                End If
            Else
                ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_009)

                Return -1
            End If
        Else
            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_010)

            Return -2
        End If

        Exit Function
returnErr:
        ' Err.Clear runs only after the error number has been copied into the return value, so the
        ' caller gets the code and no pending error is left behind.
        If Err.Number <> 0 Then
            LoadPLFile = Err.Number
            Err.Clear()
        End If
    End Function

    ''<summary>カンマ区切りのプレイリストの内容取得処理</summary>
    ''<remarks>戻り　0:正常終了,-1:異常終了</remarks>
    Private Function GetPLRecs() As Integer
        On Error GoTo returnErr

        ' Starts at 0, so a normal pass through the reader returns success unless PLRecs ends up
        ' Nothing.
        GetPLRecs = 0

        If PLFI.Exists Then
            Dim wRead As StreamReader
            Dim wStr As String
            ' The encoding comes from HotLinkConfig.SetEncodeUTF8: UTF-8 when set, otherwise
            ' Encoding.Default. HotLinkConfig must therefore be assigned before the load runs.
            If HotLinkConfig.SetEncodeUTF8 Then
                wRead = New StreamReader(PLFI.FullName, System.Text.Encoding.UTF8)
            Else
                wRead = New StreamReader(PLFI.FullName, System.Text.Encoding.Default)
            End If

            wStr = wRead.ReadLine
            Dim wRecCount As Integer = 0
            Do While wStr IsNot Nothing
                ' Each line grows PLRecs by one element, so a three-line file leaves PLRecs(0) to
                ' PLRecs(2). A file with no lines leaves PLRecs as it was, which is Nothing on a
                ' fresh instance and gives -1 below.
                ReDim Preserve PLRecs(wRecCount)

                PLRecs(wRecCount) = wStr

                wRecCount += 1

                wStr = wRead.ReadLine
            Loop
            wRead.Close()

            If PLRecs Is Nothing Then
                Return -1
            End If
        Else
            'ファイルが存在しない場合
            If PLRecs Is Nothing Then
                Return -1
            End If
        End If

        Exit Function
returnErr:
        If Err.Number <> 0 Then
            GetPLRecs = Err.Number
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Writes xPLDoc to PLXmlSaveDI\PageID.xml, indented and in UTF-8 without a byte order mark,
    ''' because UTF8Encoding(False) is used. Returns 0 on success, -2 for an unset or missing
    ''' folder, -3 for an unset PageID, or -1 on XmlException. Other exceptions are not caught and
    ''' reach the caller.
    ''' </summary>
    Public Function SavePLXml() As Integer
        Try
            If PLXmlSaveDI IsNot Nothing Then
                If PLXmlSaveDI.Exists Then
                    If PageID <> Nothing Then
                        Dim wSetting As New XmlWriterSettings

                        wSetting.Indent = True
                        wSetting.Encoding = New System.Text.UTF8Encoding(False)

                        Dim wXMLWriter As XmlWriter = XmlWriter.Create(PLXmlSaveDI.FullName & "\" & PageID & ".xml", wSetting)

                        xPLDoc.WriteTo(wXMLWriter)

                        ' Closing the writer flushes the buffered XML to disk, so the file is
                        ' complete only after this call.
                        wXMLWriter.Close()

                        Return 0
                    Else
                        Return -3
                    End If
                Else
                    Return -2
                End If
            Else
                Return -2
            End If
        Catch ex As XmlException
            Return -1
        End Try
    End Function


    ''<summary>ホットリンクを仕掛けたSVGファイル保存処理</summary>
    Public Function SaveHotLinkedSvgFiles() As Integer
        Dim wCount As Integer

        Try
            ' Sequence numbers start at 1 and advance only for non-Nothing entries, so the first
            ' SVG is written as PageID_1.svg with PageID_1.js. HotLink stores only loaded SVGs, so
            ' these numbers match the PageID_(index+1) values that AddExistsPageElement writes.
            Dim wFileSeqNo As Integer = 1
            If SvgDocs IsNot Nothing Then
                Dim wRC As Integer
                For wCount = 0 To SvgDocs.Length - 1
                    If SvgDocs(wCount) IsNot Nothing Then
                        ' For each SVG the image elements are saved first, then the SVG itself
                        ' with or without the local DTD as UseLocalDTD says, then its script file.
                        ' All of them share the same PageID_n base name in PLXmlSaveDI.
                        wRC = SvgDocs(wCount).SaveImageElementFile(PLXmlSaveDI.FullName, PageID, wFileSeqNo)

                        If HLConfig.UseLocalDTD Then
                            wRC = SvgDocs(wCount).SaveFile_UseLocalDTD(PLXmlSaveDI.FullName & "\" & PageID & "_" & wFileSeqNo.ToString & ".svg")
                        Else
                            wRC = SvgDocs(wCount).SaveFile(PLXmlSaveDI.FullName & "\" & PageID & "_" & wFileSeqNo.ToString & ".svg")
                        End If

                        wRC = SvgDocs(wCount).SaveJSFile(PLXmlSaveDI.FullName & "\" & PageID & "_" & wFileSeqNo.ToString & ".js")
                        wFileSeqNo += 1
                    End If
                Next

                Return 0
            Else
                ' Returns -2 when HotLink has stored no SVG, for example because no file was found
                ' or the first load failed.
                Return -2
            End If
        Catch ex As Exception
            ' Inside a Catch block Visual Basic fills Err from the exception, so the caller gets
            ' its error number.
            Return Err.Number
        End Try
    End Function

    ''<summary>プレイリストのルートタグの作成　処理</summary>
    ''<remarks>戻り　0:正常終了,-1:異常終了</remarks>
    Private Function PLXMLRoot() As Integer
        Dim wEl As XmlNode

        On Error GoTo returnErr

        PLXMLRoot = 0

        Dim wElNew As XmlElement
        ' Creates the single PartsList root. The page fields, option data, range list, link data
        ' and the Body of parts are all appended under this node later.
        wElNew = xPLDoc.CreateElement(PLRootTag)
        wEl = xPLDoc.AppendChild(wElNew)

        Exit Function
returnErr:
        If Err.Number <> 0 Then
            PLXMLRoot = Err.Number
        End If
        Err.Clear()
    End Function

    ''<summary>プレイリストに定義されている項目項目追加 &amp; 項目値の取得処理</summary>
    ''<remarks>戻り値　0:正常　-1:異常 >0:Err戻り</remarks>
    Private Function AddPageItems() As Integer
        On Error GoTo returnErr

        Dim wRC As Integer = 0

        ' Only the page line is read here. Its tab-separated fields map by position to
        ' DefXml.PageDefitems, and any fields after those are illustration file names. For
        ' example, with definitions PAGE and JA_TITLE, the line P01, Title, a.svg, b.svg gives two
        ' page elements and Illusts a.svg and b.svg.
        If Len(Trim(PLRecs(0))) > 0 Then
            Dim wItems As String()
            wItems = Split(Trim(PLRecs(0)), vbTab)

            If wItems.Length - 1 < DefXml.PageDefitems.Length - 1 Then
                ' Padding with ReDim Preserve lets a short line still produce one element per
                ' defined field. A line with 2 fields and 4 definitions gets wItems(0) to
                ' wItems(3), and the two added slots are Nothing.
                ReDim Preserve wItems(DefXml.PageDefitems.Length - 1)
            End If

            ' PageItems is sized to the definition count, so its index lines up with PageDefitems
            ' even when the line was short.
            ReDim Me.PageItems(DefXml.PageDefitems.Length - 1)

            Dim wIDX As Integer
            For wIDX = 0 To DefXml.PageDefitems.Length - 1
                ' The PAGE field must pass CheckBrideliaCode. Its value becomes PageID, which names
                ' every output file. On failure the function returns before the remaining fields
                ' are added.
                If DefXml.PageDefitems(wIDX) = PageTag Then
                    Dim wTA As New TextBridelia

                    wTA.Strings = wItems(wIDX)

                    If wTA.CheckBrideliaCode Then
                        PageID = wTA.RemoveTrimDQ
                        wTA = Nothing
                    Else
                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_011 & My.Resources.AP_PageID & My.Resources.AP_C & wTA.RemoveTrimDQ)
                        wTA = Nothing
                        Return -2
                    End If
                End If

                ' Every defined field becomes a child of the root, named after its definition and
                ' holding the RemoveTrimDQ text, in definition order. This includes the PAGE
                ' field.
                Dim wEl As XmlElement = xPLDoc.CreateElement(DefXml.PageDefitems(wIDX))

                Dim wTA2 As New TextBridelia

                wTA2.Strings = wItems(wIDX)

                Dim wText As XmlText = xPLDoc.CreateTextNode(wTA2.RemoveTrimDQ)

                wEl.AppendChild(wText)

                Dim wElS As Xml.XmlNode = xPLDoc.DocumentElement.AppendChild(wEl)

                ' A definition containing _TITLE whose trimmed name is 8 characters long, such as
                ' JA_TITLE or EN_TITLE, also logs its value. The first two letters, upper-cased,
                ' choose between the JA and EN title messages. Other prefixes are written to the
                ' XML but not logged.
                If InStr(DefXml.PageDefitems(wIDX), "_TITLE") > 0 And DefXml.PageDefitems(wIDX).Trim.Length = 8 Then
                    Dim wStr As String
                    wStr = StrConv(Left(DefXml.PageDefitems(wIDX), 2), VbStrConv.Uppercase)

                    Select Case wStr
                        Case "JA"
                            ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageTitleJA & My.Resources.AP_C & wTA2.RemoveTrimDQ)
                        Case "EN"
                            ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageTitleEN & My.Resources.AP_C & wTA2.RemoveTrimDQ)
                        Case Else

                    End Select
                End If
                Me.PageItems(wIDX) = wTA2.RemoveTrimDQ

                wTA2 = Nothing
            Next

            Dim wGOP As GetOptions

            ' Page-level options are appended under the root only when GetOptionListPage sets flg.
            ' The RANGE tag list from AddOptionDef is added whenever an option list was loaded.
            If OLObj IsNot Nothing Then
                wGOP = OLObj.GetOptionListPage
                If wGOP.flg Then
                    wRC = AddOptionListObj(wGOP, xPLDoc.DocumentElement)
                End If
                wRC = AddOptionDef(xPLDoc.DocumentElement)
            End If

            wIDX = 0

            ' Columns past the definitions are illustration names. When the line had no more
            ' columns than definitions, the loop does not run and Illusts stays as it was.
            If wItems.Length >= DefXml.PageDefitems.Length Then
                For wCount As Integer = DefXml.PageDefitems.Length To wItems.Length - 1
                    If wItems(wCount) IsNot Nothing Then
                        ' Reading stops at the first blank name, so names after a gap are ignored.
                        ' For example, a.svg, blank, b.svg keeps only a.svg.
                        If wItems(wCount).Trim.Length > 0 Then
                            If wIDX > 0 Then
                                ' Only the neighbouring kept name is compared, ignoring case. So
                                ' a.svg, A.SVG keeps one entry and logs AP_SVGDoubleDefine, while
                                ' a.svg, b.svg, A.svg keeps all three.
                                If Illusts(wIDX - 1).ToUpper = wItems(wCount).ToUpper Then
                                    ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_SVGDoubleDefine & My.Resources.AP_FileName & My.Resources.AP_C & wItems(wCount))
                                Else
                                    ReDim Preserve Illusts(wIDX)
                                    Illusts(wIDX) = wItems(wCount)
                                    wIDX += 1
                                End If
                            Else
                                ReDim Preserve Illusts(wIDX)
                                Illusts(wIDX) = wItems(wCount)
                                wIDX += 1
                            End If
                        Else
                            Exit For
                        End If
                    End If
                Next
            End If

            ' With no illustration names only an information message is logged. SearchSVG later
            ' handles this case through NoIllust.
            If Illusts Is Nothing Then
                ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_SVGNoDefine)
            End If
        Else
            Return -1
        End If

        Exit Function

returnErr:
        If Err.Number <> 0 Then
            AddPageItems = Err.Number
            Err.Clear()
        End If
    End Function

    ''<summary>プレイリストの項目の追加処理</summary>
    ''<remarks>戻り値　0:正常　-1:異常 >0:Err戻り</remarks>
    Private Function AddPartsListItems() As Integer
        On Error GoTo returnErr

        Dim wRC As Integer = 0
        Dim wItems() As String
        Dim wIDX As Integer
        Dim wIDX2 As Integer
        Dim wHLCount As Integer

        Dim wElNew As XmlElement
        ' All parts go under one Body element, appended after the page fields and page options, so
        ' the document holds page data first and parts last.
        wElNew = xPLDoc.CreateElement(PartsBodyTag)
        Dim wPartsEl As XmlNode = xPLDoc.DocumentElement.AppendChild(wElNew)

        Dim wID As String
        Dim wPartElNew As XmlElement
        Dim wPartEl As XmlNode
        Dim wItemElNew As XmlElement
        Dim wItemEl As XmlNode
        Dim wElText As XmlText
        Dim wAtr As XmlAttribute
        wHLCount = 0
        ' Each non-blank row from index 1 on becomes a Part element under Body, with its
        ' tab-separated columns mapped by position to DefXml.PartsDefItems.
        For wIDX = 1 To PLRecs.Length - 1
            '原本ID用変数
            Dim wGi As String = ""
            Dim wPNum As String = ""
            Dim wTagNum As String = ""
            Dim wLINK As String = ""

            If PLRecs(wIDX).Trim.Length > 0 Then
                wPartElNew = xPLDoc.CreateElement(PartTag)

                wPartEl = wPartsEl.AppendChild(wPartElNew)

                wItems = Split(Trim(PLRecs(wIDX)), vbTab)

                ' A HOTLINKSET row is recognised only in the first part row, by its first column
                ' in any letter case. Its columns reconfigure HLConfig through
                ' SetHotLinkConfigForPage instead of producing item elements, and the new settings
                ' apply to the later load of SVGs and all hotlink checks.
                If wIDX = 1 Then
                    Dim wStr As String
                    wStr = StrConv(wItems(0), VbStrConv.Uppercase)

                    If wStr = "HOTLINKSET" Then
                        wRC = SetHotLinkConfigForPage(wItems)
                        Continue For
                    End If
                End If

                ' Short rows are padded to the definition count, as on the page line, so each Part
                ' still gets one element per defined column.
                If wItems.Length < DefXml.PartsDefItems.Length Then
                    ReDim Preserve wItems(DefXml.PartsDefItems.Length - 1)
                End If

                For wIDX2 = 0 To DefXml.PartsDefItems.Length - 1
                    Dim wTA As New TextBridelia

                    wTA.Strings = wItems(wIDX2)

                    wItemElNew = xPLDoc.CreateElement(DefXml.PartsDefItems(wIDX2))

                    ' With ConvNarrowCase set, StrConv Narrow turns wide characters into their
                    ' narrow forms before the text node is written. The Item texts that AddHotLink
                    ' and AddExistsPageElement compare are therefore in narrow form too.
                    If HotLinkConfig.ConvNarrowCase Then
                        wElText = xPLDoc.CreateTextNode(StrConv(wTA.RemoveTrimDQ, VbStrConv.Narrow))
                    Else
                        wElText = xPLDoc.CreateTextNode(wTA.RemoveTrimDQ)
                    End If

                    wItemElNew.AppendChild(wElText)

                    wItemEl = wPartEl.AppendChild(wItemElNew)

                    ' The Item column feeds three things: the HotLinkItems list, the Part ID and
                    ' the PNum warning text. It is narrowed and trimmed in the same way as its
                    ' text node when ConvNarrowCase is set.
                    If DefXml.PartsDefItems(wIDX2) = ItemTag Then
                        wGi = wTA.RemoveTrimDQ

                        If HotLinkConfig.ConvNarrowCase Then
                            wGi = StrConv(wGi, VbStrConv.Narrow)

                            wGi = wGi.Trim
                        End If

                        ReDim Preserve HotLinkItems(wHLCount)

                        HotLinkItems(wHLCount) = wGi

                        wHLCount += 1
                    End If
                    'if part number is nothing, warring message out.
                    If DefXml.PartsDefItems(wIDX2) = PNumTag Then
                        wPNum = wTA.RemoveTrimDQ
                        If wPNum.Trim.Length = 0 Then
                            ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_024 & My.Resources.AP_PartsListItem & My.Resources.AP_C & wGi)
                        End If
                    End If
                    If DefXml.PartsDefItems(wIDX2) = TagNumTag Then
                        wTagNum = wTA.RemoveTrimDQ
                    End If

                    If DefXml.PartsDefItems(wIDX2) = LINKTag Then
                        wLINK = wTA.RemoveTrimDQ
                    End If
                    wTA = Nothing
                Next

                ' The ID is PNum_Item when either value is non-blank: PNum 123 with Item 5 gives
                ' 123_5, and a blank PNum with Item 5 gives _5. When both are blank, the row index
                ' padded to three digits is used, so row 7 gives 007 and row 1234 gives 234.
                If Len(Trim(wGi & wPNum)) > 0 Then
                    wID = wPNum & "_" & wGi
                Else
                    wID = Right(("000" & wIDX), 3)
                End If

                wAtr = xPLDoc.CreateAttribute(IDAtr)
                wAtr.Value = wID

                wPartEl.Attributes.SetNamedItem(wAtr)

                If LLObj IsNot Nothing Then
                    Dim wcn As Integer
                    ' LinkItem chooses the link list key. LINK uses the LINK column when it is
                    ' non-blank and falls back to PNum otherwise, while PNum and any other setting
                    ' always use PNum.
                    Select Case HLConfig.LinkItem
                        Case PNumTag
                            wcn = AddLinkList(wPNum, wPartEl)
                        Case LINKTag
                            If wLINK.Trim.Length > 0 Then
                                wcn = AddLinkList(wLINK, wPartEl)
                            Else
                                wcn = AddLinkList(wPNum, wPartEl)
                            End If
                        Case Else
                            wcn = AddLinkList(wPNum, wPartEl)
                    End Select

                End If

                If OLObj IsNot Nothing Then
                    Dim wOP As GetOptions

                    ' GetOptionList2 receives both PNum and LINK. When its flg is set, the options
                    ' are added inside this Part rather than under the root.
                    wOP = OLObj.GetOptionList2(wPNum, wLINK)

                    If wOP.flg Then
                        wRC = AddOptionListObj(wOP, wPartEl)
                    End If
                End If
            End If
        Next

        Exit Function
returnErr:
        If Err.Number <> 0 Then
            ' A runtime error in any row ends the whole method and returns its error number,
            ' leaving the earlier Part elements in place.
            AddPartsListItems = Err.Number
            Err.Clear()
        End If
    End Function

    ''<summary>リンクファイル判断　処理</summary>
    Private Function HotLink() As Integer

        Dim wCount As Integer
        Dim wRC As Integer
        Dim wFiles As FileInfo()
        Dim wSvg As SVG


        Try
            Dim wCount2 As Integer

            ' BookPublisher mode searches BookPublisherInDI before the configured folders. PDFs
            ' are not loaded here, only kept in PdfFileInfo for SavePdfFiles.
            If wBookPublisher Then
                wFiles = SearchSVGForFolderBook()
                PdfFileInfo = SearchPDFForFolderBook()
            Else
                wFiles = SearchSVG()
                PdfFileInfo = SearchPDF()
            End If

            ' Nothing comes back when no SVG was found or the search threw. HotLink then returns
            ' -2 and leaves SvgDocs unchanged.
            If wFiles Is Nothing Then
                Return -2
            End If

            wCount2 = 0
            ' Each found file gets a new SVG object and is loaded with or without the local DTD.
            ' wCount2 counts only loaded files, so SvgDocs has no gaps and its index matches the
            ' PageID_n numbers.
            For wFilesCount As Integer = 0 To wFiles.Length - 1
                wSvg = New SVG
                wSvg.SvgFileName = wFiles(wFilesCount)
                If HLConfig.UseLocalDTD Then
                    wRC = wSvg.FileLoad_UseLocalDTD
                Else
                    wRC = wSvg.FileLoad()
                End If


                If wRC = 0 Then
                    ReDim Preserve Me.SvgDocs(wCount2)

                    SvgDocs(wCount2) = wSvg
                    wCount2 = wCount2 + 1
                    wSvg = Nothing

                ElseIf wRC = -2 Or wRC = -3 Then
                    wRC = GetErrorMsgs(wSvg.GetErrMessages)
                    wSvg = Nothing
                    wSvg = New SVG
                    wSvg.SvgFileName = wFiles(wFilesCount)
                    wRC = wSvg.FileLoad_More()
                    If wRC = 0 Then
                        ReDim Preserve Me.SvgDocs(wCount2)
                        SvgDocs(wCount2) = wSvg
                        wCount2 = wCount2 + 1
                        wSvg = Nothing
                    Else
                        wRC = GetErrorMsgs(wSvg.GetErrMessages)
                        wSvg = Nothing

                        Exit For
                    End If
                Else
                    wRC = GetErrorMsgs(wSvg.GetErrMessages)
                    wSvg = Nothing

                    Exit For
                End If
            Next

            ' AddHotLink and AddExistsPageElement run only when at least one SVG loaded.
            ' AddExistsPageElement also needs part rows, because it reads their Item elements.
            If wCount2 > 0 Then
                chkSvgNoerrMSGout = 0

                If SvgDocs IsNot Nothing Then
                    wRC = AddHotLink(SvgDocs, NoParts)

                    If Not NoParts Then
                        wRC = AddExistsPageElement(SvgDocs)
                    End If
                End If

                ' Each SVG's messages are copied after hotlinking, not after each load, so they
                ' come out grouped per SVG once all work on them is done.
                For wCount = 0 To SvgDocs.Length - 1
                    wRC = GetErrorMsgs(SvgDocs(wCount).GetErrMessages)
                Next
            End If
            ' (n - 1) Mod 2 = 0 holds for odd n: counts of 1 and 3 add the message. A count of 2
            ' gives 1, and a count of 0 gives -1 Mod 2 = -1 in Visual Basic, so neither adds it.
            If (chkSvgNoerrMSGout - 1) Mod 2 = 0 Then
                ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PDFNOERROR)
            End If
        Catch ex As Exception
            ' A normal run falls off the end and returns 0, the default for Integer.
            Return Err.Number
        End Try

    End Function

    ''<summary>Svg classのErrormessageを本classに引き渡す処理</summary>
    Private Function GetErrorMsgs(wErrMsg As ErrMessages) As Integer
        Try
            ' Returns -1 and copies nothing when the source object or its message array is
            ' Nothing. Otherwise it appends every message in order and returns 0.
            If wErrMsg Is Nothing Then
                Return -1
            End If

            Dim wmsgs As String() = wErrMsg.GetErrMessages
            If wmsgs Is Nothing Then
                Return -1
            End If

            Dim wCount As Integer
            For wCount = 0 To wmsgs.Length - 1
                ErrMsgs.add(wmsgs(wCount))
            Next

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''<summary>SVGファイルの検索処理</summary>
    Private Function SearchSVG() As FileInfo()
        Dim wCount As Integer
        Dim wCount2 As Integer
        Dim wFound As Boolean
        Dim wSvgFI As FileInfo

        Try
            Dim wCount4 As Integer = 0

            Dim wFiles As FileInfo() = Nothing

            ' Non-PDF names are looked up in the IllustFolderList folders in list order, and the
            ' first folder holding the file supplies it. Extensions are compared after
            ' lower-casing, so Page.PDF is left to SearchPDF.
            If Illusts IsNot Nothing Then
                For wCount = 0 To Illusts.Length - 1
                    If Not Path.GetExtension(StrConv(Illusts(wCount), VbStrConv.Lowercase)) = ".pdf" Then
                        wFound = False
                        For wCount2 = 0 To HotLinkConfig.IllustFolderList.Length - 1
                            Dim wSvgDI As New DirectoryInfo(HotLinkConfig.IllustFolderList(wCount2))

                            If wSvgDI.Exists Then
                                If File.Exists(wSvgDI.FullName & "\" & Illusts(wCount)) Then
                                    wFound = True
                                    wSvgFI = New FileInfo(wSvgDI.FullName & "\" & Illusts(wCount))
                                    ' A found file is added only when no collected file has the
                                    ' same name, ignoring case. Two Illusts entries naming the
                                    ' same file therefore yield one SVG.
                                    If Not CheckFileExistInFileInfos(wFiles, wSvgFI) Then
                                        ReDim Preserve wFiles(wCount4)
                                        wFiles(wCount4) = wSvgFI
                                        wCount4 += 1
                                        wFound = True
                                        wSvgFI = Nothing

                                        Exit For
                                    End If
                                Else
                                    wFound = False
                                End If
                            Else
                                ' A missing folder is reported for every illustration name
                                ' checked, so three names and one missing folder give three
                                ' messages.
                                ErrMsgs.add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_NotDefinedIllustFolder & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & wSvgDI.FullName)
                            End If

                            wSvgDI = Nothing
                        Next

                        If Not wFound Then
                            ' When no folder held the file and LostIllust is set, the
                            ' NoImageFileName file takes its place if it exists. Whether or not it
                            ' exists, modCreatePL_012 is logged with a suffix that tells which
                            ' case happened.
                            If HotLinkConfig.LostIllust Then
                                Dim wNoImageFile As New FileInfo(HotLinkConfig.NoImageFileName)

                                If wNoImageFile.Exists Then
                                    ReDim Preserve wFiles(wCount4)
                                    wFiles(wCount4) = wNoImageFile
                                    wCount4 += 1
                                    ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_012 & My.Resources.modCreatePL_025 & My.Resources.AP_PleaseCheck)
                                Else
                                    ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_012 & My.Resources.modCreatePL_026 & My.Resources.AP_PleaseCheck)
                                End If
                            Else
                                ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_012 & My.Resources.AP_PleaseCheck)
                            End If
                        End If
                    End If
                Next
            Else
                'This case for only one page has illust image file for no define page item_illust.

                If HotLinkConfig.NoIllust Then
                    ' With no illustration names at all, NoIllust makes the NoImageFileName file
                    ' the only SVG of the page, if that file exists.
                    Dim wNoImageFile As New FileInfo(HotLinkConfig.NoImageFileName)

                    If wNoImageFile.Exists Then
                        ReDim Preserve wFiles(wCount4)
                        wFiles(wCount4) = wNoImageFile
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_027 & My.Resources.modCreatePL_025 & My.Resources.AP_PleaseCheck)
                    Else
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_027 & My.Resources.modCreatePL_026 & My.Resources.AP_PleaseCheck)
                    End If
                End If
            End If

            Return wFiles
        Catch ex As Exception
            ' Any exception ends the search and returns Nothing, which HotLink treats as no SVG
            ' found and answers with -2.
            Return Nothing
        End Try

    End Function
    ''<summary>同じSVGファイルのは事前条件をチェック処理</summary>
    ''<remarks>戻り　True:追加処理を進める、False:進めない</remarks>
    Private Function CheckFileExistInFileInfos(wFileInfos As FileInfo(), wFile As FileInfo) As Boolean
        ' Compares file names only, lower-cased, and ignores folders, so C:\a\X.svg and C:\b\x.svg
        ' count as the same file. True means the name is already in the list, and callers then
        ' skip adding it. A Nothing list gives False.
        Try
            CheckFileExistInFileInfos = False

            If wFileInfos Is Nothing Then
                Return False
            End If

            For wCount As Long = 0 To wFileInfos.Length - 1
                If StrConv(wFile.Name, VbStrConv.Lowercase) = StrConv(wFileInfos(wCount).Name, VbStrConv.Lowercase) Then
                    Return True
                End If
            Next
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''<summary>SVGファイル検索処理（Book Publisher版)</summary>
    Private Function SearchSVGForFolderBook() As FileInfo()
        Dim wCount As Integer
        Dim wCount2 As Integer
        Dim wFound As Boolean
        Dim wSvgFI As FileInfo

        Try
            ' The folder list is BookPublisherInDI first, then each IllustFolderList entry, so an
            ' input folder plus two configured folders gives three folders searched in that order.
            ' No duplicate-name check or NoImage replacement happens in this mode.
            Dim wFolders As String() = New String(0) {wBookPublisherInDI.FullName}

            Dim wCount3 As Integer = 1
            For Each wValue As String In HotLinkConfig.IllustFolderList
                ReDim Preserve wFolders(wCount3)
                wFolders(wCount3) = wValue
                wCount3 += 1
            Next


            wCount2 = 0

            Dim wFiles As FileInfo() = Nothing

            ' Illusts is read without a Nothing test, so a page with no illustration names throws
            ' inside the Try and returns Nothing.
            For wCount = 0 To Illusts.Length - 1
                If Not Path.GetExtension(StrConv(Illusts(wCount), VbStrConv.Lowercase)) = ".pdf" Then
                    wFound = False
                    For wCount3 = 0 To wFolders.Length - 1
                        Dim wSvgDI As New DirectoryInfo(wFolders(wCount3))

                        If wSvgDI.Exists Then
                            If File.Exists(wSvgDI.FullName & "\" & Illusts(wCount)) Then
                                wFound = True
                                wSvgFI = New FileInfo(wSvgDI.FullName & "\" & Illusts(wCount))

                                ReDim Preserve wFiles(wCount2)
                                wFiles(wCount2) = wSvgFI
                                wCount2 += 1
                                wFound = True
                                wSvgFI = Nothing

                                Exit For
                            Else
                                wFound = False
                            End If
                        Else
                            ErrMsgs.add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_NotDefinedIllustFolder & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & wSvgDI.FullName)
                        End If

                        wSvgDI = Nothing

                        If wFound Then
                            Exit For
                        End If
                    Next

                    If Not wFound Then
                        ' A name found in no folder logs modCreatePL_012 together with the file
                        ' name, and the search continues with the next name.
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_012 & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & Illusts(wCount) & "")
                    End If
                End If
            Next

            Return wFiles
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''<summary>pdfファイル検索処理（Book Publisher版)</summary>
    Private Function SearchPDFForFolderBook() As FileInfo()
        Dim wCount As Integer
        Dim wCount2 As Integer
        Dim wFound As Boolean
        Dim wSvgFI As FileInfo

        Try
            ' Same folder walk as SearchSVGForFolderBook, but it starts from PDFFolderList and
            ' keeps only names whose lower-cased extension is .pdf.
            Dim wFolders As String() = New String(0) {wBookPublisherInDI.FullName}

            Dim wCount3 As Integer = 1
            For Each wValue As String In HotLinkConfig.PDFFolderList
                ReDim Preserve wFolders(wCount3)
                wFolders(wCount3) = wValue
                wCount3 += 1
            Next


            wCount2 = 0

            Dim wFiles As FileInfo() = Nothing

            For wCount = 0 To Illusts.Length - 1
                If Path.GetExtension(StrConv(Illusts(wCount), VbStrConv.Lowercase)) = ".pdf" Then
                    wFound = False
                    For wCount3 = 0 To wFolders.Length - 1
                        Dim wSvgDI As New DirectoryInfo(wFolders(wCount3))

                        If wSvgDI.Exists Then
                            If File.Exists(wSvgDI.FullName & "\" & Illusts(wCount)) Then
                                wFound = True
                                wSvgFI = New FileInfo(wSvgDI.FullName & "\" & Illusts(wCount))

                                ReDim Preserve wFiles(wCount2)
                                wFiles(wCount2) = wSvgFI
                                wCount2 += 1
                                wFound = True
                                wSvgFI = Nothing

                                Exit For
                            Else
                                wFound = False
                            End If
                        Else
                            ErrMsgs.add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_NotDefinedPdfFolder & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & wSvgDI.FullName)
                        End If

                        wSvgDI = Nothing

                        If wFound Then
                            Exit For
                        End If
                    Next

                    If Not wFound Then
                        ' A PDF found in no folder logs modCreatePL_030 with its file name.
                        ' HotLink does not treat this as a failure.
                        ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_030 & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & Illusts(wCount) & "")
                    End If
                End If
            Next

            Return wFiles
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''<summary>pdfsファイル検索処理</summary>
    Private Function SearchPDF() As FileInfo()
        Dim wCount As Integer
        Dim wCount2 As Integer
        Dim wFound As Boolean
        Dim wSvgFI As FileInfo

        Try
            Dim wCount4 As Integer = 0

            Dim wFiles As FileInfo() = Nothing

            ' Same walk as SearchSVG over PDFFolderList, but keeping only .pdf names. A duplicate
            ' name is collected once, and a missing file only logs modCreatePL_030.
            If Illusts IsNot Nothing Then
                For wCount = 0 To Illusts.Length - 1
                    If Path.GetExtension(StrConv(Illusts(wCount), VbStrConv.Lowercase)) = ".pdf" Then
                        wFound = False
                        For wCount2 = 0 To HotLinkConfig.PDFFolderList.Length - 1
                            Dim wSvgDI As New DirectoryInfo(HotLinkConfig.PDFFolderList(wCount2))

                            If wSvgDI.Exists Then
                                If File.Exists(wSvgDI.FullName & "\" & Illusts(wCount)) Then
                                    wFound = True
                                    wSvgFI = New FileInfo(wSvgDI.FullName & "\" & Illusts(wCount))
                                    If Not CheckFileExistInFileInfos(wFiles, wSvgFI) Then
                                        ReDim Preserve wFiles(wCount4)
                                        wFiles(wCount4) = wSvgFI
                                        wCount4 += 1
                                        wFound = True
                                        wSvgFI = Nothing

                                        Exit For
                                    End If
                                Else
                                    wFound = False
                                End If
                            Else
                                ErrMsgs.add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_NotDefinedPdfFolder & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & wSvgDI.FullName)
                            End If

                            wSvgDI = Nothing
                        Next

                        If Not wFound Then
                            ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_030 & My.Resources.AP_PleaseCheck)
                        End If
                    End If
                Next
            Else
            End If

            ' A non-empty result adds AP_PDFNOCHECK. With no PDF found, wFiles is Nothing here,
            ' the Catch returns Nothing, and PdfFileInfo stays Nothing, so SavePdfFiles returns
            ' -2.
            If wFiles.Length > 0 Then
                ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PDFNOCHECK)
            End If

            Return wFiles
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
    ''<summary>パーツ追加内にあるText要素をチェック</summary>
    Private Function AddExistsPageElement(SvgDocs As SVG()) As Integer
        Dim wCount As Integer
        Dim wFlg As Boolean
        Dim wELs As System.Xml.XmlNodeList
        Dim wPEl As XmlElement
        Dim wPageEl As XmlElement
        Dim wPageIdEl As XmlElement
        Dim wNode As XmlNode
        Dim wText As XmlText


        Try
            ' Marks on each Part the page illustrations whose texts contain its Item. It appends
            ' EXIST_PAGE with one PAGE_ID per matching SVG, numbered PageID_(index+1) to line up
            ' with the saved PageID_n files. Items that match no SVG are listed in one warning.
            wELs = xPLDoc.DocumentElement.GetElementsByTagName(ItemTag)
            'Item要素の値だけループ

            If wELs.Count > 0 Then
                Dim wNodes As System.Xml.XmlNodeList
                Dim wALS As ArrayList = New ArrayList

                For Each wPEl In wELs
                    wFlg = False
                    ' A Part whose Item is blank but which has a PNum element is marked as present
                    ' on PageID_1 and skips the text checks. Only the first PNum child is used.
                    If Len(Trim(wPEl.InnerText)) = 0 Then
                        wNodes = wPEl.ParentNode.ChildNodes
                        If wNodes.Count > 0 Then
                            Dim wPNumFound As Boolean = False
                            For Each wNode In wNodes
                                If wNode.Name = PNumTag Then
                                    wPageEl = xPLDoc.CreateElement(ExistPageTag)

                                    wPageIdEl = xPLDoc.CreateElement(PageIdTag)

                                    wText = xPLDoc.CreateTextNode(PageID & "_1")

                                    wPageIdEl.AppendChild(wText)

                                    wPageEl.AppendChild(wPageIdEl)

                                    wPEl.ParentNode.AppendChild(wPageEl)
                                    wPNumFound = True
                                    Exit For
                                End If
                            Next

                            If wPNumFound Then
                                Continue For
                            End If
                        End If
                    End If

                    ' The same gate as in AddHotLink: the length must be in range, the text must
                    ' contain no NG characters, and every character must match OKCharacters. An
                    ' Item failing it is neither marked nor reported as unmatched.
                    If CheckCallOutRange(wPEl.InnerText) Then
                    Else
                        Continue For
                    End If

                    If CheckCallOutNGCharactersExist(wPEl.InnerText) Then
                        Continue For
                    Else
                        If CheckCallOutPattarn(wPEl.InnerText) Then
                        Else
                            Continue For
                        End If
                    End If
                    'svg docsの対象svgの数だけループ

                    Dim wFonttype As Boolean()
                    ' One flag per loaded SVG. Its index later becomes the n in PageID_n, so the
                    ' array must stay in step with SvgDocs.
                    ReDim wFonttype(SvgDocs.Length - 1)

                    Dim wParentEl As XmlElement
                    Dim wList_FontType As ArrayList
                    Dim wList_FontSize As ArrayList
                    For wCount = 0 To SvgDocs.Length - 1
                        If SvgDocs(wCount).GetSvgItems IsNot Nothing Then
                            wFonttype(wCount) = False
                            Dim CheckText As ArrayList = SvgDocs(wCount).GetSVGTextItems()
                            'サイズとフォントタイプを取得
                            If HLConfig.AddFontfamily Then
                                ' With AddFontfamily, for each SVG text equal to the Item,
                                ' ExceptFontType is walked in order. Each entry before an ArialMT
                                ' entry runs CheckFontSize on that text's size and marks the SVG
                                ' when it passes, and an ArialMT entry clears this SVG's mark and
                                ' ends the walk. The first marked text ends the search in this
                                ' SVG.
                                For wItemCount As Integer = 0 To CheckText.Count - 1
                                    If wPEl.InnerText = CheckText(wItemCount) Then
                                        For Each String_FontType As String In HLConfig.ExceptFontType

                                            If String_FontType = "ArialMT" Then
                                                wFonttype(wCount) = False
                                                Exit For
                                            End If
                                            wList_FontSize = SvgDocs(wCount).GetFontSize()
                                            'this situation must be add fontfamily and same exception fontfamily
                                            If Me.CheckFontSize(wList_FontSize(wItemCount)) Then
                                                wFlg = True
                                                wFonttype(wCount) = True
                                            End If
                                        Next
                                    Else
                                        wFonttype(wCount) = False
                                    End If

                                    If wFonttype(wCount) Then
                                        Exit For
                                    End If
                                Next

                            Else
                                ' Without AddFontfamily, the Item must equal an SVG text whose
                                ' font type and font size both pass. The texts, types and sizes
                                ' are read at the same index as GetSvgItems.
                                wList_FontType = SvgDocs(wCount).GetFontType()
                                wList_FontSize = SvgDocs(wCount).GetFontSize()

                                For wItemCount As Integer = 0 To SvgDocs(wCount).GetSvgItems.Length - 1
                                    If wPEl.InnerText = CheckText(wItemCount) And Me.CheckFontType(wList_FontType(wItemCount)) And Me.CheckFontSize(wList_FontSize(wItemCount)) Then
                                        wFlg = True
                                        wFonttype(wCount) = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Next

                    ' An existing EXIST_PAGE under the Part, such as one from the blank-Item path,
                    ' is reused, otherwise a new one is made. AppendChild on an element already in
                    ' the Part moves it to the end rather than copying it. If SVGs 1 and 3 of
                    ' three match, the Part gets PAGE_ID values PageID_1 and PageID_3.
                    If wFlg Then
                        If wFonttype.Length > 0 Then
                            Dim newEL As Xml.XmlNode
                            wParentEl = wPEl.ParentNode
                            wPageEl = Nothing

                            For Each wNode In wParentEl
                                If wNode.Name.ToString = ExistPageTag Then
                                    wPageEl = wNode
                                End If
                            Next

                            If wPageEl Is Nothing Then
                                wPageEl = xPLDoc.CreateElement(ExistPageTag)
                            End If

                            For wCount = 0 To wFonttype.Length - 1
                                If wFonttype(wCount) Then
                                    wPageIdEl = xPLDoc.CreateElement(PageIdTag)

                                    wText = xPLDoc.CreateTextNode(PageID & "_" & (wCount + 1).ToString)

                                    wPageIdEl.AppendChild(wText)

                                    newEL = wPageEl.AppendChild(wPageIdEl)
                                End If
                            Next
                            Dim wEl As Xml.XmlNode
                            wEl = wPEl.ParentNode.AppendChild(wPageEl)
                        End If
                    Else
                        wALS.Add(wPEl.InnerText)
                    End If
                Next

                ' Every unmatched Item text is listed under one warning for the page. If there are
                ' none, the clean-check counter goes up by one.
                If wALS.Count > 0 Then
                    ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_013 & My.Resources.AP_PageID & My.Resources.AP_C & PageID)
                    For Each wStr As String In wALS
                        ErrMsgs.add("　　　　" & My.Resources.AP_PartsListItem & My.Resources.AP_C & wStr)
                    Next
                Else
                    chkSvgNoerrMSGout += 1
                End If
            Else
                '存在パス数がゼロ＝　当ページ無
                ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_014 & My.Resources.AP_PageID & My.Resources.AP_C & PageID)
                ' With no Item elements at all, which means no part rows, the page gets a warning
                ' and the method returns 0.
                Return 0
            End If

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''<summary>ホットリンク追加処理</summary>
    ''<remarks>戻り　0:正常終了 -1:異常終了</remarks>
    Private Function AddHotLink(SvgDocs As SVG(), NoParts As Boolean) As Integer
        Dim wCount As Integer
        Dim wCount2 As Integer
        Dim wCount3 As Integer
        Dim wCount4 As Integer
        Dim wFCount As Integer
        Dim wRC As Integer
        Dim wPartsCheck As Boolean
        Dim wCheckError As Boolean
        Dim wPI As ArrayList

        Try
            Dim wEL As XmlNodeList
            ' wEL holds every Item element of the playlist. An SVG text counts as a part label
            ' only if it equals the text of one of them.
            wEL = xPLDoc.DocumentElement.GetElementsByTagName(ItemTag)

            Dim wID As ArrayList = Nothing
            Dim wARemain As ArrayList = Nothing
            Dim wAFontType As ArrayList() = Nothing
            Dim wAFontSize As ArrayList() = Nothing
            Dim wElX As XmlElement

            Dim wItem As String

            Dim wList_FontType As ArrayList
            Dim wList_FontSize As ArrayList
            'Item要素を統合後の配置を示す座標値
            Dim wList_X As ArrayList
            Dim wList_Y As ArrayList

            Dim wFontType As String
            Dim wFontSize As String

            Dim wAIDItem As ArrayList = Nothing
            Dim wAIDFontType As ArrayList = Nothing
            Dim wAIDFontSize As ArrayList = Nothing

            Dim wAIDX As ArrayList = Nothing
            Dim wAIDY As ArrayList = Nothing

            Dim wLocationX As String
            Dim wLocationY As String

            For wCount = 0 To SvgDocs.Length - 1
                'NoParts  = True　ならば、NoParts　Handleに流す　条件はPageファイルが単体で存在するもの
                If NoParts Then
                    wRC = SvgDocs(wCount).ArrangeSVGDocForNoParts
                    If wRC <> 0 Then
                        ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_015 & My.Resources.AP_IllustFile & My.Resources.AP_C & SvgDocs(wCount).SvgFileName.FullName)
                    End If
                Else
                    ' An SVG with no items is still given the config and arranged, but it is then
                    ' reported with modCreatePL_016 and nothing is matched in it.
                    If SvgDocs(wCount).GetSvgItems Is Nothing Then
                        SvgDocs(wCount).HotLinkConfig = HLConfig
                        wRC = SvgDocs(wCount).ArrangeSVGDoc()
                        ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_016 & My.Resources.AP_IllustFile & My.Resources.AP_C & SvgDocs(wCount).SvgFileName.FullName)
                    Else
                        If SvgDocs(wCount).GetSvgItems.Length > 0 Then
                            '統合後Document処理
                            SvgDocs(wCount).HotLinkConfig = HLConfig
                            ' ArrangeSVGDoc runs before the arranged items and their font type,
                            ' size and X/Y lists are read. Those lists are read at the same index
                            ' as GetArrangedItems.
                            wRC = SvgDocs(wCount).ArrangeSVGDoc()

                            wPI = SvgDocs(wCount).GetArrangedItems()
                            wList_FontType = SvgDocs(wCount).GetFontType()
                            wList_FontSize = SvgDocs(wCount).GetFontSize()

                            wList_X = SvgDocs(wCount).GetLocationX
                            wList_Y = SvgDocs(wCount).GetLocationY

                            ' The collections are recreated for each SVG, so grouping, leftovers
                            ' and font-rejected texts are gathered and reported per illustration.
                            wID = New ArrayList
                            wARemain = New ArrayList
                            wAFontType = Nothing
                            wAFontSize = Nothing

                            wAIDItem = New ArrayList
                            wAIDFontType = New ArrayList
                            wAIDFontSize = New ArrayList

                            wAIDX = New ArrayList
                            wAIDY = New ArrayList


                            ' Each arranged text passes three gates in turn: the length range, no
                            ' NG characters, and every character matching OKCharacters. A text
                            ' that fails the length or pattern gate is skipped with no record.
                            For wCount2 = 0 To wPI.Count - 1
                                wPartsCheck = False
                                wCheckError = False
                                wItem = wPI(wCount2)

                                wFontType = wList_FontType(wCount2)
                                wFontSize = wList_FontSize(wCount2)

                                wLocationX = wList_X(wCount2)
                                wLocationY = wList_Y(wCount2)

                                '文字数チェック
                                '　説明文を「CallOutRange"の値でチェックを行い、一致しないものは後処理を行わない
                                '　一致するものは次の処理へ
                                If CheckCallOutRange(wItem) Then
                                    wCheckError = True
                                Else
                                    wCheckError = False

                                    Continue For
                                End If
                                '文字種別チェック
                                If CheckCallOutNGCharactersExist(wItem) Then
                                    'NGキャラクターが存在する場合
                                    wCheckError = False
                                Else
                                    ' Only texts without NG characters reach the later checks. A
                                    ' text that contains one falls through with nothing recorded,
                                    ' not even in the leftover list.
                                    wCheckError = True
                                    If CheckCallOutPattarn(wItem) Then
                                        'Okキャラクターのパターンに一致する　True
                                        wCheckError = True
                                    Else
                                        'Okキャラクターのパターンに一致しない　False
                                        wCheckError = False

                                        Continue For
                                    End If
                                    '3番目
                                    'ExceptFontTypeのArialMTの場合、ホットリンク処理を回さない
                                    Dim FontCheck As Boolean
                                    ' FontCheck is True when ExceptFontType has an ArialMT entry
                                    ' anywhere in the list.
                                    FontCheck = False

                                    For wFCount = 0 To HLConfig.ExceptFontType.Length - 1
                                        If HLConfig.ExceptFontType(wFCount) = "ArialMT" Then
                                            FontCheck = True
                                            Exit For
                                        End If
                                    Next

                                    ' With AddFontfamily, an ArialMT entry in ExceptFontType skips
                                    ' every text of this SVG, and the font type check is not
                                    ' applied. Without AddFontfamily, CheckFontType decides. The
                                    ' font size check below applies in both modes.
                                    If HLConfig.AddFontfamily Then
                                        If FontCheck Then
                                            'ArialMTだったらhotlinkさせない
                                            wCheckError = False
                                            Continue For

                                        Else
                                            wCheckError = True
                                        End If
                                    Else
                                        '4番目
                                        'fount-type処理（TSV=＞28)
                                        If CheckFontType(wFontType) Then
                                            wCheckError = True
                                        Else
                                            ' A text that fails the font type check but equals an
                                            ' Item is kept with its type, size and position for
                                            ' the modCreatePL_023 warning. It is added once per
                                            ' matching Item element, so an Item used in two Parts
                                            ' records it twice.
                                            wCheckError = False
                                            For Each wElX In wEL
                                                If wElX.InnerText = wItem Then
                                                    'ID  G item
                                                    wAIDItem.Add(wItem)
                                                    wAIDFontType.Add(wFontType)
                                                    wAIDFontSize.Add(wFontSize)

                                                    'XY Axes for arrange DOC
                                                    wAIDX.Add(wLocationX)
                                                    wAIDY.Add(wLocationY)
                                                End If
                                            Next
                                            Continue For
                                        End If
                                    End If
                                    '5番目
                                    'fount-size処理（TSV=＞15)
                                    If CheckFontSize(wFontSize) Then
                                        wCheckError = True
                                    Else
                                        ' Font size failures are recorded for the modCreatePL_023
                                        ' warning in the same way as font type failures. These
                                        ' texts are then skipped, so they are neither hotlinked
                                        ' nor counted as leftovers.
                                        wCheckError = False
                                        For Each wElX In wEL
                                            If wElX.InnerText = wItem Then
                                                'ID  G item
                                                wAIDItem.Add(wItem)
                                                wAIDFontType.Add(wFontType)
                                                wAIDFontSize.Add(wFontSize)

                                                'XY Axes for arrange DOC
                                                wAIDX.Add(wLocationX)
                                                wAIDY.Add(wLocationY)

                                            End If
                                        Next
                                        Continue For
                                    End If
                                    '文字登録処理

                                    If wCheckError Then
                                        ' Texts passing every test are grouped by text. wID holds
                                        ' each distinct Item text once, and wAFontType and
                                        ' wAFontSize at the same index collect the font types and
                                        ' sizes seen for it.
                                        wPartsCheck = False
                                        For Each wElX In wEL
                                            If wElX.InnerText = wItem Then
                                                wPartsCheck = True
                                                '既に登録されているかのサーチ処理
                                                Dim wCheckFindID As Boolean
                                                wCheckFindID = False

                                                For wCount3 = 0 To wID.Count - 1
                                                    If wID(wCount3) = wElX.InnerText Then
                                                        wCheckFindID = True
                                                        'アレイ数え上げ　Fontタイプ
                                                        For wCount4 = 0 To wAFontType(wCount3).Count - 1
                                                            If Not wAFontType(wCount3)(wCount4) = wFontType Then
                                                                wAFontType(wCount3).Add(wFontType)
                                                                Exit For
                                                            End If
                                                        Next
                                                        'アレイ数え上げ　Fontサイズ
                                                        For wCount4 = 0 To wAFontSize(wCount3).Count - 1
                                                            If Not wAFontSize(wCount3)(wCount4) = wFontSize Then
                                                                wAFontSize(wCount3).Add(wFontSize)
                                                                Exit For
                                                            End If
                                                        Next
                                                        Exit For
                                                    End If
                                                Next

                                                If Not wCheckFindID Then
                                                    wID.Add(wElX.InnerText)
                                                    Dim wSeq As Integer
                                                    If wAFontType Is Nothing Then
                                                        wSeq = 0
                                                    Else
                                                        wSeq = wAFontType.Length
                                                    End If

                                                    ReDim Preserve wAFontType(wSeq)
                                                    ReDim Preserve wAFontSize(wSeq)

                                                    wAFontType(wSeq) = New ArrayList
                                                    wAFontSize(wSeq) = New ArrayList
                                                    '登録済みでない場合上の登録
                                                    wAFontType(wSeq).Add(wFontType)
                                                    wAFontSize(wSeq).Add(wFontSize)
                                                End If

                                                Exit For
                                            End If
                                        Next
                                        ' A passing text that equals no Item element goes to
                                        ' wARemain, with duplicates suppressed. These texts are
                                        ' reported as leftovers after the loop.
                                        If Not wPartsCheck Then
                                            Dim bl = False
                                            For Each wARemainStr As String In wARemain
                                                If wARemainStr = wItem Then
                                                    bl = True
                                                    Exit For
                                                End If
                                            Next

                                            If Not bl Then
                                                wARemain.Add(wItem)
                                            End If
                                        End If
                                    End If
                                End If
                            Next

                            ' Hotlinks are written only when Create is set, with one SVG.HotLink
                            ' call per distinct text and its collected types and sizes. The
                            ' warnings below are logged whether or not Create is set.
                            If wID.Count > 0 Then
                                If CFlg Then
                                    For wCount2 = 0 To wID.Count - 1
                                        wRC = SvgDocs(wCount).HotLink(wID(wCount2), wAFontType(wCount2), wAFontSize(wCount2))
                                    Next
                                End If

                                If wARemain.Count > 0 Then
                                    ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_017 & My.Resources.AP_IllustFile & My.Resources.AP_C & SvgDocs(wCount).SvgFileName.FullName)

                                    'outputID
                                    For Each wItem In wARemain
                                        ErrMsgs.add("　　　  " & My.Resources.AP_Characters & My.Resources.AP_C & wItem)
                                    Next

                                Else
                                    chkSvgNoerrMSGout += 1
                                End If
                            Else
                                ' No text in this SVG both passed the checks and matched an Item,
                                ' so modCreatePL_018 is logged for the file.
                                ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_018 & My.Resources.AP_IllustFile & My.Resources.AP_C & SvgDocs(wCount).SvgFileName.FullName)
                            End If

                            ' Lists each font-rejected text with its size, type and X/Y position.
                            ' If there are none, the clean-check counter goes up by one.
                            If wAIDItem.Count > 0 Then
                                ErrMsgs.add(My.Resources.AP_Warning & My.Resources.AP_C & My.Resources.modCreatePL_023)
                                For wcnt As Integer = 0 To wAIDFontType.Count - 1
                                    ErrMsgs.add("　　　  " & My.Resources.AP_Characters & My.Resources.AP_C & wAIDItem(wcnt) & " " & My.Resources.AP_FontSize & My.Resources.AP_C & wAIDFontSize(wcnt) & " " & My.Resources.AP_FontType & My.Resources.AP_C & wAIDFontType(wcnt) & " " & My.Resources.AP_Location & My.Resources.AP_C & My.Resources.AP_X & wAIDX(wcnt) & " " & My.Resources.AP_Y & wAIDY(wcnt))
                                Next
                            Else
                                chkSvgNoerrMSGout += 1
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ' Any exception ends the loop over SVGs and returns -1. A full run falls through and
            ' returns 0.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' True when MinLength is at most the untrimmed length and the trimmed length is at most
    ''' MaxLength. With Min 1 and Max 3, 12 passes, 1234 fails, and " 12 " passes because 4 &gt;= 1
    ''' and the trimmed 2 &lt;= 3. A non-numeric bound makes CInt throw, which gives False.
    ''' </summary>
    Private Function CheckCallOutRange(wStr As String) As Boolean
        Try
            With HLConfig
                If CInt(.MinLength) <= wStr.Length And wStr.Trim.Length <= CInt(.MaxLength) Then
                    Return True
                Else
                    Return False
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CheckFontType(wStr As String) As Boolean
        Try
            With HLConfig
                ' When the first ExceptFontType entry is blank, the list is not consulted and
                ' every font type passes.
                If Not .ExceptFontType(0) = "" Then
                    Dim wLen As Integer
                    Dim wFound As Boolean
                    Dim wCount As Integer

                    'try the check supurogate unit code
                    wFound = wStr Like "[0-9A-Za-z]"

                    If Not wFound Then
                        wLen = Len(wStr)
                        wStr = Mid(wStr, 2, wLen - 2)
                    End If

                    ' False means the font type is in the exclusion list. The comparison is exact
                    ' and case-sensitive.
                    For wCount = 0 To .ExceptFontType.Length - 1
                        If .ExceptFontType(wCount) = wStr Then
                            Return False
                        End If
                    Next
                End If

                Return True
            End With
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Function CheckFontSize(wStr As String) As Boolean
        Try
            With HLConfig
                If Not .ExceptFontSize(0) = "" Then
                    Dim wCount As Integer
                    Dim wLen As Integer
                    Dim wPoint As Integer
                    Dim wMin As String
                    Dim wMax As String

                    ' Each ExceptFontSize entry is min:max, split at the first colon. A size
                    ' strictly inside the open range gives False: ":8" rejects sizes below 8,
                    ' "20:" rejects sizes above 20, and "8:20" rejects 8 < size < 20. An entry
                    ' without a colon makes Left throw, which gives False.
                    For wCount = 0 To .ExceptFontSize.Length - 1
                        wLen = Len(.ExceptFontSize(wCount))
                        wPoint = InStr(.ExceptFontSize(wCount), ":")
                        wMin = Left(.ExceptFontSize(wCount), wPoint - 1)
                        wMax = Mid(.ExceptFontSize(wCount), wPoint + 1, wLen)
                        If wMin = "" Then
                            If Double.Parse(wStr) < Double.Parse(wMax) Then
                                Return False
                            End If
                        ElseIf wMax = "" Then
                            If Double.Parse(wMin) < Double.Parse(wStr) Then
                                Return False
                            End If
                        Else
                            If Double.Parse(wMin) < Double.Parse(wStr) And Double.Parse(wStr) < Double.Parse(wMax) Then
                                Return False
                            End If
                        End If
                    Next
                End If

                ' True means no entry rejected the size, or the first entry was blank and the list
                ' was not consulted.
                Return True
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CheckCallOutNGCharactersExist(wStr As String) As Boolean
        Try
            With HLConfig
                Dim wCount As Integer
                Dim wStrings As String()

                ' NGCharacters is a semicolon-separated list. The result is True as soon as any
                ' non-blank entry occurs in the text, so "x;-" finds "-" in A-1. Entries are not
                ' trimmed, so a space inside an entry is part of what is searched.
                If .NGCharacters.Trim.Length > 0 Then
                    wStrings = Split(.NGCharacters, ";")

                    For wCount = 0 To wStrings.Length - 1
                        If wStrings(wCount).Trim.Length > 0 Then
                            If InStr(wStr, wStrings(wCount)) Then
                                Return True
                            End If
                        End If
                    Next
                End If

                Return False
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function CheckCallOutPattarn(wStr As String) As Boolean
        Try
            With HLConfig
                If .OKCharacters.Trim.Length > 0 Then
                    Dim wCount As Integer
                    ' OKCharacters is a Like pattern applied to one character at a time, so
                    ' [0-9A-Z] accepts A12 but not A-1. The first Trim.Length characters of the
                    ' untrimmed text are tested.
                    For wCount = 1 To wStr.Trim.Length
                        If Not Mid(wStr, wCount, 1) Like .OKCharacters Then
                            Return False
                        End If
                    Next

                    Return True
                End If

                ' A blank OKCharacters returns False, so every text then fails the pattern gate in
                ' both AddHotLink and AddExistsPageElement.
                Return False
            End With
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function AddLinkList(wPNum As String, xPEl As XmlElement) As Integer
        Try
            ' Gets the link list records for the key. For each record of type LINKPARTS, LINKNEWS
            ' or LINKNEWS2, in any letter case, it appends one LinkParts, LinkNews or LinkNews2
            ' element to the Part, or to the root when xPEl is Nothing. Other types are ignored.
            Dim wLLR As LinkListRec() = LLObj.GetLinkList(wPNum)

            Dim wEl As XmlElement
            Dim wElC As XmlElement
            Dim wText As XmlText
            Dim wCount As Integer
            Dim wCount2 As Integer

            For wCount = 0 To wLLR.Length - 1
                Select Case wLLR(wCount).LLType.ToUpper
                    Case "LINKPARTS"
                        wEl = xPLDoc.CreateElement("LinkParts")

                        ' For LinkParts, ID_BOOK is added only when the book value is non-blank.
                        ' The remaining parts of the element are built only when a page value
                        ' exists.
                        If wLLR(wCount).LLBook.Trim.Length > 0 Then

                            wText = xPLDoc.CreateTextNode(wLLR(wCount).LLBook.Trim)

                            wElC = xPLDoc.CreateElement(IdBookTag)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)

                        End If

                        If wLLR(wCount).LLPage.ToString.Trim.Length > 0 Then
                            ' A page with an illustration number gives ID_PAGE as page_number, so
                            ' page 12 and number 3 give 12_3. A non-digit character in the number
                            ' logs modCreatePL_019, and Exit Select drops the whole record, so
                            ' nothing is appended for it.
                            If wLLR(wCount).LLIllustNum.Trim.Length > 0 Then
                                For wCount2 = 1 To wLLR(wCount).LLIllustNum.Trim.Length
                                    If Not Mid(Trim(wLLR(wCount).LLIllustNum.Trim), wCount2, 1) Like "[0-9]" Then
                                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_019)
                                        Exit Select
                                    End If
                                Next

                                wElC = xPLDoc.CreateElement(IdPageTag)
                                wText = xPLDoc.CreateTextNode(wLLR(wCount).LLPage.Trim & "_" & wLLR(wCount).LLIllustNum.Trim)
                            Else
                                ' Without an illustration number, SetLinkIllustNo chooses between
                                ' 12_1 and plain 12 for page 12.
                                If HLConfig.SetLinkIllustNo Then
                                    wElC = xPLDoc.CreateElement(IdPageTag)
                                    wText = xPLDoc.CreateTextNode(wLLR(wCount).LLPage.Trim & "_1")
                                Else
                                    wElC = xPLDoc.CreateElement(IdPageTag)
                                    wText = xPLDoc.CreateTextNode(wLLR(wCount).LLPage.Trim)
                                End If
                            End If

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)

                            ' ID_NO is added only for a non-blank item value and only inside the
                            ' page branch, so a LinkParts element without a page never carries it.
                            If wLLR(wCount).LLItem.Trim.Length > 0 Then

                                wElC = xPLDoc.CreateElement(IdNoTag)

                                wText = xPLDoc.CreateTextNode(wLLR(wCount).LLItem.Trim)

                                wElC.AppendChild(wText)

                                wEl.AppendChild(wElC)

                            End If
                        End If

                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                    Case "LINKNEWS"
                        wEl = xPLDoc.CreateElement("LinkNews")

                        ' LinkNews always gets ID_BOOK, even when the value is blank. A blank page
                        ' logs modCreatePL_020 and skips the whole record before anything is
                        ' appended.
                        wElC = xPLDoc.CreateElement(IdBookTag)

                        wText = xPLDoc.CreateTextNode(wLLR(wCount).LLBook.Trim)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)


                        If wLLR(wCount).LLPage.Trim.Length > 0 Then
                            wElC = xPLDoc.CreateElement(IdPageTag)

                            wText = xPLDoc.CreateTextNode(wLLR(wCount).LLPage.Trim)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)
                        Else
                            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_020)
                            Continue For
                        End If


                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                    Case "LINKNEWS2"
                        wEl = xPLDoc.CreateElement("LinkNews2")

                        ' LinkNews2 follows the same rules as LinkNews and differs only in its
                        ' element name.
                        wElC = xPLDoc.CreateElement(IdBookTag)

                        wText = xPLDoc.CreateTextNode(wLLR(wCount).LLBook.Trim)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)


                        If wLLR(wCount).LLPage.Trim.Length > 0 Then
                            wElC = xPLDoc.CreateElement(IdPageTag)

                            wText = xPLDoc.CreateTextNode(wLLR(wCount).LLPage.Trim)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)
                        Else
                            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_020)
                            Continue For
                        End If


                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                End Select
            Next

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Private Function AddLinkList_old(wDt As DataTable, xPEl As XmlElement) As Integer
        Try
            Dim wEl As XmlElement
            Dim wElC As XmlElement
            Dim wText As XmlText
            For Each wDR As DataRow In wDt.Rows
                Dim wCount As Integer

                Select Case StrConv(wDR.ItemArray(1).trim, VbStrConv.Uppercase)
                    Case "LINKPARTS"
                        wEl = xPLDoc.CreateElement("LinkParts")

                        If wDR.ItemArray(4).ToString.Trim.Length > 0 Then

                            wText = xPLDoc.CreateTextNode(wDR.ItemArray(4).ToString.Trim)

                            wElC = xPLDoc.CreateElement(IdBookTag)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)

                        End If

                        If wDR.ItemArray(5).ToString.Trim.Length > 0 Then
                            If wDR.ItemArray(6).ToString.Trim.Length > 0 Then
                                For wCount = 1 To wDR.ItemArray(6).ToString.Trim.Length
                                    If Not Mid(Trim(wDR.ItemArray(6).ToString), wCount, 1) Like "[0-9]" Then
                                        ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_019)
                                        Exit Select
                                    End If
                                Next

                                wElC = xPLDoc.CreateElement(IdPageTag)
                                wText = xPLDoc.CreateTextNode(wDR.ItemArray(5).ToString.Trim & "_" & wDR.ItemArray(6).ToString.Trim)
                            Else
                                wElC = xPLDoc.CreateElement(IdPageTag)
                                wText = xPLDoc.CreateTextNode(wDR.ItemArray(5).ToString.Trim & "_1")
                            End If

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)

                            If wDR.ItemArray(7).ToString.Trim.Length > 0 Then

                                wElC = xPLDoc.CreateElement(IdNoTag)

                                wText = xPLDoc.CreateTextNode(wDR.ItemArray(7).ToString.Trim)

                                wElC.AppendChild(wText)

                                wEl.AppendChild(wElC)

                            End If
                        End If

                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                    Case "LINKNEWS"
                        wEl = xPLDoc.CreateElement("LinkNews")

                        wElC = xPLDoc.CreateElement(IdBookTag)

                        wText = xPLDoc.CreateTextNode(wDR.ItemArray(4).ToString.Trim)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)


                        If wDR.ItemArray(5).ToString.Trim.Length > 0 Then
                            wElC = xPLDoc.CreateElement(IdPageTag)

                            wText = xPLDoc.CreateTextNode(wDR.ItemArray(5).ToString.Trim)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)
                        Else
                            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_020)
                            Continue For
                        End If


                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                    Case "LINKNEWS2"
                        wEl = xPLDoc.CreateElement("LinkNews2")

                        wElC = xPLDoc.CreateElement(IdBookTag)

                        wText = xPLDoc.CreateTextNode(wDR.ItemArray(4).ToString.Trim)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)


                        If wDR.ItemArray(5).ToString.Trim.Length > 0 Then
                            wElC = xPLDoc.CreateElement(IdPageTag)

                            wText = xPLDoc.CreateTextNode(wDR.ItemArray(5).ToString.Trim)

                            wElC.AppendChild(wText)

                            wEl.AppendChild(wElC)
                        Else
                            ErrMsgs.add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreatePL_020)
                            Continue For
                        End If


                        If xPEl Is Nothing Then
                            xPLDoc.DocumentElement.AppendChild(wEl)
                        Else
                            xPEl.AppendChild(wEl)
                        End If
                End Select
            Next
        Catch ex As Exception

        End Try

    End Function
    Private Function AddOptionDef(xPEl As XmlElement) As Integer
        Try
            Dim wEl As XmlElement
            ' Builds range_LST with one range child per tag that OptionList gives for RANGE, then
            ' appends it to the given element. An exception is caught and the list is then left
            ' out. The return value is never set.
            wEl = xPLDoc.CreateElement(rangeListTag)

            Dim wElc As XmlElement
            Dim wText As XmlText

            Dim wTags As String() = OLObj.GetPartsOptionTags("RANGE")

            Dim wCount As Integer
            For wCount = 0 To wTags.Length - 1
                wElc = xPLDoc.CreateElement(rangeTag)

                wText = xPLDoc.CreateTextNode(wTags(wCount))

                wElc.AppendChild(wText)

                wEl.AppendChild(wElc)
            Next

            xPEl.AppendChild(wEl)
        Catch ex As Exception

        End Try
    End Function
    Private Function AddOptionListObj(GetOptions As GetOptions, xPEl As XmlElement) As Integer
        Try
            Dim wFilterEl As XmlElement

            ' RANGE options become sub_filter entries with num_s and num_e, gathered under one
            ' filter element. OPTION entries become an element named by OPTIONTAG that holds the
            ' trimmed DATA1. Blank values are skipped.
            wFilterEl = xPLDoc.CreateElement(filterTag)

            Dim wEl As XmlElement
            Dim wElC As XmlElement
            Dim wText As XmlText

            Dim wDATA1 As String
            Dim wDATA2 As String

            Dim wIDXL As Integer
            Dim wIDX As Integer

            For wIDX = 0 To GetOptions.Options.Length - 1
                wDATA1 = ""

                wDATA2 = ""

                Select Case StrConv(GetOptions.Options(wIDX).OPTIONTYPE, VbStrConv.Uppercase)
                    Case "RANGE"
                        wDATA1 = GetOptions.Options(wIDX).DATA1
                        wDATA2 = GetOptions.Options(wIDX).DATA2

                        ' When the bounds differ in length, the shorter one is padded to the
                        ' longer one's length. DATA1 12 with DATA2 5 gives DATA2 Chr(0) followed
                        ' by 5, and an empty DATA2 becomes a run of Chr(127) as long as DATA1. A
                        ' shorter non-empty DATA1 is left-padded with spaces, so 5 and 12 give "
                        ' 5" and 12.
                        If wDATA1.Length = wDATA2.Length Then
                            If wDATA1.Length = 0 Then
                                Continue For
                            End If
                        Else
                            If wDATA1.Length > wDATA2.Length Then
                                If wDATA2.Length = 0 Then
                                    For wIDXL = 1 To wDATA1.Length
                                        wDATA2 &= Chr(127)
                                    Next
                                Else
                                    For wIDXL = 1 To wDATA1.Length - wDATA2.Length
                                        wDATA2 = Chr(0) & wDATA2
                                    Next
                                End If
                            Else
                                If wDATA1.Length = 0 Then
                                    For wIDXL = 1 To wDATA1.Length
                                        wDATA1 &= Chr(127)
                                    Next
                                Else
                                    For wIDXL = 1 To wDATA2.Length - wDATA1.Length
                                        wDATA1 = " " & wDATA1
                                    Next
                                End If
                            End If
                        End If
                        'FilterEl
                        wEl = xPLDoc.CreateElement(subfilterTag)

                        wElC = xPLDoc.CreateElement(numsTag)
                        wText = xPLDoc.CreateTextNode(wDATA1)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)

                        wElC = xPLDoc.CreateElement(numeTag)
                        wText = xPLDoc.CreateTextNode(wDATA2)

                        wElC.AppendChild(wText)

                        wEl.AppendChild(wElC)

                        wFilterEl.AppendChild(wEl)

                    ' OPTION values go straight under xPEl with OPTIONTAG as the element name, so
                    ' the tag has to be a valid XML name or CreateElement throws and the Catch
                    ' ends the method.
                    Case "OPTION"
                        wDATA1 = GetOptions.Options(wIDX).DATA1.Trim

                        If wDATA1.Length = 0 Then
                            Continue For
                        End If

                        wEl = xPLDoc.CreateElement(GetOptions.Options(wIDX).OPTIONTAG)

                        wText = xPLDoc.CreateTextNode(wDATA1)

                        wEl.AppendChild(wText)

                        xPEl.AppendChild(wEl)
                End Select
            Next

            ' The filter element is appended once, after all options, and only if at least one
            ' RANGE entry was added.
            If wFilterEl.ChildNodes.Count > 0 Then
                xPEl.AppendChild(wFilterEl)
            End If
        Catch ex As Exception

        End Try
    End Function


    Private Function AddOptionList(wDt As DataTable, xPEl As XmlElement) As Integer
        '2.	パーツオプションリストに記載があるパーツの項目で、プレイリストに定義されているパーツのPArtsタグを検索
        'ア）存在する場合　タグを追加し、登録されている値をテキストノードとして定義する
        'イ）列挙値の場合 Option記号のタグを追加し、登録されている値をテキストノードとして定義する
        '　）RANGE値の場合　filter　タグの下にSub_filterのタグを総称、num_s,num_s 両タグを作成し、その下にテキストノードを作成する
        Try
            Dim wFilterEl As XmlElement

            wFilterEl = xPLDoc.CreateElement(filterTag)

            Dim wEl As XmlElement
            Dim wElc As XmlElement
            Dim wText As XmlText
            For Each wDR As DataRow In wDt.Rows
                Dim wCount As Integer
                Dim wDATA1 As String = ""

                Dim wDATA2 As String = ""


                Select Case StrConv(wDR.ItemArray(3).trim, VbStrConv.Uppercase)
                    Case "RANGE"
                        wDATA1 = wDR.ItemArray(8).ToString.Trim

                        wDATA2 = wDR.ItemArray(9).ToString.Trim

                        If wDATA1.Length = wDATA2.Length Then
                            If wDATA1.Length = 0 Then
                                Continue For
                            End If
                        Else
                            If wDATA1 > wDATA2 Then
                                If wDATA2.Length = 0 Then
                                    For wCount = 1 To wDATA1.Length
                                        wDATA2 &= Chr(127)
                                    Next
                                Else
                                    For wCount = 1 To wDATA1.Length - wDATA2.Length
                                        wDATA2 = Chr(0) & wDATA2
                                    Next
                                End If
                            Else
                                If wDATA1.Length = 0 Then
                                    For wCount = 1 To wDATA1.Length
                                        wDATA1 &= Chr(127)
                                    Next
                                Else
                                    For wCount = 1 To wDATA2.Length - wDATA1.Length
                                        wDATA2 = Chr(0) & wDATA2
                                    Next
                                End If
                            End If
                        End If
                        'FilterEl
                        wEl = xPLDoc.CreateElement(subfilterTag)

                        wElc = xPLDoc.CreateElement(numsTag)
                        wText = xPLDoc.CreateTextNode(wDATA1)

                        wElc.AppendChild(wText)

                        wEl.AppendChild(wElc)

                        wElc = xPLDoc.CreateElement(numeTag)
                        wText = xPLDoc.CreateTextNode(wDATA2)

                        wElc.AppendChild(wText)

                        wEl.AppendChild(wElc)

                        wFilterEl.AppendChild(wEl)

                    Case "OPTION"
                        wDATA1 = wDR.ItemArray(8).ToString.Trim

                        If wDATA1.Length = 0 Then
                            Continue For
                        End If

                        wEl = xPLDoc.CreateElement(wDR.ItemArray(1).trim)

                        wText = xPLDoc.CreateTextNode(wDATA1)

                        wEl.AppendChild(wText)

                        xPEl.AppendChild(wEl)
                End Select
            Next

            If wFilterEl.ChildNodes.Count > 0 Then
                xPEl.AppendChild(wFilterEl)
            End If
        Catch ex As Exception

        End Try
    End Function
    Private Function SetHotLinkConfigForPage(wStr As String()) As Integer
        Try

            Dim wCount As Integer
            ' Column 3 set to Y or y turns Marge on, and any other non-blank value turns it off.
            ' Columns 4 and 5 set MargeRangeX and MargeRangeY when they hold only digits and dots.
            ' Columns 6 to 9 are copied as given. Blank columns leave their settings unchanged.
            For wCount = 1 To wStr.Length - 1
                If wStr(wCount).Trim.Length > 0 Then
                    Select Case wCount
                        Case 3
                            If wStr(3).ToUpper = "Y" Then
                                HLConfig.Marge = True
                            Else
                                HLConfig.Marge = False
                            End If
                        Case 4
                            If CheckNumeric(wStr(4), True) Then
                                HLConfig.MargeRangeX = wStr(4).Trim
                            End If
                        Case 5
                            If CheckNumeric(wStr(5), True) Then
                                HLConfig.MargeRangeY = wStr(5).Trim
                            End If
                        Case 6
                            HLConfig.DelimiterCharacters = wStr(6)
                        Case 7
                            HLConfig.OKCharacters = wStr(7)
                        Case 8
                            HLConfig.NGCharacters = wStr(8)
                        Case 9
                            HLConfig.DefaultCRMode = wStr(9)
                    End Select
                End If
                ' Columns 1 and 2 set MinLength and MaxLength only as a digits-only pair with min
                ' <= max: 2 and 10 apply, 10 and 2 do not. A row with fewer than three columns
                ' throws on the index and is ignored by the Catch.
                If CheckNumeric(wStr(1), False) Then
                    If CheckNumeric(wStr(2), False) Then
                        If CInt(wStr(1)) <= CInt(wStr(2)) Then
                            HLConfig.MinLength = wStr(1).Trim
                            HLConfig.MaxLength = wStr(2).Trim
                        End If
                    End If
                End If
            Next

        Catch ex As Exception

        End Try
    End Function
    Private Function CheckNumeric(wStr As String, SetCamma As Boolean) As Boolean
        Try
            CheckNumeric = True

            ' IsNumeric alone accepts forms such as 1e3 or -1. The per-character Like test narrows
            ' this to digits only, or to digits and dots when SetCamma is True, so 12.5 passes
            ' only with SetCamma.
            If IsNumeric(wStr) Then
                Dim wPattern As String
                Dim wCount As Integer

                If SetCamma Then
                    wPattern = "[0-9.]"
                Else
                    wPattern = "[0-9]"
                End If

                For wCount = 1 To wStr.Length
                    If Not Mid(wStr, wCount, 1) Like wPattern Then
                        Return False
                    End If
                Next

                Return True
            End If

            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function


    ''<summary>pdf用ファイル保存処理</summary>
    Public Function SavePdfFiles() As Integer
        Dim wCount As Integer

        Try
            ' Numbering is separate from the SVG files: the n-th PDF is written as PageID_n.pdf in
            ' PLXmlSaveDI, so PageID_1.pdf and PageID_1.svg can exist side by side.
            Dim wFileSeqNo As Integer = 1
            If PdfFileInfo IsNot Nothing Then
                Dim wRC As Integer
                For wCount = 0 To PdfFileInfo.Length - 1
                    If PdfFileInfo(wCount) IsNot Nothing Then
                        ' Only the file name is passed on, so SavePdfFile looks the PDF up again,
                        ' in BookPublisherInDI first for a folder book, as SearchPDFForFolderBook
                        ' does, then in PDFFolderList.
                        wRC = SavePdfFile(PdfFileInfo(wCount).Name, PLXmlSaveDI.FullName & "\" & PageID & "_" & wFileSeqNo.ToString & ".pdf")
                        wFileSeqNo += 1
                    End If
                Next

                ' Returns 0 once every entry has been handed to SavePdfFile, whatever each copy
                ' reported. Returns -2 when HotLink found no PDF.
                Return 0
            Else
                Return -2
            End If
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function

    ''<summary>pdfファイル保存処理</summary>
    Public Function SavePdfFile(wFilename As String, pdfFileName As String) As Integer

        Dim wFoundFile As Boolean = False

        Dim wCount As Long

        Dim wStr As String = ""
        Try
            ' In BookPublisher mode, a file present in BookPublisherInDI is copied at once and the
            ' method returns 0 without looking at PDFFolderList.
            If wBookPublisher AndAlso IO.File.Exists(wBookPublisherInDI.FullName & "\" & wFilename) Then
                FileCopy(wBookPublisherInDI.FullName & "\" & wFilename, pdfFileName)
                Return 0
            End If
            ' Otherwise PDFFolderList is tried in order, skipping blank entries. The first folder
            ' holding the file is copied from, and a missing folder is logged each time it is met.
            For wCount = 0 To HotLinkConfig.PDFFolderList.Length - 1
                If Not HotLinkConfig.PDFFolderList(wCount) = "" Then
                    Dim wSVGDI As DirectoryInfo

                    wSVGDI = New DirectoryInfo(HotLinkConfig.PDFFolderList(wCount))

                    If wSVGDI.Exists Then
                        If IO.File.Exists(wSVGDI.FullName & "\" & wFilename) Then
                            wFoundFile = True
                            FileCopy(wSVGDI.FullName & "\" & wFilename, pdfFileName)

                        Else
                            wFoundFile = False
                        End If
                    Else
                        ErrMsgs.add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_NotDefinedPdfFolder & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & wSVGDI.FullName)
                    End If

                    wSVGDI = Nothing

                    If wFoundFile Then
                        Exit For
                    End If
                End If
            Next

            ' A file found in no folder only logs modCreatePL_031, and the method still returns 0.
            If Not wFoundFile Then
                ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.modCreatePL_031 & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & wFilename & ".swf")
            End If

            Return 0
        Catch ex As Exception
            ErrMsgs.add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PDFFileCopyError & My.Resources.AP_C & ex.Message & My.Resources.AP_C & My.Resources.AP_FileName & My.Resources.AP_C & wStr)
            ' A copy failure logs AP_PDFFileCopyError with the exception text and returns the
            ' Visual Basic error number set from the exception.
            Return Err.Number
        End Try
    End Function
End Class
