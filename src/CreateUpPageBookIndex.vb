Imports System.Xml
Imports System.Data.SqlClient

''' <summary>
''' Builds an XML page index for one book in IndexDoc and turns it into INSERT statements for the
''' page and illustration tables. Callers set BookID and RegDate, then call LoadUpPageBookIndexXml
''' to start a new document and load the definitions. Next they call AddPageElement once per page,
''' then SaveIndexXml and either AddPageInfoTable or the folder-book variants. Each step reads
''' IndexDoc and DeFXml as the earlier steps left them, and methods report status as integer codes
''' rather than throwing.
''' </summary>
Public Class CreateUpPageBookIndex
    '*******************************************************************************
    '* class : CreateUpPageBookIndex
    '*                  Create UpPageBookIndex
    '*
    '* Histroy  2014.08.25 Ver 2.3.11
    '*              add BookPublisher for bridelia Publisher  Ver 2.3.11
    '*          2014.08.06 Vet 2.3.2
    '*              add XML line feed and indent Nodes
    '*          2106.11.22 Var 2.3.15 add PageID_Dat
    '*
    '*******************************************************************************
    Private IndexXmlName As String
    ''' <summary>
    ''' Registration date written into the PDATE value of every generated INSERT through
    ''' SqlDateText.
    ''' </summary>
    Private RegDateTime As Date = Nothing
    ''' <summary>
    ''' Book ID used as the BOOK element's ID attribute and as both default titles when the root is
    ''' built, so it must be set before LoadUpPageBookIndexXml runs.
    ''' </summary>
    Private wBookID As String
    ''' <summary>
    ''' Replaced by a fresh instance each time LoadBrideliaINIFile finds the INI file. Its
    ''' DefaultCRMode and PLDefinitionXML values feed the root element and the definition load.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Page definition loaded in LoadUpPageBookIndexXml. The order of its PageDefitems decides the
    ''' element order in each page group and the PDATA column numbering in the INSERT statements.
    ''' </summary>
    Private DeFXml As DefinitionXML
    ''' <summary>
    ''' Collects error and warning texts; the integer return codes signal the same failures to the
    ''' caller.
    ''' </summary>
    Private ErrMsgs As ErrMessages
    Private wBookPublisher As Boolean = False ' for bridelia Publisher  Ver 2.3.11 2014/08/25
    ''' <summary>
    ''' Only stored and returned through SearchListFI within this class.
    ''' </summary>
    Private wSearchListFI As IO.FileInfo ' for make NewList Update 2014.10.17

    ''' <summary>
    ''' Element and attribute names used both when building IndexDoc and when reading it back for
    ''' SQL. AddPageElement tests for the "_TITLE" suffix, which matches JA_TITLE and EN_TITLE.
    ''' </summary>
    Const BookTag = "BOOK"
    Const PageIndexTag = "PAGE_INDEX"
    Const PageGrpTag = "PAGE_GRP"
    Const PageTag = "PAGE"
    Const IllustSRCtag = "illust_SRC"
    Const IllustTag = "illust"
    Const IllustSizeTag = "illust_Size"
    Const JaTitleTag = "JA_TITLE"
    Const EnTitleTag = "EN_TITLE"
    Const DefaultCrModeTag = "DEFAULT_CR_MODE"
    Const IDAtr = "ID"

    ''' <summary>
    ''' Index document with a PAGE_INDEX root holding one BOOK element followed by one PAGE_GRP per
    ''' page added.
    ''' </summary>
    Public IndexDoc As XmlDocument
    Public IndexDoc2 As XmlDocument
    ''' <summary>
    ''' Cleared by AddPageElement each time a page group is appended.
    ''' </summary>
    Public blnIndex2Upd As Boolean  ' for 6ReadersBook

    ''' <summary>
    ''' One record per page group that was split into several PAGE elements, keeping the group's
    ''' page ID and how many pages it produced.
    ''' </summary>
    Public Structure PageID_dat
        Public PAGEID As String
        Public cnt As String

        ''' <summary>
        ''' Resets both fields so AddPageElement fills a blank record.
        ''' </summary>
        Public Sub Initialize()
            PAGEID = ""
            cnt = 0
        End Sub
    End Structure

    ''' <summary>
    ''' Grows by one entry only when AddPageElement splits a page into more than one PAGE element;
    ''' PAGEdatCnt holds the number of entries in use.
    ''' </summary>
    Public PAGE_Dat() As PageID_dat
    Public PAGEdatCnt As Long

    Public Property BookID() As String
        Get
            Return wBookID
        End Get
        Set(ByVal value As String)
            wBookID = value
        End Set
    End Property
    Public Property UpPageBookIndexXml() As String
        Get
            Return IndexXmlName
        End Get
        Set(ByVal value As String)
            IndexXmlName = value
        End Set
    End Property

    Public Property RegDate() As Date
        Get
            Return RegDateTime
        End Get
        Set(ByVal value As Date)
            RegDateTime = value
        End Set
    End Property
    Public Property BookPublisher() As Boolean ' for bridelia Publisher  Ver 2.3.11 2014/08/25
        Get
            Return wBookPublisher
        End Get
        Set(ByVal value As Boolean)
            wBookPublisher = value
        End Set
    End Property

    Public Property SearchListFI() As IO.FileInfo ' for make NewList Update 2014.10.17
        Get
            Return wSearchListFI
        End Get
        Set(ByVal value As IO.FileInfo)
            wSearchListFI = value
        End Set
    End Property

    ''' <summary>
    ''' IndexDoc stays unset here; LoadUpPageBookIndexXml creates it, so every other method needs
    ''' that call first.
    ''' </summary>
    Public Sub New()
        IndexDoc = Nothing
        ErrMsgs = New ErrMessages
    End Sub

    ''' <summary>
    ''' Writes IndexDoc as UTF-8 with four-space indentation to index.xml inside BookDI, replacing
    ''' any existing file. A missing directory returns -1, the same code as an XML write error. Only
    ''' XmlException is caught, so I/O errors while opening or writing the file reach the caller.
    ''' </summary>
    Public Function SaveIndexXml(ByVal BookDI As IO.DirectoryInfo) As Integer
        '*******************************************************************************
        ' Process      : InstituteXML ファイルのセーブ
        ' Parameter    : BookDI(I) ... Book directory info
        ' Returns      :   0(OK)
        '             :  -1(Xml write error)
        '             :  -2(BookDI is Nothing)
        ' Function     : 該当Dirのindex.xmlにセーブ
        '*******************************************************************************
        Try
            If BookDI IsNot Nothing Then
                If BookDI.Exists Then
                    Dim xWriter As New XmlTextWriter(BookDI.FullName & "\index.xml", System.Text.Encoding.UTF8)
                    Try
                        xWriter.Formatting = Formatting.Indented
                        xWriter.Indentation = 4
                        IndexDoc.Save(xWriter)
                    Finally
                        ' Closing in Finally releases the file even when Save throws, so a later
                        ' call can open it again.
                        xWriter.Close()
                    End Try
                    Return 0
                End If
                Return -1
            Else
                Return -2
            End If
        Catch ex As XmlException
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Loads HotLinkConfig from the file named by BrideliaINIFile and returns the LoadINIFile
    ''' result unchanged. It returns -1 when the file does not exist and Err.Number if anything
    ''' throws.
    ''' </summary>
    Private Function LoadBrideliaINIFile() As Integer
        Try
            If IO.File.Exists(BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                Dim Result As Integer = HotLinkConfig.LoadINIFile()
                ' Every branch returns Result itself; the cases only spell out the known codes.
                Select Case Result
                    Case 0 : Return 0
                    Case -1 : Return -1
                    Case -2 : Return -2
                    Case Else
                        Return Result
                End Select

            End If
            Return (-1)     ' INIFile is missing
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Adds the PAGE_INDEX root and its BOOK element with DEFAULT_CR_MODE, JA_TITLE and EN_TITLE
    ''' children. HotLinkConfig must already be loaded and IndexDoc must be empty. Appending a
    ''' second document element makes XmlDocument throw, which this method returns as -1.
    ''' </summary>
    Private Function CreateIndexXmlRoot() As Integer
        '*******************************************************************************
        ' Process      : PageIndex Rootを一度に作成
        ' Parameter    : なし
        ' Returns      :   0(OK)
        '             :  -1(Doc Create Error)
        ' Function     : XMLDocumentの定義およびLoad
        ' Note1        : root が存在せねば、新規作成する
        ' Var 2.3.4 上記 add  2013.11.20
        '*******************************************************************************
        Try
            Dim xREl As XmlNode
            Dim xRoot As XmlNode = IndexDoc.CreateElement(PageIndexTag)
            ' The root must be in the document before DocumentElement is used further down.
            xREl = IndexDoc.AppendChild(xRoot)
            Dim xEl As XmlElement = IndexDoc.CreateElement(BookTag)
            xEl.SetAttribute(IDAtr, wBookID)
            Dim PubinfoTitle As XmlElement = IndexDoc.CreateElement(DefaultCrModeTag)
            ' The DEFAULT_CR_MODE text comes from the INI file loaded just before this method
            ' runs.
            Dim ChildText As XmlText = IndexDoc.CreateTextNode(HotLinkConfig.DefaultCRMode)
            PubinfoTitle.AppendChild(ChildText)
            xEl.AppendChild(PubinfoTitle)
            PubinfoTitle = IndexDoc.CreateElement(JaTitleTag)
            ' Both title elements take the book ID as their text.
            ChildText = IndexDoc.CreateTextNode(BookID) ' Japanese title
            PubinfoTitle.AppendChild(ChildText)
            xEl.AppendChild(PubinfoTitle)
            PubinfoTitle = IndexDoc.CreateElement(EnTitleTag)
            ChildText = IndexDoc.CreateTextNode(BookID) ' English Title
            PubinfoTitle.AppendChild(ChildText)
            xEl.AppendChild(PubinfoTitle)
            ' BOOK is appended before any page is added, so it always comes ahead of every
            ' PAGE_GRP that AddPageElement appends later.
            IndexDoc.DocumentElement.AppendChild(xEl)
            xEl = Nothing
            PubinfoTitle = Nothing
            ChildText = Nothing
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Turns one page's items into a PAGE_GRP element holding the page's definition fields plus one
    ''' PAGE child per illustration. LoadUpPageBookIndexXml must run first to supply IndexDoc and
    ''' DeFXml. For example, definitions PAGE, JA_TITLE, EN_TITLE with items P01, Cat, Neko and
    ''' three illustrations give a group with ID P01. Its PAGE children are P01_1 to P01_3, with
    ''' JA_TITLE texts Cat(1/3) to Cat(3/3).
    ''' </summary>
    Public Function AddPageElement(ByVal PLObj As CreatePL) As Integer
        '*******************************************************************************
        ' Process      : page indexの追加 page.xmlの元となる
        ' Parameter    : PLObj - IN ... page items and illustrations of one page
        ' Returns      :   0(OK)
        '             :  -1(illegal Page program)
        ' Function     : 該当Dirのindex.xmlに追加
        ' Note :         index page  from add to page.xml
        ' Var 2.2.1        add in order of publication on 2014.06.12 ordered by order definition
        ' Var 2.3.4        bridelia Printing 2013/11/15
        ' Var 2.3.8  >1 cnt no set to publocation 2014.07.08
        '*******************************************************************************
        Try
            ' Items are matched to DeFXml.PageDefitems by position, so PL(i) holds the value for
            ' definition item i.
            Dim PL() As String = PLObj.GetPageItems
            Dim ilst() As String = PLObj.GetPLllusts
            Dim PageGrp, Page, PageInf As XmlElement
            Dim ChildText As XmlText
            Dim pID As String = ""
            PageGrp = IndexDoc.CreateElement(PageGrpTag)
            Dim i, j, ImaxCnt As Integer
            ' Padding adds Nothing entries for trailing items. Trim of Nothing yields an empty
            ' string, so a padded PAGE slot is reported as an undefined page ID and a padded title
            ' gets a warning.
            If PL.Length < DeFXml.PageDefitems.Length Then
                ReDim Preserve PL(DeFXml.PageDefitems.Length - 1)   ' pdf illust is absent
            End If
            ' The first pass builds the group-level fields. The PAGE item becomes the group's ID
            ' attribute instead of a child element.
            For i = 0 To DeFXml.PageDefitems.Length - 1
                If DeFXml.PageDefitems(i) = PageTag Then
                    ' A blank page ID stops the page with -1 before the group is attached, so
                    ' IndexDoc gains nothing for it.
                    If Trim(PL(i)).Length > 0 Then
                        PageGrp.SetAttribute(IDAtr, PL(i))
                        pID = PL(i)
                    Else
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & _
                                    My.Resources.AP_PageIDNotDefine)
                        Return (-1)
                    End If
                    Continue For    ' skip IDAtr 
                End If
                ' An empty title only raises a warning and is still written as an empty element.
                ' Mid takes the first two characters, so JA_TITLE is reported as JA.
                If InStr(DeFXml.PageDefitems(i), "_TITLE") > 0 And Trim(PL(i)).Length = 0 Then
                    ErrMsgs.Add(My.Resources.AP_Warning & My.Resources.AP_C & _
                            Mid(DeFXml.PageDefitems(i), 1, 2) & My.Resources.AP_TitleNone & _
                            My.Resources.AP_PageID & My.Resources.AP_C & pID)
                End If
                PageInf = IndexDoc.CreateElement(DeFXml.PageDefitems(i))
                ChildText = IndexDoc.CreateTextNode(PL(i))
                PageInf.AppendChild(ChildText)
                PageGrp.AppendChild(PageInf)
                PageInf = Nothing
                ChildText = Nothing
            Next

            ' Without illustrations, or with an empty list, the page still gets one PAGE element
            ' so it appears in the index.
            If ilst Is Nothing Then
                ImaxCnt = 1
            Else
                If ilst.Length > 0 Then
                    ImaxCnt = ilst.Length
                Else
                    ImaxCnt = 1
                End If
            End If
            ' The second pass creates one PAGE per illustration, each repeating every definition
            ' field.
            For i = 0 To ImaxCnt - 1        ' ImaxCnt = ilst.Length
                Page = IndexDoc.CreateElement(PageTag)
                For j = 0 To DeFXml.PageDefitems.Length - 1
                    '*    Version 1.5.2~ re compatibility  20111103
                    If DeFXml.PageDefitems(j) = PageTag Then
                        ' The suffix is the 1-based illustration number, as in P01_2. The
                        ' illustration query builders later split on "_" to recover it as
                        ' ILLUSTID.
                        Page.SetAttribute(IDAtr, PL(j) & "_" & (i + 1).ToString)
                    Else

                        If InStr(DeFXml.PageDefitems(j), "_TITLE") > 0 Then
                            PageInf = IndexDoc.CreateElement(DeFXml.PageDefitems(j))
                            ' Only split pages get the (n/total) title suffix, as in Cat(2/3); a
                            ' single page keeps the plain title.
                            If ImaxCnt > 1 Then
                                ChildText = IndexDoc.CreateTextNode(PL(j) & "(" & (i + 1).ToString & "/" & ImaxCnt.ToString & ")")
                            Else
                                ChildText = IndexDoc.CreateTextNode(PL(j))
                            End If
                            PageInf.AppendChild(ChildText)
                            Page.AppendChild(PageInf)
                        Else
                            PageInf = IndexDoc.CreateElement(DeFXml.PageDefitems(j))
                            ChildText = IndexDoc.CreateTextNode(PL(j))
                            PageInf.AppendChild(ChildText)
                            Page.AppendChild(PageInf)
                        End If
                        PageInf = Nothing
                        ChildText = Nothing
                    End If
                Next
                '* Version 1.5.2～ re compatibility 2011/11/03
                If ilst IsNot Nothing Then
                    If ilst.Length > 0 Then
                        ' Illustration elements are added only when SvgFileInfo has an entry at
                        ' this index. Otherwise the PAGE has no illust child and no illustration
                        ' row is generated for it.
                        If PLObj.SvgFileInfo IsNot Nothing AndAlso i < PLObj.SvgFileInfo.Length Then
                            PageInf = IndexDoc.CreateElement(IllustSRCtag)
                            ' illust_SRC holds the full path and illust only the file name. The
                            ' query builders test the illust text to decide whether a row is
                            ' written.
                            ChildText = IndexDoc.CreateTextNode(PLObj.SvgFileInfo(i).SvgFileName.FullName)
                            PageInf.AppendChild(ChildText)
                            Page.AppendChild(PageInf)
                            PageInf = IndexDoc.CreateElement(IllustSizeTag)
                            ChildText = IndexDoc.CreateTextNode(PLObj.SvgFileInfo(i).FileSize.ToString)
                            PageInf.AppendChild(ChildText)
                            Page.AppendChild(PageInf)
                            PageInf = IndexDoc.CreateElement(IllustTag)
                            ChildText = IndexDoc.CreateTextNode(PLObj.SvgFileInfo(i).SvgFileName.Name)
                            PageInf.AppendChild(ChildText)
                            Page.AppendChild(PageInf)
                        End If
                    End If
                End If
                PageGrp.AppendChild(Page)
            Next
            ' The group is attached only after both passes finish, so an exception partway through
            ' leaves no partial group in IndexDoc.
            IndexDoc.DocumentElement.AppendChild(PageGrp)
            blnIndex2Upd = False        ' for sed to UpPageBookIndexXml
            ' Records split pages: with three illustrations, PAGEdatCnt rises by one and the new
            ' entry holds the group ID and 3.
            If ImaxCnt > 1 Then
                PAGEdatCnt += 1
                ReDim Preserve PAGE_Dat(PAGEdatCnt - 1)
                ' Initialize runs on the slot just added by ReDim Preserve, before its fields are
                ' set.
                PAGE_Dat(PAGEdatCnt - 1).Initialize()
                PAGE_Dat(PAGEdatCnt - 1).PAGEID = pID
                PAGE_Dat(PAGEdatCnt - 1).cnt = ImaxCnt
            End If

            Return (0)
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Starts a new index: creates an empty IndexDoc, loads the INI file, builds the root and loads
    ''' the page definition named in the INI. Index content from any earlier call is discarded.
    ''' Returns 0 on success and -1 when the INI cannot be loaded or a file is not found. Returns -2
    ''' for an XML format error or a definition result below -2, and -3 when the definition reports
    ''' empty with no page items.
    ''' </summary>
    Public Function LoadUpPageBookIndexXml() As Integer
        '*******************************************************************************
        ' Process      : UpPageBookIndexXml file のLoad
        ' Parameter    : None
        ' Returns      :   0(OK)
        '             :  -1(File Not Found)
        '             :  -2(File Format error) 
        '             :  -3(Definition items are empty)
        ' Function     : XMLDocumentの定義およびLoad
        '*******************************************************************************
        Try
            IndexDoc = New XmlDocument
            Dim Result As Integer = LoadBrideliaINIFile()
            If Result <> 0 Then
                Return -1
            End If
            Result = CreateIndexXmlRoot()
            DeFXml = New DefinitionXML()
            ' The definition path comes from the INI just loaded, so this step must follow
            ' LoadBrideliaINIFile.
            DeFXml.DefinitionFileInfo = New IO.FileInfo(HotLinkConfig.PLDefinitionXML)
            Result = DeFXml.LoadDefinitionFile()
            Select Case Result
                ' Any definition result above -2, including -1, counts as a completed load.
                Case Is > -2
                    Return 0
                Case -2             ' Pub Definition xml is empty
                    ' A -2 result whose item list is absent or non-empty falls through to the
                    ' final return of 0.
                    If DeFXml.PageDefitems IsNot Nothing AndAlso DeFXml.PageDefitems.Length = 0 Then
                        Return (-3)
                    End If
                Case Is < -2        ' return value error
                    Return -2
            End Select
            Return (0)        ' Load is Completed Near 2015.03.03
        Catch ex As IO.FileNotFoundException
            Return -1
        Catch ex As XmlException
            Return (-2)
        End Try
    End Function

    ''' <summary>
    ''' Builds PAGEINFO and ILLUSTINFO INSERT statements from IndexDoc and runs them on one
    ''' connection opened from the INI settings, page rows first. Returns -1 when no page statements
    ''' were built, the connection fails, or a statement throws. The connection is closed in Finally
    ''' either way.
    ''' </summary>
    Public Function AddPageInfoTable() As Integer
        ' Var 2.4.0  PAGEINFO Table up date function add for BookInfoTable. DB sub PageInfoUp call from here 2015.02.16
        Try
            Dim SQLstatus As Integer
            Dim qStrPGinf() As String = GetPageInfoQueryString()
            If SQLstatus <> 0 Then
                Return -3
            End If
            Dim qStrILLinf() As String = GetIllustInfoQueryString()
            If SQLstatus <> 0 Then
                Return -3
            End If

            ' Nothing means IndexDoc has no PAGE_GRP or building the statements failed. The
            ' illustration list may be Nothing when no page has an illustration, and the method
            ' goes on without it.
            If qStrPGinf Is Nothing Then
                Return (-1)
            End If
            Dim i As Integer
            Dim DbObj As brideliaDbConnection = New brideliaDbConnection
            Dim cmd As SqlCommand
            Dim Cnct As SqlConnection
            Try
                ' A connection failure is logged in ErrMsgs before returning -1, so the caller can
                ' show the reason.
                Cnct = DbObj.GetOpenedConnectionUsingBrideliaINI
            Catch ex As Exception
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & _
                            My.Resources.AP_DBConnectError & My.Resources.AP_ProcessStop)
                Return -1
            End Try
            Try
                ' Statements run one at a time with no transaction opened here, so a failure
                ' partway through leaves earlier rows in place.
                For i = 0 To qStrPGinf.Length - 1
                    cmd = New SqlCommand(qStrPGinf(i), Cnct)
                    cmd.ExecuteNonQuery()
                Next
                If qStrILLinf IsNot Nothing Then
                    If qStrILLinf.Length > 0 Then
                        For i = 0 To qStrILLinf.Length - 1
                            cmd = New SqlCommand(qStrILLinf(i), Cnct)
                            cmd.ExecuteNonQuery()
                        Next
                    End If
                End If

            Finally
                DbObj.CloseConnection()
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds one INSERT INTO PAGEINFO per PAGE_GRP. The columns are PAGEID and PDATE, then PDATAnn
    ''' numbered by position in DeFXml.PageDefitems. With items PAGE, JA_TITLE, EN_TITLE the columns
    ''' are PDATA01 (the page ID), PDATA02 and PDATA03. Returns Nothing when there are no groups or
    ''' anything throws.
    ''' </summary>
    Private Function GetPageInfoQueryString() As String()
        '*******************************************************************************
        ' Process      : PAGEINFOのinsert文の作成
        ' Parameter    :  なし
        ' Returns      :  String() or Nothing
        ' Function     : Private サブルーチン
        '*******************************************************************************
        Try
            Dim PGINFtable As String
            Dim PGIensoh As String
            Dim PGINFquery() As String
            Dim cnt As Integer

            PGINFtable = ""
            PGIensoh = ""
            PGINFquery = Nothing
            Dim pageL As XmlNodeList = IndexDoc.DocumentElement.GetElementsByTagName(PageGrpTag)
            Dim pageG As XmlElement
            Dim DfNode As XmlNodeList
            Dim DfEl As XmlElement
            Dim PGID As String
            Dim DfT As String
            Dim DfText As String
            cnt = 0
            For Each pageG In pageL
                PGID = ReplaceApostrophe(pageG.GetAttribute(IDAtr))
                PGINFtable = "(PAGEID,PDATE"
                ' The column list and the VALUES list are extended in step, so each PDATAnn lines
                ' up with its value.
                PGIensoh = "VALUES('" & PGID & "','" & SqlDateText(RegDateTime) & "'"
                Dim PCnt As Integer = 1
                DfNode = pageG.ChildNodes
                ' The PAGE item takes the group ID, because the group stores its ID as an
                ' attribute, not as a child element.
                For Each DfT In DeFXml.PageDefitems
                    If DfT = PageTag Then
                        PGINFtable &= ",PDATA" & Right("00" & PCnt.ToString, 2)
                        PGIensoh &= ",'" & PGID & "'"
                        PCnt += 1
                        Continue For
                    End If
                    ' Only the group's direct children are searched, so the fields repeated inside
                    ' its PAGE children are not read here.
                    For Each DfEl In DfNode
                        If DfT = DfEl.Name Then
                            PGINFtable &= ",PDATA" & Right("00" & PCnt.ToString, 2)
                            If InStr(DfEl.InnerText, "'") > 0 Then
                                DfText = ReplaceApostrophe(DfEl.InnerText)
                            Else
                                DfText = DfEl.InnerText
                            End If
                            ' The N prefix marks the text as a Unicode literal, so non-ASCII
                            ' titles keep their characters.
                            PGIensoh &= ",N'" & DfText & "'"
                        End If
                    Next
                    ' The counter advances even when no child matched. A missing field therefore
                    ' leaves a gap in the numbering rather than shifting later columns.
                    PCnt += 1
                Next
                ReDim Preserve PGINFquery(cnt)
                ' Both closing parentheses are added here, once the column and value lists are
                ' complete.
                PGINFquery(cnt) = "INSERT INTO PAGEINFO " & PGINFtable & ") " & PGIensoh & ")"
                cnt += 1
            Next
            Return PGINFquery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, turning O'Neil
    ''' into O''Neil. The string is trimmed only when it contains a quote; otherwise it is returned
    ''' as given.
    ''' </summary>
    Private Function ReplaceApostrophe(ByVal wStr As String) As String
        If InStr(wStr.Trim, "'") > 0 Then
            Return Replace(wStr.Trim, "'", "''")
        Else
            Return wStr
        End If
    End Function

    ''' <summary>
    ''' Builds one INSERT INTO ILLUSTINFO for each PAGE element, across all groups, that has a
    ''' non-empty illust child. Pages without illustrations are skipped, so the result is Nothing
    ''' when no page has one or when anything throws.
    ''' </summary>
    Private Function GetIllustInfoQueryString() As String()
        '*******************************************************************************
        ' Process      : ILLUSTINFOのinsert文の作成
        ' Parameter    :  なし
        ' Returns      :  String() or Nothing
        ' Note         : call from CreateUppage bookIndex
        ' Function     : Private サブルーチン
        ' Note1        : Create Query sentence of insert into ILLUSTINFO
        ' Create on    : 2015/03/03
        ' Var 2.4.1    : Illust None page Error 2015.03.04
        '*******************************************************************************
        Try
            Dim ILLStblOHead As String = ""
            Dim ILLStblTail As String = ""
            Dim PageID As String
            Dim ILLUstquery() As String
            Dim cnt As Integer = 0
            ILLUstquery = Nothing
            Dim pageL As XmlNodeList = IndexDoc.DocumentElement.GetElementsByTagName(PageGrpTag)
            Dim pagegrp As XmlElement
            Dim Page As XmlElement
            For Each pagegrp In pageL
                ' The group ID is trimmed and quote-escaped once and reused for every illustration
                ' row of that group.
                PageID = ReplaceApostrophe(pagegrp.GetAttribute(IDAtr).Trim)
                ILLStblOHead = "(PAGEID,PDATE"
                ILLStblTail = "VALUES('" & PageID & "'"
                ' GetElementsByTagName searches the group's descendants, which here are the PAGE
                ' children added by AddPageElement.
                For Each Page In pagegrp.GetElementsByTagName(PageTag)
                    Dim IllItm As XmlElement
                    ' The text after the last "_" is the illustration number. P01_3 gives "3",
                    ' which is padded to "03", while P01_12 gives "12".
                    Dim spPageLN() As String = Split(Page.GetAttribute(IDAtr), "_")
                    Dim IllustID As String = Right("00" & spPageLN(spPageLN.Length - 1), 2)
                    Dim IllustName As String = ""
                    Dim IllustSRC As String = ""
                    Dim IllustSize As String = ""
                    For Each IllItm In Page.ChildNodes
                        Select Case IllItm.Name
                            Case IllustTag
                                IllustName = IllItm.InnerText
                            Case IllustSRCtag
                                IllustSRC = IllItm.InnerText
                            Case IllustSizeTag
                                IllustSize = IllItm.InnerText
                        End Select
                    Next
                    ' Pages whose illust text is empty or blank produce no row.
                    If IllustName.Trim.Length > 0 Then      ' Var 2.4.1 illust none page skip 2015/03/04
                        ReDim Preserve ILLUstquery(cnt)
                        ILLUstquery(cnt) = "INSERT INTO ILLUSTINFO (PAGEID,PDATE,ILLUSTID,ILLUSTNAME,ILLUSTSRC,ILLUSTSIZE) " & _
                                           "VALUES('" & PageID & "','" & SqlDateText(RegDateTime) & "','" & ReplaceApostrophe(IllustID) & "','" & _
                                            ReplaceApostrophe(IllustName) & "','" & _
                                            ReplaceApostrophe(IllustSRC) & "','" & ReplaceApostrophe(IllustSize) & "')"
                        cnt += 1
                    End If

                Next
            Next
            Return ILLUstquery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Follows the same flow as AddPageInfoTable but writes to the work tables WPAGEINFO and
    ''' WILLUSTINFO, which ClearWorkTable empties.
    ''' </summary>
    Public Function AddPageInfoTableForFolderBook() As Integer
        Try
            Dim SQLstatus As Integer
            Dim qStrPGinf() As String = GetPageInfoQueryStringForFolderBook()
            If SQLstatus <> 0 Then
                Return -3
            End If
            Dim qStrILLinf() As String = GetIllustInfoQueryStringForFolderBook()
            If SQLstatus <> 0 Then
                Return -3
            End If

            If qStrPGinf Is Nothing Then
                Return (-1)
            End If
            Dim i As Integer
            Dim DbObj As brideliaDbConnection = New brideliaDbConnection
            Dim cmd As SqlCommand
            Dim Cnct As SqlConnection
            Try
                Cnct = DbObj.GetOpenedConnectionUsingBrideliaINI
            Catch ex As Exception
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & _
                            My.Resources.AP_DBConnectError & My.Resources.AP_ProcessStop)
                Return -1
            End Try
            Try
                For i = 0 To qStrPGinf.Length - 1
                    cmd = New SqlCommand(qStrPGinf(i), Cnct)
                    cmd.ExecuteNonQuery()
                Next
                If qStrILLinf IsNot Nothing Then
                    If qStrILLinf.Length > 0 Then
                        For i = 0 To qStrILLinf.Length - 1
                            cmd = New SqlCommand(qStrILLinf(i), Cnct)
                            cmd.ExecuteNonQuery()
                        Next
                    End If
                End If

            Finally
                DbObj.CloseConnection()
            End Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Works like GetPageInfoQueryString but targets WPAGEINFO. Every field passes through
    ''' ReplaceApostrophe and is written as a plain quoted literal without the N prefix.
    ''' </summary>
    Private Function GetPageInfoQueryStringForFolderBook() As String()
        '*******************************************************************************
        ' Process      : PAGEINFOのinsert文の作成
        ' Parameter    :  なし
        ' Returns      :  String() or Nothing
        ' Function     : Private サブルーチン
        '*******************************************************************************
        Try
            Dim PGINFtable As String
            Dim PGIensoh As String
            Dim PGINFquery() As String
            Dim cnt As Integer

            PGINFtable = ""
            PGIensoh = ""
            PGINFquery = Nothing
            Dim pageL As XmlNodeList = IndexDoc.DocumentElement.GetElementsByTagName(PageGrpTag)
            Dim pageG As XmlElement
            Dim DfNode As XmlNodeList
            Dim DfEl As XmlElement
            Dim PGID As String
            Dim DfT As String
            cnt = 0
            For Each pageG In pageL
                PGID = ReplaceApostrophe(pageG.GetAttribute(IDAtr))
                PGINFtable = "(PAGEID,PDATE"
                PGIensoh = "VALUES('" & PGID & "','" & SqlDateText(RegDateTime) & "'"
                Dim PCnt As Integer = 1
                DfNode = pageG.ChildNodes
                For Each DfT In DeFXml.PageDefitems
                    If DfT = PageTag Then
                        PGINFtable &= ",PDATA" & Right("00" & PCnt.ToString, 2)
                        PGIensoh &= ",'" & PGID & "'"
                        PCnt += 1
                        Continue For
                    End If
                    For Each DfEl In DfNode
                        If DfT = DfEl.Name Then
                            PGINFtable &= ",PDATA" & Right("00" & PCnt.ToString, 2)
                            PGIensoh &= ",'" & ReplaceApostrophe(DfEl.InnerText) & "'"
                        End If
                    Next
                    PCnt += 1
                Next
                ReDim Preserve PGINFquery(cnt)
                PGINFquery(cnt) = "INSERT INTO WPAGEINFO " & PGINFtable & ") " & PGIensoh & ")"
                cnt += 1
            Next
            Return PGINFquery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Works like GetIllustInfoQueryString but targets WILLUSTINFO, using the same page and
    ''' illustration ID handling.
    ''' </summary>
    Private Function GetIllustInfoQueryStringForFolderBook() As String()
        '*******************************************************************************
        ' Process      : ILLUSTINFOのinsert文の作成
        ' Parameter    :  なし
        ' Returns      :  String() or Nothing
        ' Note         : call from CreateUppage bookIndex
        ' Function     : Private サブルーチン
        ' Note1        : Create Query sentence of insert into ILLUSTINFO
        ' Create on    : 2015/03/03
        '*******************************************************************************
        Try
            Dim ILLStblOHead As String = ""
            Dim ILLStblTail As String = ""
            Dim PageID As String
            Dim ILLUstquery() As String
            Dim cnt As Integer = 0
            ILLUstquery = Nothing
            Dim pageL As XmlNodeList = IndexDoc.DocumentElement.GetElementsByTagName(PageGrpTag)
            Dim pagegrp As XmlElement
            Dim Page As XmlElement
            For Each pagegrp In pageL
                PageID = ReplaceApostrophe(pagegrp.GetAttribute(IDAtr).Trim)
                ILLStblOHead = "(PAGEID,PDATE"
                ILLStblTail = "VALUES('" & PageID & "'"
                For Each Page In pagegrp.GetElementsByTagName(PageTag)
                    Dim IllItm As XmlElement
                    Dim spPageLN() As String = Split(Page.GetAttribute(IDAtr), "_")
                    ' As for ILLUSTINFO, the ID is the text after the last "_" of the PAGE ID,
                    ' padded to two digits.
                    Dim IllustID As String = Right("00" & spPageLN(spPageLN.Length - 1), 2)
                    Dim IllustName As String = ""
                    Dim IllustSRC As String = ""
                    Dim IllustSize As String = ""
                    For Each IllItm In Page.ChildNodes
                        Select Case IllItm.Name
                            Case IllustTag
                                IllustName = IllItm.InnerText
                            Case IllustSRCtag
                                IllustSRC = IllItm.InnerText
                            Case IllustSizeTag
                                IllustSize = IllItm.InnerText
                        End Select
                    Next
                    ' Pages without an illust child, or whose illust text is blank, produce no
                    ' work-table row.
                    If IllustName.Trim.Length > 0 Then
                        ReDim Preserve ILLUstquery(cnt)
                        ILLUstquery(cnt) = "INSERT INTO WILLUSTINFO (PAGEID,PDATE,ILLUSTID,ILLUSTNAME,ILLUSTSRC,ILLUSTSIZE) " & _
                                           "VALUES('" & PageID & "','" & SqlDateText(RegDateTime) & "','" & ReplaceApostrophe(IllustID) & "','" & _
                                            ReplaceApostrophe(IllustName) & "','" & _
                                            ReplaceApostrophe(IllustSRC) & "','" & ReplaceApostrophe(IllustSize) & "')"
                        cnt += 1
                    End If

                Next
            Next
            Return ILLUstquery
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Deletes all rows from WPAGEINFO and WILLUSTINFO on one connection, page table first. Returns
    ''' 0 on success and -1 when connecting or either delete fails. The connection is closed in
    ''' Finally either way.
    ''' </summary>
    Public Function ClearWorkTable() As Integer
        Try
            Dim PGINFklr As String = "DELETE FROM WPAGEINFO"
            Dim SQLstatus As Integer
            If SQLstatus <> 0 Then
                Return -3
            End If
            Dim ILLklr As String = "DELETE FROM WILLUSTINFO"
            If SQLstatus <> 0 Then
                Return -3
            End If
            Dim cmd As SqlCommand
            Dim DbObj As brideliaDbConnection = New brideliaDbConnection
            Dim Cnct As SqlConnection
            Try
                Cnct = DbObj.GetOpenedConnectionUsingBrideliaINI
            Catch ex As Exception
                ' The connection failure is logged in ErrMsgs before returning -1, matching the
                ' insert methods.
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & _
                            My.Resources.AP_DBConnectError & My.Resources.AP_ProcessStop)
                Return -1
            End Try
            Try
                cmd = New SqlCommand(PGINFklr, Cnct)
                cmd.ExecuteNonQuery()
                cmd = New SqlCommand(ILLklr, Cnct)
                cmd.ExecuteNonQuery()
            Finally
                DbObj.CloseConnection()
            End Try
            Return (0)
        Catch ex As Exception
            Return -1
        End Try
    End Function


End Class
