' Builds a book index XML from a tab-separated index file and page data in SQL Server, then writes
' it as index.xml in a folder named after the book ID. CreateIndexXml1 runs the steps in order:
' load the INI settings, read the index lines into IndexRecs and take BookID from the first line,
' create the PAGE_INDEX root, add the BOOK element, turn the remaining lines into nested CHAP and
' PAGE_GRP elements, and save. Each step returns 0 on success and a nonzero code otherwise, and
' most failures also add a message to ErrMsgs. The steps share state through fields such as
' IndexRecs, BookID, IndexDoc, HotLinkConfig and DefXml, so each one depends on the earlier ones
' having run. BookPublisher switches both database lookups between the W-prefixed tables and the
' plain ones, and PageBookIndexDoc supplies the document that top-level page IDs are checked
' against.
Imports System.Text
Imports System.IO
Imports System.Xml
Imports System.Data.SqlClient
Public Class CreateFolderBookIndex
    ''' <summary>
    ''' File whose lines LoadIndexFile reads; its existence is checked before any read.
    ''' </summary>
    Private IndexFI As System.IO.FileInfo
    ''' <summary>
    ''' Document filled by LoadDefinitionFile; each call replaces it with a new instance before
    ''' loading.
    ''' </summary>
    Private xDF As Xml.XmlDocument
    ''' <summary>
    ''' The index being built: CreateIndexXmlRoot replaces it, the Add methods append to it, and
    ''' SaveIndexBook writes it out.
    ''' </summary>
    Private IndexDoc As XmlDocument
    ''' <summary>
    ''' Searched by GetPageRecFromPBIndex to decide whether a top-level page ID is known.
    ''' </summary>
    Private PBIndexDoc As XmlDocument
    ''' <summary>
    ''' Supplies BookDefItems, which names the columns of the book record, and PageDefitems, which
    ''' names the elements copied from page rows.
    ''' </summary>
    Private DefXml As DefinitionXML
    ''' <summary>
    ''' Replaced by LoadBrideliaINIFile; later steps read DefaultCRMode and NoUpdatePage from it.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Parent folder under which SaveIndexBook creates the BookID subfolder.
    ''' </summary>
    Private BookDI As DirectoryInfo
    ''' <summary>
    ''' Index file lines in order: element 0 is the book record, and elements 1 and up are page
    ''' records.
    ''' </summary>
    Private IndexRecs() As String
    ''' <summary>
    ''' Collects error and info messages; the Integer results only say whether a step failed, so the
    ''' reason is found here.
    ''' </summary>
    Private ErrMsgs As New ErrMessages
    ''' <summary>
    ''' インデックスファイルから取得所得ブック-IDの格納
    ''' </summary>
    Private BookID As String
    ''' <summary>
    ''' Book出版かそうでないなら符号
    ''' </summary>
    Private wBookPublisher As Boolean
    ''' <summary>
    ''' Book出版かそうでないか？（プロパティ）
    ''' </summary>
    Public Property BookPublisher() As Boolean
        Get
            Return wBookPublisher
        End Get
        Set(ByVal value As Boolean)
            ' Read by GetPageRecFromDB and GetIllustRecsFromDB: True selects WPAGEINFO and
            ' WILLUSTINFO, False selects PAGEINFO and ILLUSTINFO.
            wBookPublisher = value
        End Set
    End Property

    ''' <summary>
    ''' PageBookのインデクスｘｍｌドキュメント（プロパティ）
    ''' </summary>
    Public Property PageBookIndexDoc() As Xml.XmlDocument
        Get
            Return PBIndexDoc
        End Get
        Set(ByVal value As Xml.XmlDocument)
            ' If left Nothing, the search in GetPageRecFromPBIndex throws and returns Nothing, so
            ' every top-level ID counts as not found there.
            PBIndexDoc = value
        End Set
    End Property
    ''' <summary>
    ''' Encoding name for other code; SaveIndexBook passes Encoding.UTF8 directly rather than this
    ''' string.
    ''' </summary>
    Public Const EncodeSet As String = "utf-8"
    'PartList--------------------------------------------
    Public Const PLRootTag As String = "PartsList"
    Public Const PartsBodyTag As String = "Body"
    Public Const ChapTag As String = "CHAP"
    Public Const PartTag As String = "Part"
    Public Const ItemTag As String = "Item"
    Public Const PNumTag As String = "PNum"
    '----------------------------------------------------
    Private Const BookTag As String = "BOOK"
    Private Const PageIndexTag As String = "PAGE_INDEX"
    Private Const PageGrpTag As String = "PAGE_GRP"
    Private Const PageTag As String = "PAGE"
    Private Const PageIdTag As String = "PAGE_ID"
    Private Const DefaultCrModeTag As String = "DEFAULT_CR_MODE"
    ''' <summary>
    ''' These three children are added to a PAGE only when its illustration row has a non-blank
    ''' column 4.
    ''' </summary>
    Private Const IllustSRCtag As String = "illust_SRC"
    Private Const IllustTag As String = "illust"
    Private Const IllustSizeTag As String = "illust_Size"
    ''' <summary>
    ''' ID holds a node's page ID; a filled CHAP also gets ID_PAGE, which is the same ID with "_1"
    ''' appended.
    ''' </summary>
    Public Const IDAtr As String = "ID"
    Public Const PageIDAtr As String = "PAGE_ID"
    Public Const IDPageAtr As String = "ID_PAGE"
    Public Const brideliaDefinitionTag As String = "brideliaDefinition"
    Public Const BOOKDEFTag As String = "BOOKDEF"
    Public Const PAGEDEFTag As String = "PAGEDEF"
    Public Const PARTSDEFTag As String = "PARTSDEF"
    Public Const BOOKDEFITEMTag As String = "ITEM"
    Public Const PARTSDEFITEMTag As String = "ITEM"
    '============================================================
    'INDEX TSVレコードの各カラムの位置
    '============================================================
    '============================================================
    'チェックアフタマコードで　PageID　記載場所
    '2017/02/16
    '現在のＩndexは　第一カラムが　BOOKID,                  第二カラムから　PAGEID対応列
    '============================================================
    Const SCol As Integer = 3
    '2017/02/16
    '現在のＩndexの　ＰＡＧＥＩＤ以外　は対応項目の第二列から
    Const DataCol As Integer = 2

    ''' <summary>
    ''' Runs the whole build and returns 0 or -1. Every nonzero step result collapses to -1, so the
    ''' detail is in ErrMsgs. On success no Return statement runs: the function falls off its end
    ''' and yields Integer's default 0. Order matters: LoadIndexFile sets the BookID that
    ''' SaveIndexBook uses for the folder name, and the page step appends under the root made by
    ''' CreateIndexXmlRoot.
    ''' </summary>
    Public Function CreateIndexXml1() As Integer
        Try

            ' A failed INI load stops the run before the index file is read; the loader has
            ' already logged why.
            Dim rc As Integer = LoadBrideliaINIFile()
            If rc <> 0 Then
                Return -1
            End If
            ' Only a 0 here enables the XML steps. Any other code, including an exception number,
            ' goes to the Else branch.
            rc = LoadIndexFile()
            If rc = 0 Then
                ''インデックスのルートエレメントを作成
                rc = CreateIndexXmlRoot()
                If rc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateFolderBookIndex_001 & My.Resources.AP_ProcessStop)
                    Return -1
                End If
                ''ブックレコードエレメントを作成して追加
                rc = AddBookRecElements()
                If rc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateFolderBookIndex_002 & My.Resources.AP_ProcessStop)
                    Return -1
                End If
                ''ページレコードをインデックスドキュメントエレメントに追加
                rc = CreatePageElementsToIndexDoc()
                If rc <> 0 Then
                    Return -1
                End If
            Else
                Return -1
            End If
            'インデックスファイルをフォルダーに格納
            rc = SaveIndexBook()
            If rc <> 0 Then
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
#Region "Project Publishing Information ã®ï¾›ï½°ï¾„INIãƒ•ã‚§ã‚¤ãƒ«ã‚’èª­ã¿è¾¼ã‚€"
    ''' <summary>
    ''' Loads the INI named by BrideliaINIFile into a fresh HotLinkConfiguration and maps its result
    ''' code. 0 passes through, -1 and -2 each get their own message, and any other code is logged
    ''' with its number and returned unchanged.
    ''' </summary>
    Public Function LoadBrideliaINIFile() As Integer
        Try
            If File.Exists(BrideliaINIFile) Then
                ''初期化ファイルをロード
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                Dim llObc As Integer = HotLinkConfig.LoadINIFile()
                Select Case llObc
                    Case 0 'OK
                        Return 0
                    Case -1
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_ININone & My.Resources.AP_ProcessStop)
                        Return -1
                    Case -2
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_ProcessStop)
                        Return -2
                    Case Else
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_INILoadError & My.Resources.AP_ProcessStop & My.Resources.AP_C & llObc.ToString)
                        Return llObc
                End Select
            End If
        Catch ex As Exception
            ' An exception is logged with its text and its Err.Number is returned as the code.
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_INILoadError & My.Resources.AP_C & ex.Message)
            Return Err.Number
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Loads an XML file into xDF and returns 0. If the file is missing or not well-formed, it
    ''' shows a message box and returns -1. Other exceptions, such as a missing directory, are not
    ''' caught here and reach the caller.
    ''' </summary>
    Public Function LoadDefinitionFile(ByVal strDefinitionFile As String) As Integer
        Dim rc As Integer = 0
        xDF = New XmlDocument()
        Try
            xDF.Load(strDefinitionFile)
        Catch ex As FileNotFoundException
            MsgBox(ex.Message)
            rc = -1
        Catch ex As XmlException
            MsgBox(ex.Message)
            rc = -1
        End Try
        Return rc
    End Function
    ''' <summary>
    ''' Reads every line of the index file into IndexRecs, then requires at least two lines (a book
    ''' record and one page record) and takes BookID from the first. Returns 0, -1 with a message,
    ''' or Err.Number if reading throws.
    ''' </summary>
    Public Function LoadIndexFile() As Integer
        Try
            If IndexFI.Exists Then
                Dim intRecCnt As Integer = 0
                ' Encoding.Default is the platform's default encoding, not necessarily UTF-8, so
                ' the file must be written in that encoding.
                Dim wr As StreamReader = New StreamReader(IndexFI.FullName, System.Text.Encoding.Default)
                Dim strRec As String
                Do
                    strRec = wr.ReadLine
                    If strRec Is Nothing Then Exit Do
                    ' Each line grows the array by one slot. The first resize also cuts any array
                    ' left from an earlier call down to one slot, so IndexRecs ends with exactly
                    ' the lines just read.
                    ReDim Preserve IndexRecs(intRecCnt)
                    IndexRecs(intRecCnt) = strRec
                    intRecCnt += 1
                Loop
                wr.Close()
                ' A single line means a book record with no pages, which is rejected just like an
                ' empty file.
                Select Case intRecCnt
                    Case 0
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoRecordInIndex & My.Resources.AP_PleaseCheck)
                        Return -1
                    Case 1
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoPageDefRecordInIndex & My.Resources.AP_PleaseCheck)
                        Return -1
                    Case Is > 1
                        Dim rc As Integer = SetBookID()
                        If rc <> 0 Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoBookIDInIndex & My.Resources.AP_ProcessStop)
                            Return -1
                        Else
                            Return 0
                        End If
                End Select
            Else
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NothingIndexFile & My.Resources.AP_PleaseCheck)
                Return -1
            End If
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Starts a new IndexDoc holding only the empty PAGE_INDEX root, discarding any earlier
    ''' document.
    ''' </summary>
    Private Function CreateIndexXmlRoot() As Integer
        Try
            IndexDoc = New XmlDocument
            Dim rootEl As XmlNode = IndexDoc.CreateElement(PageIndexTag)
            IndexDoc.AppendChild(rootEl)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Finds the position of BOOK in DefXml.BookDefItems and takes the tab-separated column at that
    ''' position from the first line. For example, items {"TITLE","BOOK"} and the line
    ''' "Manual&lt;TAB&gt;B01" give BookID "B01". Returns -1 if BOOK is not listed, if that column
    ''' is blank, or if the line has too few columns (the caught index error).
    ''' </summary>
    Private Function SetBookID() As Integer
        Try
            ' A blank first line fails before any split is tried.
            If Not IndexRecs(0).Trim.Length > 0 Then
                Return -1
            End If
            Dim arysRecs() As String = Split(IndexRecs(0), vbTab)
            BookID = ""
            Dim intch As Integer
            For intch = 0 To DefXml.BookDefItems.Length - 1
                If DefXml.BookDefItems(intch) = BookTag Then
                    BookID = arysRecs(intch)
                    Exit For
                End If
            Next
            ' Only this test trims; the stored BookID keeps any surrounding spaces and is later
            ' used as a folder name.
            If BookID.Trim.Length > 0 Then
                Return 0
            End If
            Return -1
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Builds the BOOK element and appends it to the root. The element gets an ID of BookID, a
    ''' DEFAULT_CR_MODE child from the INI, then one child per BookDefItems entry other than BOOK,
    ''' named by the item and holding the column at the same position. Without a root from
    ''' CreateIndexXmlRoot the final append throws and -1 is returned.
    ''' </summary>
    Private Function AddBookRecElements() As Integer
        Try
            If Not IndexRecs(0).Trim.Length > 0 Then
                Return -1
            End If
            Dim BookRec As System.Xml.XmlNode
            Dim BookEV, CRmodeEV As Xml.XmlElement
            Dim TextNode As XmlText

            BookRec = IndexDoc.CreateElement(BookTag)
            CType(BookRec, XmlElement).SetAttribute(IDAtr, BookID)
            CRmodeEV = IndexDoc.CreateElement(DefaultCrModeTag)
            TextNode = IndexDoc.CreateTextNode(HotLinkConfig.DefaultCRMode)
            CRmodeEV.AppendChild(TextNode)
            CType(BookRec, XmlElement).AppendChild(CRmodeEV)

            Dim arysRecs() As String = Split(IndexRecs(0), vbTab)
            ' Pads a short record so every listed item still gets an element; padded slots are
            ' Nothing. With items {"BOOK","TITLE","ISSUE"} and the line "B01<TAB>Manual", TITLE
            ' gets "Manual" and ISSUE gets a padded slot. Columns beyond the item count are
            ' ignored.
            If arysRecs.Length < DefXml.BookDefItems.Length Then
                ReDim Preserve arysRecs(DefXml.BookDefItems.Length - 1)
            End If
            Dim intch As Integer
            For intch = 0 To DefXml.BookDefItems.Length - 1
                If DefXml.BookDefItems(intch) <> BookTag Then
                    ' Item names become element names, so a name that is not a valid XML name
                    ' makes CreateElement throw and the call return -1.
                    BookEV = IndexDoc.CreateElement(DefXml.BookDefItems(intch))
                    TextNode = IndexDoc.CreateTextNode(arysRecs(intch))
                    BookEV.AppendChild(TextNode)
                    CType(BookRec, XmlElement).AppendChild(BookEV)
                End If
            Next

            IndexDoc.DocumentElement.AppendChild(BookRec)
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Splits one page record on tabs and returns the cells up to the end of its first run of
    ''' non-blank cells. Blank cells before that run are kept as "" so array positions still equal
    ''' column numbers. The first blank after the run ends the scan, and later cells are dropped.
    ''' Example: "&lt;TAB&gt;&lt;TAB&gt;P3&lt;TAB&gt;&lt;TAB&gt;P9" gives {"","","P3"}. A blank
    ''' line, or a line whose cells are all blank, gives Nothing.
    ''' </summary>
    Private Function GetIndexRecAray(ByVal wStr As String) As String()
        Try
            Dim wMoves() As String = Nothing
            Dim intM As Integer
            Dim arysRecs() As String
            If wStr.Trim.Length > 0 Then
                Dim FoundPageID As Boolean = False
                ' A trailing tab is not removed by RTrim, but the empty cell it leaves is dropped
                ' by the blank-cell rule below.
                arysRecs = Split(RTrim(wStr), vbTab)
                For intM = 0 To arysRecs.Length - 1
                    If arysRecs(intM).Trim.Length > 0 Then
                        ReDim Preserve wMoves(intM)
                        wMoves(intM) = arysRecs(intM)
                        FoundPageID = True
                    Else
                        If FoundPageID Then
                            Exit For
                        Else
                            ReDim Preserve wMoves(intM)
                            wMoves(intM) = ""
                        End If
                    End If
                Next
                If FoundPageID Then
                    Return wMoves
                Else
                    Return Nothing
                End If
            End If
            Return Nothing
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Writes IndexDoc to BookDI\BookID\index.xml as UTF-8, indented four spaces, and creates the
    ''' BookID folder if needed. Returns -2 when BookDI is Nothing or does not exist, and -1 on an
    ''' XmlException. IO errors are not caught here.
    ''' </summary>
    Public Function SaveIndexBook() As Integer
        Try
            If Not BookDI Is Nothing Then
                If BookDI.Exists Then

                    ' CreateDirectory does nothing if the folder exists, so a rerun overwrites
                    ' index.xml in place.
                    Directory.CreateDirectory(BookDI.FullName + "\" + BookID)
                    Dim wXmlwr As New Xml.XmlTextWriter(BookDI.FullName + "\" + BookID + "\" + "index.xml", System.Text.Encoding.UTF8)
                    wXmlwr.Formatting = Formatting.Indented
                    wXmlwr.Indentation = 4
                    IndexDoc.Save(wXmlwr)
                    wXmlwr.Close()
                    Return 0
                End If
                Return -2
            Else
                Return -2

            End If
        Catch xmle As Xml.XmlException
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Turns the page records (IndexRecs from 1 on) into a tree in which a cell's column number is
    ''' its depth. A cell in column 0 goes directly under PAGE_INDEX, and a cell in column k goes
    ''' under the CHAP whose ID is in CellAry(k-1). A cell that is not the last of its record
    ''' becomes a CHAP, and the last one becomes a PAGE_GRP. Success falls off the end and returns
    ''' 0.
    ''' </summary>
    Private Function CreatePageElementsToIndexDoc() As Integer
        Try
            Dim RecAry() As String
            Dim CellAry() As String
            Dim intr, intc As Integer
            ' CellAry holds the last ID seen at each column (the current path), and element is the
            ' column being written.
            Dim element As Integer = 0
            ReDim Preserve CellAry(element)
            CellAry(element) = ""
            For intr = 1 To IndexRecs.Length - 1
                ' Tested without Trim: a line of spaces reaches GetIndexRecAray, gets Nothing back
                ' and fails, while a truly empty line goes to the Else branch.
                If IndexRecs(intr).Length > 0 Then
                    RecAry = GetIndexRecAray(IndexRecs(intr))
                    If RecAry Is Nothing Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NotDefinedFirstPageInIndex & My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    'Bookレコード以降のレコードに第一レコードだけ
                    If intr = 1 Then
                        ' The first record defines the whole initial path, so it must start in
                        ' column 0, and each cell it returns is added in order.
                        If RecAry(0).Trim.Length = 0 Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NotDefinedFirstPageInIndex & My.Resources.AP_ProcessStop)
                            Return -1
                        End If

                        For intc = 0 To RecAry.Length - 1
                            If RecAry(intc).Trim.Length > 0 Then
                                Dim PaseBridelia As TextBridelia = New TextBridelia
                                '2017/02/16
                                'TrimしないとPageIDに改行コードが含まれる場合の誤認があり得る
                                'ただし、改行コードが入るという指摘がある
                                PaseBridelia.Strings = RecAry(intc).Trim
                                ' CheckBrideliaCode sees the trimmed copy, but CellAry below stores
                                ' the cell as read.
                                If PaseBridelia.CheckBrideliaCode Then
                                    PaseBridelia = Nothing    'PageID
                                Else
                                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_InvalidCharactorInPageIDInIndex & My.Resources.AP_ProcessStop & My.Resources.AP_RecordNo & My.Resources.AP_C & intr.ToString)
                                    Return -1
                                End If
                                ReDim Preserve CellAry(element)
                                CellAry(element) = RecAry(intc)
                                'Bookレコード以降のレコードに第一レコードで
                                Dim rc As Integer
                                Dim IsNotPageGrp As Boolean
                                ' The last cell of a record is a page group; any earlier cell is a
                                ' chapter that the next cell nests under.
                                If element < RecAry.Length - 1 Then
                                    IsNotPageGrp = True
                                Else
                                    IsNotPageGrp = False
                                End If
                                ' Column 0 has no parent ID, so it goes under the root; deeper
                                ' cells name their parent by the previous column's ID.
                                If element = 0 Then
                                    'Book以降のレコードでならば
                                    rc = AddPageElementToIndexDocumentElement(CellAry(element), IsNotPageGrp)
                                    If rc <> 0 Then
                                        Return -1
                                    End If
                                Else
                                    rc = AddPageElement(CellAry(element - 1), CellAry(element), IsNotPageGrp)
                                    If rc <> 0 Then
                                        Return -1
                                    End If
                                End If
                                element = element + 1
                            Else
                                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NotDefinedPageIDExistInIndex & My.Resources.AP_ProcessStop & My.Resources.AP_RecordNo & My.Resources.AP_C & intr.ToString)
                                Return -1
                            End If
                        Next
                    Else
                        ' Later records add only the cells that differ from CellAry at the same
                        ' column, so blank leading cells and repeated IDs keep the earlier
                        ' ancestor. Example: after "C1<TAB>C2<TAB>P1", the record "<TAB><TAB>P2"
                        ' adds PAGE_GRP P2 under C2. Then "<TAB>C3<TAB>P3" adds CHAP C3 under C1
                        ' and PAGE_GRP P3 under C3.
                        For intc = 0 To RecAry.Length - 1
                            ' CellAry grows when a record is deeper than any before. The new slots
                            ' are Nothing, so any cell landing there differs and is added.
                            If CellAry.Length < RecAry.Length Then
                                ReDim Preserve CellAry(RecAry.Length - 1)
                            End If
                            If RecAry(intc).Trim.Length > 0 Then
                                Dim paseBridelia As TextBridelia = New TextBridelia
                                '2017/02/16
                                'TrimしないとPageIDに改行コードが含まれる場合の誤認があり得る
                                'ただし、改行コードが入るという指摘がある
                                paseBridelia.Strings = RecAry(intc).Trim
                                If paseBridelia.CheckBrideliaCode Then
                                    paseBridelia = Nothing    'PageID
                                Else
                                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_InvalidCharactorInPageIDInIndex & My.Resources.AP_ProcessStop & My.Resources.AP_RecordNo & My.Resources.AP_C & intr.ToString)
                                    Return -1
                                End If
                                ' The comparison uses the untrimmed text and only the same column.
                                ' Deeper CellAry slots keep their values when an ancestor changes.
                                If CellAry(intc) <> RecAry(intc) Then
                                    element = intc
                                    CellAry(element) = RecAry(intc)
                                    Dim rc As Integer
                                    Dim IsNotPageGrp As Boolean
                                    If element < RecAry.Length - 1 Then
                                        IsNotPageGrp = True
                                    Else
                                        IsNotPageGrp = False
                                    End If
                                    If element = 0 Then
                                        'Book以降のレコードでならば
                                        rc = AddPageElementToIndexDocumentElement(CellAry(element), IsNotPageGrp)
                                        If rc <> 0 Then
                                            Return -1
                                        End If
                                    Else
                                        rc = AddPageElement(CellAry(element - 1), CellAry(element), IsNotPageGrp)
                                        If rc <> 0 Then
                                            Return -1
                                        End If
                                    End If
                                    element = element + 1
                                End If
                            End If
                        Next
                    End If
                Else
                    ' An empty first page record is an error. An empty later line ends the loop,
                    ' and the records after it are not read.
                    If intr = 1 Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NotDefinedFirstPageInIndex & My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' Exceptions return -1 without adding a message here.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Adds cValue under the last CHAP in IndexDoc whose ID equals the trimmed pValue: as a CHAP
    ''' when Chap is True, otherwise as a PAGE_GRP. Returns -1 without a message when no such CHAP
    ''' exists, for example when the parent column held a page group. A page ID missing from the
    ''' database is an error (-2) unless NoUpdatePage is set; in that case a placeholder node is
    ''' added and an info message is logged.
    ''' </summary>
    Private Function AddPageElement(ByVal pValue As String, ByVal cValue As String, ByVal Chap As Boolean) As Integer
        Try
            ' The ID is placed inside the XPath string literal, so an ID containing an apostrophe
            ' makes the expression invalid; the exception is caught and -1 is returned.
            Dim strPID As String = "//CHAP[@ID='" & pValue.Trim & "']"
            Dim navigator As System.Xml.XPath.XPathNavigator = IndexDoc.CreateNavigator()
            Dim nodes As System.Xml.XPath.XPathNodeIterator = CType(navigator.Evaluate(strPID), Xml.XPath.XPathNodeIterator)
            ' Reading Count does not move the iterator, so the loop below still steps through
            ' every match and stops on the last one. That most recently added CHAP with the ID
            ' becomes the parent.
            If nodes.Count > 0 Then
                Dim cnt As Integer
                For cnt = 1 To nodes.Count
                    nodes.MoveNext()
                Next
                Dim i As Integer = nodes.Count
                Dim parentNode As System.Xml.XmlNode = CType(nodes.Current, System.Xml.IHasXmlNode).GetNode
                Dim newNode, newNode2 As Xml.XmlNode
                ' The lookup uses cValue as read, untrimmed, while the parent search above trims
                ' pValue.
                Dim dRow As DataRow = GetPageRecFromDB(cValue)
                If dRow Is Nothing Then
                    If Not HotLinkConfig.NoUpdatePage Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_ProcessStop & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                        Return -2
                    Else
                        ''O.K.（PageID not exist in DB and No Update Page mode）
                    End If
                End If
                If Chap Then

                    newNode = IndexDoc.CreateElement(ChapTag)
                    'set ID attribute
                    Dim wAttr As System.Xml.XmlNode = IndexDoc.CreateNode(Xml.XmlNodeType.Attribute, IDAtr, Nothing)
                    wAttr.Value = cValue
                    newNode.Attributes.SetNamedItem(wAttr)
                    If dRow Is Nothing Then
                        newNode2 = AddChapElementNoUpdatePage(newNode, cValue)
                        parentNode.AppendChild(newNode2)
                        ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                    Else
                        ' A filled chapter also carries ID_PAGE (cValue plus "_1"); a placeholder
                        ' chapter gets only ID.
                        wAttr = IndexDoc.CreateNode(Xml.XmlNodeType.Attribute, IDPageAtr, Nothing)
                        wAttr.Value = cValue & "_1"
                        newNode.Attributes.SetNamedItem(wAttr)
                        newNode2 = AddChapElement(newNode, cValue, dRow)
                        ' AddChapElement fills newNode in place, so appending newNode adds the
                        ' filled element.
                        parentNode.AppendChild(newNode)
                    End If
                Else
                    newNode = IndexDoc.CreateElement(PageGrpTag)
                    'set ID attribute
                    Dim newAttr As System.Xml.XmlNode = IndexDoc.CreateNode(Xml.XmlNodeType.Attribute, IDAtr, Nothing)
                    newAttr.Value = cValue
                    newNode.Attributes.SetNamedItem(newAttr)

                    If dRow Is Nothing Then
                        newNode2 = AddPageGrpElementNoUpdatePage(newNode, cValue)
                        parentNode.AppendChild(newNode2)
                        ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                    Else
                        ' Column 2 of the page row is the date key that selects the illustration
                        ' rows of that page version.
                        Dim dT As DataTable = GetIllustRecsFromDB(cValue, dRow.ItemArray(2))
                        newNode2 = AddPageGrpElement(newNode, cValue, dRow, dT)
                        parentNode.AppendChild(newNode2)
                    End If
                End If
                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateFolderBookIndex_003 & My.Resources.AP_ProcessStop & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Adds a column-0 page ID directly under PAGE_INDEX. Its presence is checked against
    ''' PageBookIndexDoc, but its content comes from the database row. With no row, a placeholder is
    ''' built and an info message logged; with a row, the node is filled. An ID absent from
    ''' PageBookIndexDoc is an error (-2) unless NoUpdatePage is set.
    ''' </summary>
    Private Function AddPageElementToIndexDocumentElement(ByVal cValue As String, ByVal Chap As Boolean) As Integer
        Try
            'BOOKでChap文書の第一ページ或いはページグループの第１ページの設定
            Dim newNode As Xml.XmlElement
            Dim newNode2 As System.Xml.XmlElement
            Dim RecNode As Xml.XmlElement = GetPageRecFromPBIndex(cValue)
            ' Exceptions from this query are caught below and return -1 without a message.
            Dim dRow As DataRow = GetPageRecFromDB(cValue)
            If RecNode Is Nothing Then
                If Not HotLinkConfig.NoUpdatePage Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_ProcessStop & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                    Return -2
                End If
            End If
            If Chap Then
                newNode = IndexDoc.CreateElement(ChapTag)
                'set ID attribute
                If dRow Is Nothing Then
                    newNode.SetAttribute(IDAtr, cValue)
                    newNode2 = AddChapElementToIndexDocmentElementNoUpdatePage(newNode, cValue)
                    IndexDoc.DocumentElement.AppendChild(newNode2)
                    ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                Else
                    newNode.SetAttribute(IDAtr, cValue)
                    newNode.SetAttribute(IDPageAtr, cValue & "_1")

                    newNode2 = AddChapElementToIndexDocmentElement(newNode, dRow)
                    IndexDoc.DocumentElement.AppendChild(newNode2)
                End If
            Else
                newNode = IndexDoc.CreateElement(PageGrpTag)
                'set ID attribute
                newNode.SetAttribute(IDAtr, cValue)
                If dRow Is Nothing Then
                    newNode2 = AddPageGrpElementToIndexDocmentElementNoUpdatePage(newNode, cValue)
                    IndexDoc.DocumentElement.AppendChild(newNode2)
                    ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_PageIDNothingInDB & My.Resources.AP_PageID & My.Resources.AP_C & cValue)
                Else
                    ' The third column of the row is passed as the date, as in AddPageElement.
                    Dim dT As DataTable = GetIllustRecsFromDB(cValue, dRow.ItemArray(2))
                    newNode2 = AddPageGrpElementToIndexDocmentElement(newNode, cValue, dRow, dT)
                    IndexDoc.DocumentElement.AppendChild(newNode2)
                End If
            End If
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Copies page row columns from SCol on into child elements named by PageDefitems. A column
    ''' holding Nothing or DBNull is skipped, but the item position still advances.
    ''' </summary>
    Private Function AddChapElementToIndexDocmentElement(ByVal wEl As Xml.XmlElement, ByVal dRow As DataRow) As Xml.XmlElement
        Dim i, ii As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If dRow Is Nothing Then
                Return Nothing
            End If
            ii = 0
            ' Example: with PageDefitems {"CH_TITLE","CH_FILE"}, columns 3 and 4 fill those two
            ' children, and a DBNull in column 4 leaves CH_FILE out.
            For i = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                If Not dRow.ItemArray(i) Is Nothing AndAlso Not IsDBNull(dRow.ItemArray(i)) Then
                    Dim PageEl As XmlElement = IndexDoc.CreateElement(DefXml.PageDefitems(ii))
                    Dim TextNode As XmlText = IndexDoc.CreateTextNode(CType(dRow.ItemArray(i), String))
                    PageEl.AppendChild(TextNode)

                    wEl.AppendChild(PageEl)
                End If
                ii = ii + 1
            Next
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a top-level PAGE_GRP. The group first gets one child per PageDefitems entry from the
    ''' page row. Then it gets one PAGE per illustration row in dT, with IDs PageID_1, PageID_2 and
    ''' so on in ILLUSTID order. With no illustration rows, a single PAGE PageID_1 repeats the
    ''' group's items and an info message is logged. Null columns are not skipped here: a DBNull
    ''' value fails the String conversion and the method returns Nothing.
    ''' </summary>
    Private Function AddPageGrpElementToIndexDocmentElement(ByVal wEl As Xml.XmlElement, ByVal PageID As String, ByVal drow As DataRow, ByVal dT As DataTable) As Xml.XmlElement
        Dim i, j, ii As Integer
        Dim el As XmlElement
        Dim TextNode As XmlText

        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If
            ii = 0
            For i = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                el = IndexDoc.CreateElement(DefXml.PageDefitems(ii))
                TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(i), String))
                el.AppendChild(TextNode)
                wEl.AppendChild(el)
                ii = ii + 1
            Next
            If dT Is Nothing Then
                Dim PageEl As Xml.XmlElement = IndexDoc.CreateElement(PageTag)
                PageEl.SetAttribute(IDAtr, PageID & "_1")
                ii = 0
                For i = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                    el = IndexDoc.CreateElement(DefXml.PageDefitems(ii))
                    TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(i), String))
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)

                    ii = ii + 1
                Next
                wEl.AppendChild(PageEl)
                ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_NotDefineIllustsInPL & My.Resources.AP_PleaseCheck & My.Resources.AP_PageID & My.Resources.AP_C & PageID)
                Return wEl

            End If

            For i = 0 To dT.Rows.Count - 1
                ii = 0
                Dim PageEl As Xml.XmlElement = IndexDoc.CreateElement(PageTag)
                PageEl.SetAttribute(IDAtr, PageID & "_" & (i + 1).ToString)
                For j = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                    el = IndexDoc.CreateElement(DefXml.PageDefitems(ii))
                    ' Titles are numbered only when the group spans several pages: a title "Pump"
                    ' over three rows becomes "Pump(1/3)", "Pump(2/3)" and "Pump(3/3)".
                    If dT.Rows.Count > 1 Then
                        ' Any item name containing _TITLE counts here, unlike the placeholder
                        ' builders, which test Mid(name, 3).
                        If DefXml.PageDefitems(ii).Contains("_TITLE") Then
                            TextNode = IndexDoc.CreateTextNode(drow.ItemArray(j) + "(" + (i + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                        Else
                            TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(j), String))
                        End If
                    Else
                        TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(j), String))
                    End If
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)
                    ii = ii + 1
                Next
                'add illustration element andtext
                If dT.Rows(i).ItemArray(4).ToString.Trim.Length > 0 Then
                    el = IndexDoc.CreateElement(IllustTag)
                    TextNode = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(4), String))
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)

                    el = IndexDoc.CreateElement(IllustSRCtag)
                    TextNode = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(5), String))
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)

                    el = IndexDoc.CreateElement(IllustSizeTag)
                    TextNode = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(6), String))
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)
                End If

                wEl.AppendChild(PageEl)
            Next
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Appends one child per PageDefitems entry to a nested CHAP, taken from page row columns SCol
    ''' on, and returns the same node. Null columns are not skipped.
    ''' </summary>
    Private Function AddChapElement(ByVal wEl As System.Xml.XmlNode, ByVal ChapID As String, ByVal drow As DataRow) As System.Xml.XmlNode
        Dim i, ii As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If
            ii = 0
            For i = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                Dim PageEl As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(ii), "")
                ' The Object column is converted implicitly to String for CreateTextNode. A DBNull
                ' there throws, and the method returns Nothing, leaving the children added so far
                ' on the node.
                Dim TextNode As XmlText = IndexDoc.CreateTextNode(drow.ItemArray(i))
                PageEl.AppendChild(TextNode)
                wEl.AppendChild(PageEl)
                ii = ii + 1
            Next
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds a nested PAGE_GRP in the same way as AddPageGrpElementToIndexDocmentElement: group
    ''' items from the page row, then one PAGE per illustration row, or a single PAGE plus an info
    ''' message when dT is Nothing.
    ''' </summary>
    Private Function AddPageGrpElement(ByVal wEl As Xml.XmlNode, ByVal PageID As String, ByVal drow As DataRow, ByVal dT As DataTable) As System.Xml.XmlNode
        Dim i As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If
            Dim j As Integer
            Dim ii As Integer = 0
            For j = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(ii), "")
                Dim TextNode As XmlText = IndexDoc.CreateTextNode(drow.ItemArray(j))
                el.AppendChild(TextNode)
                wEl.AppendChild(el)
                ii = ii + 1
            Next
            If dT Is Nothing Then
                Dim PageEl As System.Xml.XmlNode = IndexDoc.CreateElement(PageTag)
                Dim newAttr As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Attribute, IDAtr, Nothing)
                ' i has not been assigned yet, so it is 0 and the single page's ID is PageID_1.
                newAttr.Value = PageID & "_" & (i + 1).ToString
                PageEl.Attributes.SetNamedItem(newAttr)

                ii = 0
                For j = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                    Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(ii), "")
                    Dim TextNode As XmlText = IndexDoc.CreateTextNode(CType(drow.ItemArray(j), String))
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)
                    ii = ii + 1
                Next
                wEl.AppendChild(PageEl)
                ErrMsgs.Add(My.Resources.AP_Info & My.Resources.AP_C & My.Resources.AP_NotDefineIllustsInPL & My.Resources.AP_PleaseCheck & My.Resources.AP_PageID & My.Resources.AP_C & PageID)
            Else
                ' Rows arrive ordered by ILLUSTID, so page numbers follow that order.
                For i = 0 To dT.Rows.Count - 1
                    Dim PageEl As System.Xml.XmlNode = IndexDoc.CreateElement(PageTag)
                    Dim newAttr As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Attribute, IDAtr, Nothing)
                    newAttr.Value = PageID & "_" & (i + 1).ToString
                    PageEl.Attributes.SetNamedItem(newAttr)

                    ii = 0
                    For j = SCol To (SCol + DefXml.PageDefitems.Length - 1)
                        Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(ii), "")
                        Dim TextNode As XmlText
                        If dT.Rows.Count > 1 Then
                            If DefXml.PageDefitems(ii).Contains("_TITLE") Then
                                TextNode = IndexDoc.CreateTextNode(drow.ItemArray(j) + "(" + (i + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                            Else
                                TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(j), String))
                            End If
                        Else
                            TextNode = IndexDoc.CreateTextNode(CType(drow.ItemArray(j), String))
                        End If
                        el.AppendChild(TextNode)
                        PageEl.AppendChild(el)
                        ii = ii + 1
                    Next
                    'add illustration element andtext
                    If dT.Rows(i).ItemArray(4).ToString.Trim.Length > 0 Then
                        Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", IllustTag, "")
                        Dim TextNode As XmlText = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(4), String))
                        el.AppendChild(TextNode)
                        PageEl.AppendChild(el)

                        el = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", IllustSRCtag, "")
                        TextNode = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(5), String))
                        el.AppendChild(TextNode)
                        PageEl.AppendChild(el)

                        el = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", IllustSizeTag, "")
                        TextNode = IndexDoc.CreateTextNode(CType(dT.Rows(i).ItemArray(6), String))
                        el.AppendChild(TextNode)
                        PageEl.AppendChild(el)
                    End If

                    wEl.AppendChild(PageEl)
                Next
            End If
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Gives a chapter with no database row a placeholder title. For each PageDefitems name whose
    ''' text from the third character on is exactly "_TITLE", it adds that element with the text
    ''' ChapID plus "(Under Construction)". Because Mid is 1-based, a name like "CH_TITLE" matches
    ''' but "PAGE_TITLE" does not.
    ''' </summary>
    Private Function AddChapElementNoUpdatePage(ByRef wEl As Xml.XmlNode, ByVal ChapID As String) As System.Xml.XmlNode
        Dim i, ii As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            ii = 0
            With DefXml

                For i = 0 To .PageDefitems.Length - 1
                    If Mid(.PageDefitems(ii), 3) = "_TITLE" Then
                        Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(ii), "")
                        Dim TextNode As XmlText = IndexDoc.CreateTextNode(ChapID + "(Under Construction)")
                        el.AppendChild(TextNode)
                        wEl.AppendChild(el)


                    End If
                    ii = ii + 1
                Next
            End With
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Placeholder version of the nested page group: the same title elements go on the group and on
    ''' a single PAGE child. pageNo is never assigned, so the page ID is PageID_1.
    ''' </summary>
    Private Function AddPageGrpElementNoUpdatePage(ByRef wEl As Xml.XmlNode, ByVal PageID As String) As System.Xml.XmlNode
        Dim i, pageNo As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If

            With DefXml
                For i = 0 To .PageDefitems.Length - 1
                    If Mid(.PageDefitems(i), 3) = "_TITLE" Then
                        Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(i), "")
                        Dim TextNode As XmlText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                        el.AppendChild(TextNode)
                        wEl.AppendChild(el)
                    End If
                Next
                Dim PageEl As System.Xml.XmlNode = IndexDoc.CreateElement(PageTag)
                Dim newAttr As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Attribute, IDAtr, Nothing)
                newAttr.Value = PageID & "_" & (pageNo + 1).ToString
                PageEl.Attributes.SetNamedItem(newAttr)

                For i = 0 To DefXml.PageDefitems.Length - 1
                    If Mid(.PageDefitems(i), 3) = "_TITLE" Then
                        Dim el As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Element, "", DefXml.PageDefitems(i), "")
                        Dim TextNode As XmlText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                        el.AppendChild(TextNode)
                        PageEl.AppendChild(el)
                    End If
                Next
                wEl.AppendChild(PageEl)
            End With
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Top-level counterpart of AddChapElementNoUpdatePage, with the same Mid(name, 3) = "_TITLE"
    ''' test and placeholder text.
    ''' </summary>
    Private Function AddChapElementToIndexDocmentElementNoUpdatePage(ByRef wEl As Xml.XmlElement, ByVal ChapID As String) As Xml.XmlElement
        Dim i As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If

            For i = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(i), 3) = "_TITLE" Then
                    Dim el As Xml.XmlElement = IndexDoc.CreateElement(DefXml.PageDefitems(i))
                    Dim TextNode As XmlText = IndexDoc.CreateTextNode(ChapID + "(Under Construction)")
                    el.AppendChild(TextNode)
                    wEl.AppendChild(el)
                End If
            Next
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Top-level counterpart of AddPageGrpElementNoUpdatePage; the single PAGE again gets the ID
    ''' PageID_1 because pageNo stays 0.
    ''' </summary>
    Private Function AddPageGrpElementToIndexDocmentElementNoUpdatePage(ByRef wEl As Xml.XmlElement, ByVal PageID As String) As Xml.XmlElement
        Dim i, pageNo As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            For i = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(i), 3) = "_TITLE" Then
                    Dim el As Xml.XmlElement = IndexDoc.CreateElement(DefXml.PageDefitems(i))
                    Dim TextNode As XmlText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                    el.AppendChild(TextNode)
                    wEl.AppendChild(el)
                End If
            Next
            Dim PageEl As System.Xml.XmlElement = IndexDoc.CreateElement(PageTag)
            Dim newAttr As Xml.XmlNode = IndexDoc.CreateNode(System.Xml.XmlNodeType.Attribute, IDAtr, Nothing)
            newAttr.Value = PageID & "_" & (pageNo + 1).ToString
            PageEl.Attributes.SetNamedItem(newAttr)

            For i = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(i), 3) = "_TITLE" Then
                    Dim el As Xml.XmlElement = IndexDoc.CreateElement(DefXml.PageDefitems(i))
                    Dim TextNode As XmlText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                    el.AppendChild(TextNode)
                    PageEl.AppendChild(el)
                End If
            Next

            wEl.AppendChild(PageEl)
            Return wEl
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the first PAGE_GRP at any depth in PBIndexDoc whose ID equals wPageID exactly,
    ''' otherwise Nothing. When no element matches, the loop ends without a Return and the function
    ''' yields Nothing by default. An exception, such as PBIndexDoc being Nothing, also gives
    ''' Nothing.
    ''' </summary>
    Private Function GetPageRecFromPBIndex(ByVal wPageID As String) As System.Xml.XmlElement
        Try
            Dim PageNodeList As System.Xml.XmlNodeList = PBIndexDoc.GetElementsByTagName(PageGrpTag)
            If PageNodeList.Count > 0 Then
                Dim PageNode As System.Xml.XmlElement
                For Each PageNode In PageNodeList
                    Dim strID As String = PageNode.GetAttribute(IDAtr)
                    If strID = wPageID Then
                        Return PageNode
                    End If
                Next
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Returns the newest page row for wPageID. The subquery finds its latest PDATE, and the outer
    ''' query keeps rows at or after that date, so only rows at that date remain. If several rows
    ''' share the date, the first one returned is used, since the query has no ORDER BY. An ID not
    ''' in the table gives Nothing. Exceptions are not caught here and reach the caller's handler.
    ''' </summary>
    Private Function GetPageRecFromDB(ByVal wPageID As String) As DataRow
        Dim sqlCmd As SqlCommand
        Dim brideliaCon As New brideliaDbConnection
        Using brideliaDbConeciton As SqlConnection = brideliaCon.GetOpenedConnectionUsingBrideliaINI
            Dim sqlRow As DataRow
            Dim sqlDa As New SqlDataAdapter
            ' Maps the adapter's default table name so the result can be read as Tables("PI").
            sqlDa.TableMappings.Add("Table", "PI")
            ' BookPublisher picks the W-prefixed table; the two queries are otherwise identical.
            If wBookPublisher Then
                sqlCmd = New SqlCommand("SELECT * FROM WPAGEINFO WHERE PDATE>=" & "(" & "SELECT MAX(PDATE) FROM WPAGEINFO WHERE PAGEID=@PAGEID ) AND PAGEID=@PAGEID", brideliaDbConeciton)
            Else
                sqlCmd = New SqlCommand("SELECT * FROM PAGEINFO WHERE PDATE>=" & "(" & "SELECT MAX(PDATE) FROM PAGEINFO WHERE PAGEID=@PAGEID ) AND PAGEID=@PAGEID", brideliaDbConeciton)
            End If
            ' The ID is sent as a parameter rather than placed in the SQL text, and Nothing is
            ' sent as an empty string.
            sqlCmd.Parameters.AddWithValue("@PAGEID", If(wPageID, ""))
            sqlCmd.CommandType = CommandType.Text
            sqlDa.SelectCommand = sqlCmd
            Dim dset As New DataSet("PI")
            sqlDa.Fill(dset)
            brideliaCon.CloseConnection()
            If dset.Tables("PI").Rows.Count > 0 Then
                sqlRow = dset.Tables("PI").Rows(0)
                Return sqlRow
            Else
                Return Nothing
            End If
        End Using
    End Function
    ''' <summary>
    ''' Returns the illustration rows for one page version, matched on PAGEID and on the PDATE taken
    ''' from the page row, ordered by ILLUSTID. Returns Nothing when no rows match. Both parameters
    ''' are ByRef, but neither is changed.
    ''' </summary>
    Private Function GetIllustRecsFromDB(ByRef wPageID As String, ByRef wDate As DateTime) As DataTable
        Dim brideliaCon As New brideliaDbConnection
        Using brideliaDbConn As SqlConnection = brideliaCon.GetOpenedConnectionUsingBrideliaINI
            Dim sqlDataTable As DataTable
            Dim sqlDa As New SqlDataAdapter
            Dim sqlCmd As SqlCommand
            sqlDa.TableMappings.Add("Table", "IL")
            ' Opens the connection only if the helper returned it closed.
            If brideliaDbConn.State <> ConnectionState.Open Then
                brideliaDbConn.Open()
            End If
            If wBookPublisher Then
                sqlCmd = New SqlCommand("SELECT * FROM WILLUSTINFO WHERE WILLUSTINFO.PAGEID=@PAGEID AND WILLUSTINFO.PDATE=@PDATE ORDER BY WILLUSTINFO.ILLUSTID", brideliaDbConn)

            Else
                sqlCmd = New SqlCommand("SELECT * FROM ILLUSTINFO WHERE ILLUSTINFO.PAGEID=@PAGEID AND ILLUSTINFO.PDATE=@PDATE ORDER BY ILLUSTINFO.ILLUSTID", brideliaDbConn)

            End If
            sqlCmd.Parameters.AddWithValue("@PAGEID", If(wPageID, ""))
            ' The date is sent as text to the second, so a stored PDATE must equal it at that
            ' precision to match. The invariant culture keeps "/" and ":" as written.
            sqlCmd.Parameters.AddWithValue("@PDATE", wDate.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            sqlCmd.CommandType = CommandType.Text
            sqlDa.SelectCommand = sqlCmd
            Dim dset As New DataSet("IL")
            sqlDa.Fill(dset)
            brideliaCon.CloseConnection()
            If dset.Tables("IL") Is Nothing Then
                Return Nothing
            Else
                If dset.Tables("IL").Rows.Count > 0 Then
                    sqlDataTable = dset.Tables("IL")
                    ' Assigning to the function name sets the return value; the End Using that
                    ' follows disposes the connection before the function returns.
                    GetIllustRecsFromDB = sqlDataTable
                Else
                    Return Nothing
                End If
            End If
        End Using
    End Function
End Class
