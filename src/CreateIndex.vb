' Builds an index.xml for one book from a tab-separated index text file, a DefinitionXML column
' layout, ini settings and SQL Server page and illustration records, then writes it under the book
' directory. A caller sets the properties and calls CreateIndexXml or CheckIndex. These load the
' ini into HLConfig, read the file into IndexRecs, take BookID from the first record, create the
' PAGE_INDEX root in IndexDoc and add the BOOK element. They then add CHAP, PAGE_GRP and PAGE
' elements before saving. Those fields are shared state that earlier steps fill and later steps
' read, so the step order matters. Failures are collected in ErrMsgs and come back as non-zero
' return codes instead of exceptions.
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO
Imports System.Data
Imports System.Data.SqlClient
Imports System.Text

''' <summary>
''' One instance carries the state of one build. IndexDoc, IndexRecs and BookID are replaced by each
''' run, while ErrMsgs is created once and only added to here, so messages from repeated runs on the
''' same instance pile up.
''' </summary>
Public Class CreateIndex
    ' ************************************************************************************************
    '	CreateIndex Class
    '        Overview: This Class makes the index.xml with supplied definitions in data directory.
    '        Argument: index.txt,Definition XML,Page Data Base
    '        Function: LoadBrideliaINIFile()
    '                           Loads the ".ini" file for Bridelia (basPublisher.BrideliaINIFile).
    '                           returns:
    '                                       0:                          normally end
    '                                       -1:                         ini file does not exist
    '                                       -2:                         ini file is not defined
    '
    '			Function:	LoadDefinitionFile(ByVal strDefinitionFile)
    '						The definition xml file is loaded.
    '			Function:	LoadIndexFile
    '						The text file which holds the book record and the page records is loaded
    '						into the array "IndexRecs". "BookID" comes from the first record.
    '						returns:
    '									0:			normally end
    '									-1:			error (no index file, no records, no BookID)
    '			Function:	CreateIndexXml
    '						Creates the index.xml after the definition, index file and book
    '						directory properties have been set.
    '         Property: BookPublisher
    '                           This property is set if Book Element =[BOOK] is created in Publisher System
    ' ****************************************************************************
    '	                                DATAFILE INFO:	INDEX.TXT
    '	ELEMENTS IN THE INDEX.XML are as below:
    '	<PAGE_INDEX>
    '		<BOOK ID="">
    '				<DEFAULT_CR_MODE></DEFAULT_CR_MODE>
    '				<BOOK_NAME></BOOK_NAME>
    '				etc.
    '				<UPDATE>YYYY/MM/DD HH:MM:SS</UPDATE>
    '		</BOOK>
    '		<PAGE_GRP ID="">
    '				<JA_TITLE></JA_TITLE>
    '				<EN_TITLE></EN_TITLE>
    '				etc..
    '				<PAGE ID = "pageID_1">
    '					<JA_TITLE></JA_TITLE>
    '					<EN_TITLE></EN_TITLE>
    '					<illust></illust>
    '					<illust_SRC></illust_SRC>
    '					<illust_Size></illust_Size>
    '				</PAGE>
    '		</PAGE_GRP>
    '		<CHAP ID="">
    '				<PAGE_GRP ID=""> ... </PAGE_GRP>
    '		</CHAP>
    '	</PAGE_INDEX>
    '---------------------------------------------------------------------------------
    '------------ 200700319 Modified to access MS SQL DataBase -----------------------
#Region "Private Variables"
    ''' <summary>
    ''' Index text file read by LoadIndexFile. It must be assigned before that call, since its
    ''' Exists flag is the first thing read.
    ''' </summary>
    Private IndexFI As FileInfo
    ''' <summary>
    ''' Filled only by LoadDefinitionFile. The element builders take their names from DefXml, not
    ''' from this document.
    ''' </summary>
    Private xDF As XmlDocument = Nothing
    ''' <summary>
    ''' The document under construction. CreateIndexXmlRoot replaces it, and every Add... method
    ''' creates nodes with it and appends to its root, so the root must be made before any of them
    ''' runs.
    ''' </summary>
    Private IndexDoc As XmlDocument = Nothing   '20090813 Initializing modified to "Nothing" from new XmlDocument()
    ''' <summary>
    ''' Supplies the name lists that map columns to elements: BookDefItems for the book record,
    ''' PageDefitems for PAGEINFO columns, PageAttrDefItems and PageAttrItemsCnt for attribute
    ''' fields in page records, and OptionDefItems for option lists.
    ''' </summary>
    Private DefXml As DefinitionXML
    ''' <summary>
    ''' Replaced by LoadBrideliaINIFile on every run. Its MultiPublisher, SetEncodeUTF8,
    ''' NoUpdatePage, AddIDPage and SetIDCATEGORY values decide which branches the build takes.
    ''' </summary>
    Private HLConfig As HotLinkConfiguration
    ''' <summary>
    ''' Output root. SaveIndexBook and SaveModFile write into a BookID sub-folder of it, while
    ''' SaveIndexBookForFolderBook writes into it directly.
    ''' </summary>
    Private BookDI As DirectoryInfo
    ''' <summary>
    ''' Lines of the index file up to the first blank line, kept untrimmed. Entry 0 is the book
    ''' record and entries from 1 onward are page records.
    ''' </summary>
    Private IndexRecs() As String
    Private ErrMsgs As New ErrMessages()
    ''' <summary>
    ''' Taken from the book record by SetBookID. It is used as the BOOK ID attribute, the BOOKID
    ''' value inserted into BOOKINFO and the name of the output sub-folder.
    ''' </summary>
    Private BookID As String = ""
    ''' <summary>
    ''' Written as the UPDATE text of the BOOK element and sent as the PDATE value of the BOOKINFO
    ''' row.
    ''' </summary>
    Private RegDateTime As Date         'RegDateTime is book comit time.
    ''' <summary>
    ''' When True, the page and illustration lookups read WPAGEINFO and WILLUSTINFO, and
    ''' CreateIndexXml inserts no BOOKINFO row.
    ''' </summary>
    Private wBookPublisher As Boolean = False
    ''' <summary>
    ''' Turns on the search item step of CreateIndexXml, which reads SIListFI.
    ''' </summary>
    Private CheckSIList As Boolean
    Private SIListFI As FileInfo
    ''' <summary>
    ''' Source list for CreatePageElementBook. It is created empty with the instance and can be
    ''' replaced through GetPageList.
    ''' </summary>
    Private wPageList As New PageList()
    ''' <summary>
    ''' Together with MultiPublisher, selects CreatePageElementBook instead of the tab-grouped
    ''' builder.
    ''' </summary>
    Private wFolderBook As Boolean
    ''' <summary>
    ''' Turns on the access category step of CreateIndexXml, which reads ALListFI.
    ''' </summary>
    Private CheckALList As Boolean
    Private ALListFI As FileInfo
    Private Const IITable As String = "ILLUSTINNFO"
    ''' <summary>
    ''' Table that AddBookInfoTable inserts into. Its name also goes into the message when that
    ''' insert fails.
    ''' </summary>
    Private Const BITable As String = "BOOKINFO"
    Private Const PITable As String = "PAGEINFO"

    '---------------- below const is any define num
    Public Const EncodeSet As String = "utf-8"
    Public Const PLRootTag As String = "PartsList"
    Public Const PartsBodyTag As String = "Body"
    Public Const ChapTag As String = "CHAP"
    Public Const PartTag As String = "Part"
    Public Const ItemTag As String = "Item"
    Public Const PNumTag As String = "PNum"
    ''' <summary>
    ''' Serves as both the BOOK element name and the BookDefItems entry whose position marks the
    ''' column of the book record that holds the book ID.
    ''' </summary>
    Private Const BookTag As String = "BOOK"    'brideliaDefinition\PAGEDEF\ITEM\BOOK
    Private Const PageIndexTag As String = "PAGE_INDEX"
    Private Const PageGrpTag As String = "PAGE_GRP"
    Private Const PageTag As String = "PAGE"
    Private Const PageIdTag As String = "PAGE_ID"
    Private Const DefaultCrModeTag As String = "DEFAULT_CR_MODE"
    ''' <summary>
    ''' The three illust elements are added to a PAGE only when the ILLUSTINFO row has a non-blank
    ''' value in column 4. Their text comes from columns 4, 5 and 6.
    ''' </summary>
    Private Const IllustSRCtag As String = "illust_SRC"
    Private Const IllustTag As String = "illust"
    Private Const IllustSizeTag As String = "illust_Size"
    ''' <summary>
    ''' Element names used by AddOptionDefinitionToBookElement for the OPTION and RANGE entries of
    ''' OptionDefItems.
    ''' </summary>
    Private Const pulldownListTag As String = "pulldown_LST"
    Private Const pulldownTag As String = "pulldown"
    Private Const rangeListTag As String = "range_LST"
    Private Const rangeTag As String = "range"
    Private Const UpdateTag As String = "UPDATE"
    ''' <summary>
    ''' These two book columns are not copied as read. AddBookRecElements pads them to equal length
    ''' and appends them after the other book items.
    ''' </summary>
    Private Const FromSerialTag As String = "FR_SERIAL"     'BOOKDEFITEM of Defline
    Private Const ToSerialTag As String = "TO_SERIAL"       'BOOKDEFITEM of Defline
    Private Const ID_CategoryTag As String = "ID_CATEGORY"
    Public Const IDAtr As String = "ID"
    Public Const PageIDAtr As String = "PAGE_ID"
    ''' <summary>
    ''' Attribute set on a CHAP whose page has either no illustrations (only when AddIDPage is set)
    ''' or exactly one. It holds the ID of that page's single PAGE, which is the chapter ID with _1
    ''' appended.
    ''' </summary>
    Public Const IDPageAtr As String = "ID_PAGE"

    Public Const brideliaDefinitionTag As String = "brideliaDefinition" 'Root tag of definitiom file
    Public Const BOOKDEFTag As String = "BOOKDEF"
    Public Const PAGEDEFTag As String = "PAGEDEF"
    Public Const PARTSDEFTag As String = "PARTSDEF"
    Public Const BOOKDEFITEMTag As String = "ITEM"
    Public Const PARTSDEFITEMTag As String = "ITEM"

    'Book table
    'Page details table
    Private Const SCol As Integer = 3               'start column of page_def
    Private Const DataCol As Integer = 2            'Data col is the same line as SCol
#End Region

#Region "Property"
    ''' <summary>
    ''' Must be set before LoadIndexFile, CreateIndexXml or CheckIndex runs.
    ''' </summary>
    Public Property IndexFileInfo() As FileInfo
        Get
            IndexFileInfo = IndexFI
        End Get
        Set(ByVal value As FileInfo)
            IndexFI = value
        End Set
    End Property
    Public Property CheckSearchInfo() As Boolean
        Get
            Return CheckSIList
        End Get
        Set(ByVal value As Boolean)
            CheckSIList = value
        End Set
    End Property
    Public Property SearchItemListFI() As FileInfo
        Get
            SearchItemListFI = SIListFI
        End Get
        Set(ByVal value As FileInfo)
            SIListFI = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before LoadIndexFile, because SetBookID and every element builder read their
    ''' column names from it.
    ''' </summary>
    Public Property DefnitionXml() As DefinitionXML
        Get
            DefnitionXml = DefXml
        End Get
        Set(ByVal value As DefinitionXML)
            DefXml = value
        End Set
    End Property

    ''' <summary>
    ''' Output root read by the Save methods. When it is Nothing or the folder does not exist, they
    ''' return -2.
    ''' </summary>
    Public Property BookDirectoryInfo() As DirectoryInfo
        Get
            BookDirectoryInfo = BookDI
        End Get
        Set(ByVal value As DirectoryInfo)
            BookDI = value
        End Set
    End Property

    ''' <summary>
    ''' Holds a value only after LoadIndexFile has succeeded; otherwise it is empty or left over
    ''' from an earlier run.
    ''' </summary>
    Public ReadOnly Property GetBookID() As String
        Get
            GetBookID = BookID
        End Get
    End Property

    Public ReadOnly Property GetErrMessages() As ErrMessages
        Get
            Return ErrMsgs
        End Get
    End Property

    ''' <summary>
    ''' Set this before building, since AddBookRecElements and GetBookInfoQueryString both read it.
    ''' </summary>
    Public Property RegDate() As Date
        Get
            RegDate = RegDateTime
        End Get
        Set(ByVal value As Date)
            RegDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the WPAGEINFO and WILLUSTINFO tables and skips the BOOKINFO insert.
    ''' </summary>
    Public Property BookPublisher() As Boolean
        Get
            BookPublisher = wBookPublisher
        End Get
        Set(ByVal value As Boolean)
            wBookPublisher = value
        End Set
    End Property

    Public Property FolderBook() As Boolean
        Get
            FolderBook = wFolderBook
        End Get
        Set(ByVal value As Boolean)
            wFolderBook = value
        End Set
    End Property

    ''' <summary>
    ''' Read by CreatePageElementBook. Assigning Nothing makes the folder-book branch log
    ''' modCreateIndex_006 instead of building groups.
    ''' </summary>
    Public Property GetPageList() As PageList
        Get
            GetPageList = wPageList
        End Get
        Set(ByVal value As PageList)
            wPageList = value
        End Set
    End Property
    ''' <summary>
    ''' LoadBrideliaINIFile assigns a new configuration through this property whenever the ini file
    ''' exists. A value set by the caller is therefore replaced at the start of CreateIndexXml and
    ''' CheckIndex.
    ''' </summary>
    Public Property HotLinkConfig() As HotLinkConfiguration
        Get
            HotLinkConfig = HLConfig
        End Get
        Set(ByVal value As HotLinkConfiguration)
            HLConfig = value
        End Set
    End Property
    Public Property CheckAccessInfo() As Boolean
        Get
            Return CheckALList
        End Get
        Set(ByVal value As Boolean)
            CheckALList = value
        End Set
    End Property
    Public Property AccessListFI() As FileInfo
        Get
            AccessListFI = ALListFI
        End Get
        Set(ByVal value As FileInfo)
            ALListFI = value
        End Set
    End Property

#End Region


    ''' <summary>
    ''' Function LoadBrideliaINIFile()
    '''   Loads the ".ini file for Bridelia.
    '''   ini file name is basPublisher.BrideliaINIFile.
    '''    Returns:
    '''     0                          Normally end
    '''         -1          ini file does not exist
    '''         -2          ini file does not defined
    ''' </summary>
    ''' <returns>Returns Negative number if error is detected, otherwise returns 0.</returns>
    ''' <remarks></remarks>
    Public Function LoadBrideliaINIFile() As Integer
        Dim result As Integer
        Try
            ' A missing ini file returns -1 straight away, and no message is added for it, unlike
            ' the -1 that comes from LoadINIFile below.
            If System.IO.File.Exists(basPublisher.BrideliaINIFile) Then
                ' A fresh configuration is created on each call, so nothing from an earlier load
                ' survives.
                HotLinkConfig = New HotLinkConfiguration()
                HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
                result = HotLinkConfig.LoadINIFile()
                ' The codes 0, -1 and -2 come back unchanged, and the two error codes get their
                ' own messages. Any other code from LoadINIFile is passed through, with its number
                ' appended to the message.
                Select Case result
                    Case 0
                        Return 0
                    Case -1
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_ININone + My.Resources.AP_ProcessStop)
                        Return -1
                    Case -2
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_ININotDefined + My.Resources.AP_ProcessStop)
                        Return -2
                    Case Else
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_INILoadError + My.Resources.AP_ProcessStop + My.Resources.AP_C + result.ToString)
                        Return result
                End Select
            Else
                Return -1
            End If
        Catch ex As System.Exception
            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_INILoadError + My.Resources.AP_C + ex.Message)
            ' Err.Number is the VB error number of the caught exception and is not limited to
            ' negative values. This is why callers test for non-zero rather than for below zero.
            Return Err.Number
        End Try
    End Function


    ''' <summary>
    ''' Function:LoadDefinitionFile(ByVal strDefinitionFile)
    ''' The definition xml file loaded to xml document.
    ''' </summary>
    ''' <param name="strDefinitionFile">Definition XML File(string)</param>
    ''' <returns>0, or -1 when the file is missing or not valid XML.</returns>
    ''' <remarks>Loads: Definition XML (brideliaDefinition Root and BookDef,PageDef,PartsDef Element)</remarks>
    Public Function LoadDefinitionFile(ByVal strDefinitionFile As String) As Integer      ' Definiton file is loaded with filename supplied.
        ' Loads into xDF only. Element building reads the DefnitionXml property instead. A load
        ' failure shows its message and returns -1.
        Dim retValue As Integer = 0
        ' A new document is created on every call, so a failed load leaves xDF empty rather than
        ' holding the previous file.
        xDF = New XmlDocument

        Try
            xDF.Load(strDefinitionFile)
        Catch ex As System.IO.FileNotFoundException
            ' A modal message box is shown and -1 is returned. Exceptions of other types, such as
            ' a missing directory, are not caught here and reach the caller.
            MsgBox(ex.Message)
            retValue = -1
        Catch ex As System.Xml.XmlException
            MsgBox(ex.Message)
            retValue = -1
        End Try
        Return retValue

    End Function
    ''' <summary>
    ''' Function Name:CreateIndexXml()
    '''   Overview:This function calls functions of this class.
    '''                 These functions create the index.xml file 
    ''' </summary>
    ''' <returns>0:  normally end
    '''          -1: error end</returns>
    ''' <remarks>        The function call "CreateIndexXml()" after the definition, index file
    '''   and book directory properties have been set, and makes the index.xml.</remarks>
    Public Function CreateIndexXml() As Integer
        Dim LoadIndexFileReturn As Integer
        Dim SI As SearchItems
        Dim ACs As AccessCategorys
        Dim retValue As Integer
        Try
            '(1)_101_bridelia.iniファイル(1.0.2で追加)　2006/07/07 将来実現に向けて
            retValue = Me.LoadBrideliaINIFile()
            If retValue <> 0 Then
                Return -1
            End If
            '(2)_102_LoadIndexFile()
            LoadIndexFileReturn = LoadIndexFile()
            If LoadIndexFileReturn = 0 Then
                '(3)_103_ make XMLルートエレメント
                retValue = Me.CreateIndexXmlRoot()
                If retValue <> 0 Then
                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_001 + My.Resources.AP_ProcessStop)
                    Return -1
                End If
                '(4)_104_AddBookRecElement()　books.txtの１行目をBookエレメントとして追加する
                retValue = AddBookRecElements()
                If retValue <> 0 Then
                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_002 + My.Resources.AP_ProcessStop)
                    Return -1
                End If
                '(5)_105_bookinfoDBテーブルの追加
                If Me.wBookPublisher = False Then
                    If Not Me.HotLinkConfig.MultiPublisher Then
                        retValue = AddBookInfoTable()
                        If retValue <> 0 Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + BITable + My.Resources.AP_ProcessStop)
                            Return -1
                        End If
                    End If
                End If
                '(6)_106_searchitems用InfoXMLファイルの作成(AddSearchItemElements())
                If Me.CheckSearchInfo Then
                    SI = New SearchItems
                    SI.DefnitionXml = Me.DefXml
                    SI.SearchItemListFileName = Me.SIListFI
                    SI.IndexXml = Me.IndexDoc
                    SI.HotLinkConfig = Me.HotLinkConfig
                    SI.LoadSearchItemFile()
                    If SI.AddSearchItemElements() = False Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_005)
                    End If
                End If
                '(7)_106_searchitems用InfoXMLファイルの作成(AddAccessCategotyElements())
                If Me.CheckAccessInfo Then
                    ACs = New AccessCategorys()
                    ACs.DefnitionXml = Me.DefXml
                    ACs.AccessCategoryFileName = Me.ALListFI
                    ACs.IndexXml = Me.IndexDoc
                    ACs.HotLinkConfig = Me.HotLinkConfig
                    ACs.LoadAccessCategoryFile()
                    If ACs.AddAccessCategotyElements() = False Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_005)
                    End If
                End If

                '(8)_107_ page_indexXMLのPageGrpエレメントの追加
                If Me.HotLinkConfig.MultiPublisher Then
                    If wFolderBook Then
                        '-----Folder Book ----
                        If wPageList Is Nothing Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_006)
                        Else
                            retValue = Me.CreatePageElementBook()
                        End If
                    Else
                        retValue = Me.CreatePageElementsToIndexDoc_Multi()
                    End If
                Else
                    retValue = Me.CreatePageElementsToIndexDoc()
                End If
                ' Any non-zero result from the chosen builder ends the run before saving, so no
                ' partial index.xml is written.
                If retValue <> 0 Then
                    Return -1
                End If
            Else
                Return -1
            End If
            '(9)_108_page_indexXMLファイルの出力　SaveIndexBbok()
            retValue = Me.SaveIndexBook()
        Catch ex As Exception
            ' Any exception in the steps above becomes -1 without a message of its own. Messages
            ' added before the failure stay in ErrMsgs.
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Function Name:CheckIndex()
    '''   Overview:This function loads the index file and creates the index.xml
    '''                 with the multi publisher page elements.
    ''' </summary>
    ''' <returns>0:  normally end
    '''          -1: error end</returns>
    ''' <remarks></remarks>
    Public Function CheckIndex() As Integer
        ' Runs the same first steps as CreateIndexXml, but inserts no BOOKINFO row and adds no
        ' search or access elements. It always uses the attribute-only builder, so page building
        ' makes no database lookups.
        Dim LoadIndexFileReturn As Integer
        Dim SI As SearchItems
        Dim ACs As AccessCategorys
        Dim retValue As Integer
        Try
            '(1)_101_bridelia.iniファイル(1.0.2で追加)　2006/07/07 将来実現に向けて
            retValue = Me.LoadBrideliaINIFile()
            If retValue <> 0 Then
                Return -1
            End If
            '(2)_102_LoadIndexFile()
            LoadIndexFileReturn = LoadIndexFile()
            If LoadIndexFileReturn = 0 Then
                '(3)_103_ make XMLルートエレメント
                retValue = Me.CreateIndexXmlRoot()
                If retValue <> 0 Then
                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_001 + My.Resources.AP_ProcessStop)
                    Return -1
                End If
                '(4)_104_AddBookRecElement()　books.txtの１行目をBookエレメントとして追加する
                retValue = AddBookRecElements()
                If retValue <> 0 Then
                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_002 + My.Resources.AP_ProcessStop)
                    Return -1
                End If
                ' The tree is built only from index-file values, regardless of the MultiPublisher
                ' and FolderBook settings.
                retValue = Me.CreatePageElementsToIndexDoc_Multi()
                If retValue <> 0 Then
                    Return -1
                End If
            Else
                Return -1
            End If
            '(9)_108_page_indexXMLファイルの出力　SaveIndexBbok()
            retValue = Me.SaveIndexBook()
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Function Name:LoadIndexFile()
    '''   Overview: This is the part of CreateIndexXml() and load the index.txt as the import file.
    ''' </summary>
    ''' <returns>0:  Normally end, Introduce BookID from the 1st line of the import file.
    '''          -1: The index.txt file does not exist, has no page records or no BookID.</returns>
    ''' <remarks>   Note1: This function is the part of CreateIndexXml() and loads the index.txt as the 
    '''   import file.
    '''   Note2:  The 1st record is for BOOK. The next record is "PAGE INDEX".
    '''   </remarks>
    '''
    Public Function LoadIndexFile() As Integer

        ' When at least one line is kept, IndexRecs is resized to exactly the kept lines, so a
        ' longer array left from an earlier run is cut down.
        Dim indexStreamReader As StreamReader
        Dim tmpStr As String
        Dim wCount As Integer
        Try
            '----------------------------------------Start index.txt File-----
            If IndexFI.Exists Then
                wCount = 0
                ' Without SetEncodeUTF8, the file is read with Encoding.Default, the system ANSI
                ' code page on .NET Framework. This StreamReader constructor also honours a byte
                ' order mark at the start of the file.
                If HotLinkConfig.SetEncodeUTF8 Then
                    indexStreamReader = New StreamReader(IndexFI.FullName, System.Text.Encoding.UTF8)
                Else
                    indexStreamReader = New StreamReader(IndexFI.FullName, System.Text.Encoding.Default)
                End If

                Do
                    'Read
                    tmpStr = indexStreamReader.ReadLine
                    ' Reading stops at end of file, where ReadLine returns Nothing, or at the
                    ' first empty or whitespace-only line. Records after such a line are never
                    ' read.
                    If tmpStr = Nothing OrElse tmpStr.Trim.Length = 0 Then
                        Exit Do
                    End If
                    ' Lines are stored as read, with surrounding spaces and tabs kept, because
                    ' field positions are counted by tabs later.
                    ReDim Preserve IndexRecs(wCount)
                    IndexRecs(wCount) = tmpStr
                    wCount = wCount + 1
                Loop
                '--------Close index.txt File-----------------------------------
                indexStreamReader.Close()
                ' At least two records are needed. Zero lines means no data, one line means a book
                ' record with no page records, and two or more go on to the book ID check. A file
                ' whose second line is blank therefore fails as having no page records.
                Select Case wCount
                    Case 0
                        'Error Processing -----
                        'No Data.....
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NoRecordInIndex + My.Resources.AP_PleaseCheck)
                        Return -1
                    Case 1
                        'Error Processing -----
                        'No page Data after header.....
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NoPageDefRecordInIndex + My.Resources.AP_PleaseCheck)
                        Return -1
                    Case Is > 1
                        'Success End processing -----
                        If SetBookID() <> 0 Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NoBookIDInIndex + My.Resources.AP_ProcessStop)
                            Return -1
                        End If
                        Return 0
                End Select
            Else
                Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NothingIndexFile + My.Resources.AP_PleaseCheck)
                Return -1
            End If
            '----------------------------------------End index.txt File-----
        Catch e As Exception
            ' Returns the VB error number rather than -1, so the caller sees a non-zero code whose
            ' sign is not fixed.
            Return Err.Number
        End Try

    End Function

    ''' <summary>
    ''' Finds the position of BookTag in DefXml.BookDefItems and takes the tab-separated field at
    ''' that position from the book record. For example, with BookDefItems {"BOOK_NAME", "BOOK"} and
    ''' a record "Manual&lt;tab&gt;B001", BookID becomes B001. Returns -1 if the book record is
    ''' blank, BookTag is not listed, the field is blank, or the record has too few fields (which
    ''' throws and lands in the Catch).
    ''' </summary>
    Private Function SetBookID() As Integer
        Dim wLineA() As String
        Dim iCou As Integer
        Try
            If IndexRecs(0).Trim.Length > 0 Then
                wLineA = Split(IndexRecs(0), vbTab)
                ' Cleared first so that, when BookTag is not found, the check below fails instead
                ' of reusing the previous book's ID.
                BookID = ""
                For iCou = 0 To DefXml.BookDefItems.Length - 1
                    If DefXml.BookDefItems(iCou) = BookTag Then
                        BookID = wLineA(iCou)
                        Exit For
                    End If
                Next
                ' A whitespace-only value counts as missing, but a valid value is kept untrimmed.
                If BookID.Trim.Length > 0 Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Replaces IndexDoc with a document holding only an empty PAGE_INDEX root, discarding anything
    ''' built by an earlier run.
    ''' </summary>
    Private Function CreateIndexXmlRoot() As Integer
        Try
            IndexDoc = New XmlDocument
            Dim rootNode As System.Xml.XmlNode = IndexDoc.CreateElement(PageIndexTag)
            IndexDoc.AppendChild(rootNode)
            Return 0
        Catch
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Builds the BOOK element with its children in this order: DEFAULT_CR_MODE from the ini; one
    ''' element per BookDefItems entry except BOOK and the two serial columns; FR_SERIAL and
    ''' TO_SERIAL if FR_SERIAL is defined; ID_CATEGORY if configured; and UPDATE. The finished
    ''' element is appended to the root.
    ''' </summary>
    Private Function AddBookRecElements() As Integer        '(4)_104
        Dim wText As XmlText
        Dim drowEl As XmlElement
        Dim tmpEl As XmlElement
        Dim iCou As Integer
        Dim wStringA() As String
        Dim wFrom As String = ""
        Dim wTo As String = ""
        Dim wString As String = ""
        ' Set when FR_SERIAL appears in the definition. A definition with only TO_SERIAL produces
        ' neither serial element.
        Dim fromSerialSW = False
        Try
            If IndexRecs(0).Trim.Length > 0 Then
                '--------------- BOOK element making -------
                tmpEl = IndexDoc.CreateElement(BookTag)
                tmpEl.SetAttribute(IDAtr, BookID)
                drowEl = IndexDoc.CreateElement(DefaultCrModeTag)
                wText = IndexDoc.CreateTextNode(HotLinkConfig.DefaultCRMode)
                drowEl.AppendChild(wText)
                tmpEl.AppendChild(drowEl)
                '--------------- Add BOOKDEFITEM to bookelement element
                wStringA = Split(IndexRecs(0), vbTab)
                'Modified 2007/07/06 to acess ilust_size when all is null.
                If wStringA.Length < DefXml.BookDefItems.Length Then
                    ReDim Preserve wStringA(DefXml.BookDefItems.Length - 1)
                End If
                For iCou = 0 To DefXml.BookDefItems.Length - 1
                    If DefXml.BookDefItems(iCou) <> BookTag Then
                        ' Serial values are trimmed, and a missing or blank field becomes an empty
                        ' string.
                        If DefXml.BookDefItems(iCou) = FromSerialTag Then
                            fromSerialSW = True
                            If wStringA(iCou) Is Nothing Then
                                wString = ""
                            Else
                                wString = wStringA(iCou).Trim
                            End If
                            If wString.Length > 0 Then
                                wFrom = wString
                            Else
                                wFrom = ""
                            End If
                        ElseIf DefXml.BookDefItems(iCou) = ToSerialTag Then
                            If wStringA(iCou) Is Nothing Then
                                wString = ""
                            Else
                                wString = wStringA(iCou).Trim
                            End If
                            If wString.Length > 0 Then
                                wTo = wString
                            Else
                                wTo = ""
                            End If
                        Else
                            ' The element name is taken from the definition as written, so it must
                            ' be a valid XML name; otherwise CreateElement throws and the method
                            ' returns -1.
                            drowEl = IndexDoc.CreateElement(DefXml.BookDefItems(iCou))
                            ' Ordinary book values are written untrimmed, unlike the serial
                            ' values.
                            wText = IndexDoc.CreateTextNode(wStringA(iCou))
                            drowEl.AppendChild(wText)
                            tmpEl.AppendChild(drowEl)
                        End If
                    End If
                Next '---------------- End Add BOOKDEFITEM to bookelement element
                ' The two serials are left-padded to a common length so they compare as text the
                ' way equal-length numbers do. With From "123" and To "45", To gets spaces
                ' prepended and is cut to three characters, giving " 45", and modCreateIndex_004
                ' is logged. With From "5" and To "120", From becomes "  5" and no message is
                ' logged.
                If fromSerialSW Then
                    If wFrom.Length > wTo.Length Then
                        If wTo.Length > 0 Then
                            For iCou = 0 To wFrom.Length
                                wTo = " " + wTo
                            Next
                            wTo = Right(wTo, wFrom.Length)
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_004)
                        Else
                            ' With an empty To, Chr(&H7F) is prepended one more time than From's
                            ' length and is not cut back. From "123" therefore gives a To of four
                            ' such characters.
                            For iCou = 0 To wFrom.Length
                                wTo = Chr(&H7F) + wTo
                            Next
                        End If

                    ElseIf wFrom.Length < wTo.Length Then
                        For iCou = 0 To wTo.Length
                            wFrom = " " + wFrom
                        Next
                        wFrom = Right(wFrom, wTo.Length)
                    Else
                        ' Equal lengths are compared as strings. From "200" with To "150" logs
                        ' modCreateIndex_004, but both values are still written.
                        If wFrom > wTo Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateIndex_004)
                        End If
                    End If
                    drowEl = IndexDoc.CreateElement(FromSerialTag)
                    wText = IndexDoc.CreateTextNode(wFrom)
                    drowEl.AppendChild(wText)
                    tmpEl.AppendChild(drowEl)
                    drowEl = IndexDoc.CreateElement(ToSerialTag)
                    wText = IndexDoc.CreateTextNode(wTo)
                    drowEl.AppendChild(wText)
                    tmpEl.AppendChild(drowEl)
                End If
                ' The ID_CATEGORY text comes from the ini, trimmed, not from the index file.
                If HLConfig.SetIDCATEGORY Then
                    drowEl = IndexDoc.CreateElement(ID_CategoryTag)
                    wText = IndexDoc.CreateTextNode(HLConfig.IDCATEGORYtext.Trim)
                    drowEl.AppendChild(wText)
                    tmpEl.AppendChild(drowEl)
                End If
                drowEl = IndexDoc.CreateElement(UpdateTag)
                ' The Date is turned into text by VB's implicit conversion, which follows the
                ' current culture.
                wText = IndexDoc.CreateTextNode(RegDateTime)
                drowEl.AppendChild(wText)
                tmpEl.AppendChild(drowEl)
                IndexDoc.DocumentElement.AppendChild(tmpEl)
                Return 0
            Else
                ' An empty book record returns -1, which CreateIndexXml reports as
                ' modCreateIndex_002.
                Return -1
            End If
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Each non-blank OptionDefItems entry is split at the colon. "SIZE:RANGE" adds a range element
    ''' with text SIZE under range_LST, "COLOR:OPTION" adds a pulldown under pulldown_LST, and other
    ''' kinds are ignored. Each list element is attached to wBookEl only when it received at least
    ''' one child.
    ''' </summary>
    Private Sub AddOptionDefinitionToBookElement(ByVal wBookEl As XmlElement)
        Dim wPullDownEl As XmlElement = IndexDoc.CreateElement(pulldownListTag)
        Dim wRangeEl As XmlElement = IndexDoc.CreateElement(rangeListTag)
        Dim drowEl As XmlElement
        Dim tmpEL As XmlElement
        Dim wText As XmlText
        Dim iCou As Integer
        Dim wStr() As String
        For iCou = 0 To DefXml.OptionDefItems.Length - 1
            If DefXml.OptionDefItems(iCou).Trim.Length > 0 Then
                wStr = Split(DefXml.OptionDefItems(iCou).Trim, ":")
                ' The kind must match exactly, in upper case and with no inner spaces. An entry
                ' with no colon makes wStr(1) throw, and since there is no Try here, the exception
                ' reaches the caller.
                Select Case wStr(1)
                    Case "RANGE"
                        drowEl = IndexDoc.CreateElement(rangeTag)
                        wText = IndexDoc.CreateTextNode(wStr(0))
                        drowEl.AppendChild(wText)
                        wRangeEl.AppendChild(drowEl)
                    Case "OPTION"
                        drowEl = IndexDoc.CreateElement(pulldownTag)
                        wText = IndexDoc.CreateTextNode(wStr(0))
                        drowEl.AppendChild(wText)
                        wPullDownEl.AppendChild(drowEl)
                End Select

            End If
        Next
        If wPullDownEl.ChildNodes.Count > 0 Then
            tmpEL = wBookEl.AppendChild(wPullDownEl)
        End If
        If wRangeEl.ChildNodes.Count > 0 Then
            tmpEL = wBookEl.AppendChild(wRangeEl)
        End If

    End Sub

    ''' <summary>
    ''' Variant of the database-backed tree builder. It looks only at the last level entry of each
    ''' record (the UBound of the array from GetIndexRecAray) instead of walking every level.
    ''' </summary>
    Private Function CreatePageElementsToIndexDoc_NEW() As Integer
        '--------- From CreateFolderBook---------------
        Dim wStringA() As String
        Dim wOrgnALine() As String
        Dim iCou As Integer
        Dim aCou As Integer
        Dim preCount As Integer = 0
        Dim preString() As String
        ReDim preString(preCount)
        preString(preCount) = ""
        Dim Chap As Boolean
        Dim S As Integer
        Try
            For iCou = 1 To IndexRecs.Length - 1
                If IndexRecs(iCou).Length > 0 Then
                    wStringA = GetIndexRecAray(IndexRecs(iCou))
                    aCou = UBound(wStringA)

                    If wStringA Is Nothing Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    ' For the first record, the last entry becomes level 0 and is added under the
                    ' root. It is a CHAP when the record has more than one entry and a PAGE_GRP
                    ' otherwise.
                    If iCou = 1 Then
                        If wStringA(0).Trim.Length = 0 Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                            Return -1
                        Else
                            '--------------------------------------------------Chapeter 修正中
                            If wStringA(aCou).Trim.Length > 0 Then
                                Dim wTextBridelia As New TextBridelia()
                                wTextBridelia.Strings = wStringA(aCou).Trim
                                If wTextBridelia.CheckBrideliaCode Then
                                    wTextBridelia = Nothing
                                Else
                                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                    Return -1
                                End If

                                ReDim Preserve preString(preCount)
                                preString(preCount) = wStringA(aCou)
                                If preCount < wStringA.Length - 1 Then
                                    Chap = True
                                Else
                                    Chap = False
                                End If
                                If preCount = 0 Then
                                    S = AddPageElementToIndexDocumentElement(preString(preCount), Chap)
                                    If S <> 0 Then
                                        Return -1
                                    End If
                                Else
                                    S = AddPageElement(preString(preCount - 1), preString(preCount), Chap)
                                    If S <> 0 Then
                                        Return -1
                                    End If
                                End If
                                preCount = preCount + 1
                            Else
                                Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedPageIDExistInIndex + My.Resources.AP_ProcessStop + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                Return -1
                            End If

                        End If
                        '--------------------------------------------------Chapeter 修正中
                    Else
                        '------------ Start added 2007/06/28 -------
                        If preString.Length < wStringA.Length Then
                            ReDim Preserve preString(wStringA.Length - 1)
                        End If
                        '------------ End added 2007/06/28 -------
                        If wStringA(aCou).Trim.Length > 0 Then
                            Dim wTextBridelia As New TextBridelia()
                            wTextBridelia.Strings = wStringA(aCou).Trim
                            If wTextBridelia.CheckBrideliaCode Then
                                wTextBridelia = Nothing
                            Else
                                Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                Return -1
                            End If
                            ' For later records, a node is added only when the last entry differs
                            ' from the value remembered at the same level. It is placed under the
                            ' CHAP named by the remembered entry one level up.
                            If preString(aCou) <> wStringA(aCou) Then
                                preCount = aCou
                                preString(preCount) = wStringA(aCou)
                                If preCount < wStringA.Length - 1 Then
                                    Chap = True
                                Else
                                    Chap = False
                                End If
                                If preCount = 0 Then
                                    S = AddPageElementToIndexDocumentElement(preString(preCount), Chap)
                                    If S <> 0 Then
                                        Return -1
                                    End If
                                Else
                                    S = AddPageElement(preString(preCount - 1), preString(preCount), Chap)
                                    If S <> 0 Then
                                        Return -1
                                    End If
                                End If
                                preCount = preCount + 1
                            End If
                        End If
                    End If
                Else
                    If iCou = 1 Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    Exit For
                End If
            Next '---------------------SUb For WStringA
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds a flat tree from wPageList with no database lookup. Each item gives one PAGE_GRP with
    ''' ID PageID and JA_TITLE and EN_TITLE children. That group holds one PAGE whose ID is PageID
    ''' with _1 appended (P10 gives P10_1) and carries the same two titles. The element names are
    ''' fixed here rather than taken from PageDefitems.
    ''' </summary>
    Private Function CreatePageElementBook() As Integer
        Dim retValue As Integer
        Dim iCou As Integer
        Dim pageGrpElement, pageElement As XmlNode
        Dim tmpElement As XmlElement
        Dim tmpAttr As XmlAttribute
        Dim tmpText As XmlText
        Try
            retValue = -1
            If Me.wPageList Is Nothing Then
                retValue = -1
            Else
                For iCou = 0 To Me.wPageList.wPageList.length - 1
                    pageGrpElement = Me.IndexDoc.CreateElement(PageGrpTag)
                    tmpAttr = Me.IndexDoc.CreateAttribute(IDAtr)
                    tmpAttr.Value = Me.wPageList.wPageList.PageItems(iCou).PageID
                    pageGrpElement.Attributes.SetNamedItem(tmpAttr)
                    tmpAttr = Nothing
                    tmpElement = Me.IndexDoc.CreateElement("JA_TITLE")
                    tmpText = Me.IndexDoc.CreateTextNode(Me.wPageList.wPageList.PageItems(iCou).JA_TITLE)
                    tmpElement.AppendChild(tmpText)
                    pageGrpElement.AppendChild(tmpElement)
                    tmpElement = Nothing
                    tmpElement = Me.IndexDoc.CreateElement("EN_TITLE")
                    tmpText = Me.IndexDoc.CreateTextNode(Me.wPageList.wPageList.PageItems(iCou).EN_TITLE)
                    tmpElement.AppendChild(tmpText)
                    pageGrpElement.AppendChild(tmpElement)
                    tmpElement = Nothing

                    pageElement = Me.IndexDoc.CreateElement(PageTag)
                    tmpAttr = Me.IndexDoc.CreateAttribute(IDAtr)
                    tmpAttr.Value = Me.wPageList.wPageList.PageItems(iCou).PageID + "_1"
                    pageElement.Attributes.SetNamedItem(tmpAttr)
                    tmpAttr = Nothing
                    tmpElement = Me.IndexDoc.CreateElement("JA_TITLE")
                    tmpText = Me.IndexDoc.CreateTextNode(Me.wPageList.wPageList.PageItems(iCou).JA_TITLE)
                    tmpElement.AppendChild(tmpText)
                    pageElement.AppendChild(tmpElement)
                    tmpElement = Nothing
                    tmpElement = Me.IndexDoc.CreateElement("EN_TITLE")
                    tmpText = Me.IndexDoc.CreateTextNode(Me.wPageList.wPageList.PageItems(iCou).EN_TITLE)
                    tmpElement.AppendChild(tmpText)
                    pageElement.AppendChild(tmpElement)
                    tmpElement = Nothing
                    pageGrpElement.AppendChild(pageElement)
                    pageElement = Nothing
                    ' Each group is appended to the root in list order, after the BOOK element.
                    Me.IndexDoc.DocumentElement.AppendChild(pageGrpElement)
                    pageGrpElement = Nothing
                Next
                retValue = 0
            End If
        Catch ex As Exception
            ' Any exception returns -1, and groups appended before it stay in IndexDoc.
            retValue = -1
        End Try
        Return retValue
    End Function

    ''' <summary>
    ''' Turns page records into a CHAP and PAGE_GRP tree using only values in the index file.
    ''' GetIndexRecAray splits each record into level entries, where an empty entry means the same
    ''' node as the record above at that level. preString remembers the last entry seen at each
    ''' level. An entry that differs becomes a new node, placed under the root at level 0 and
    ''' otherwise under the CHAP named one level up.
    ''' </summary>
    Private Function CreatePageElementsToIndexDoc_Multi() As Integer
        Dim wStringA() As String    'values of index.txt record by tab
        Dim wOrgnALine() As String  'Orginal line
        Dim iCou As Integer         'Index.txt rec counter
        Dim aCou As Integer         'wStringA rec counter
        Dim preCount As Integer = 0     'holds values of current Page Index and PageGrps 
        'so can check for changes in rec with upper level
        Dim preString() As String       'holds values of current Page Index and PageGrps 
        'so can check for changes in rec with upper level
        ReDim preString(preCount)
        preString(preCount) = ""    'pre
        Dim Chap As Boolean         'true if Level higher than first Level
        Dim S As Integer

        Try
            ' With no page attributes, the records "C1<tab>G1", "<tab>G2" and "C2<tab>G3" give
            ' CHAP C1 holding PAGE_GRP G1 and G2, then CHAP C2 holding G3. The second record's
            ' empty first entry keeps C1 current, so only G2 is new.
            For iCou = 1 To IndexRecs.Length - 1  'overall index.txt recs loop counter
                If IndexRecs(iCou).Length > 0 Then
                    wStringA = GetIndexRecAray(IndexRecs(iCou))  'get current index.txt rec
                    '-Array must not be null-- must at least have vbnullstring as element 0
                    If wStringA Is Nothing Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    If iCou = 1 Then  'redundant as first loop in iCou is 1
                        If wStringA(0).Trim.Length = 0 Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                            Return -1
                        Else
                            '------------------- This is First page elements ---- 
                            For aCou = 0 To wStringA.Length - 1
                                If wStringA(aCou).Trim.Length > 0 Then
                                    ' Only the ID part before the first tab is checked by
                                    ' TextBridelia.CheckBrideliaCode; the attribute values after
                                    ' it are not checked.
                                    wOrgnALine = wStringA(aCou).Split(vbTab)
                                    Dim wTextBridelia As New TextBridelia()
                                    wTextBridelia.Strings = wOrgnALine(0).Trim
                                    If wTextBridelia.CheckBrideliaCode Then
                                        wTextBridelia = Nothing
                                    Else
                                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                        Return -1
                                    End If
                                    '------------------- see CreateFolderBook
                                    ReDim Preserve preString(preCount) 'preCount incremented for each value of each rec
                                    preString(preCount) = wStringA(aCou) 'Page index or page Grp
                                    ' Every entry but the last of a record is a CHAP. A record
                                    ' with three entries gives CHAPs at levels 0 and 1 and a
                                    ' PAGE_GRP at level 2, while a single-entry record gives a
                                    ' PAGE_GRP directly under the root.
                                    If preCount < wStringA.Length - 1 Then
                                        Chap = True
                                    Else
                                        Chap = False
                                    End If
                                    If preCount = 0 Then  'if First Level should 
                                        S = AddPageElementToIndexDocumentElement_Multi(preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    Else  'if not first level
                                        ' The parent is found by the ID part of the entry one
                                        ' level up.
                                        S = AddPageElement_Multi(preString(preCount - 1), preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    End If
                                    preCount = preCount + 1
                                Else
                                    ' In the first record every level needs a value, since there
                                    ' is no record above to inherit from.
                                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedPageIDExistInIndex + My.Resources.AP_ProcessStop + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                    Return -1
                                End If

                            Next
                        End If
                    Else
                        '----if this rec in index.txt not in upper level recs then the preString 
                        '-----retains its' value ie there is no page entry

                        '------- wStringA elements 1..
                        For aCou = 0 To wStringA.Length - 1
                            '-------------- Start Modifying 2006/07/28
                            If preString.Length < wStringA.Length Then
                                ReDim Preserve preString(wStringA.Length - 1)
                            End If
                            ' End Modifying 2006/07/26
                            If wStringA(aCou).Trim.Length > 0 Then
                                wOrgnALine = wStringA(aCou).Split(vbTab)
                                Dim wTextBridelia As New TextBridelia()
                                wTextBridelia.Strings = wOrgnALine(0).Trim
                                If wTextBridelia.CheckBrideliaCode Then
                                    wTextBridelia = Nothing
                                Else
                                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                    Return -1
                                End If
                                '------------------- see CreateFolderBook
                                If preString(aCou) <> wStringA(aCou) Then  'preString(aCou)=Page index or page Grp
                                    preCount = aCou
                                    preString(preCount) = wStringA(aCou)
                                    If preCount < wStringA.Length - 1 Then
                                        Chap = True
                                    Else
                                        Chap = False
                                    End If
                                    If preCount = 0 Then
                                        S = AddPageElementToIndexDocumentElement_Multi(preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    Else
                                        S = AddPageElement_Multi(preString(preCount - 1), preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    End If
                                    preCount = preCount + 1
                                End If
                            End If

                        Next
                    End If
                Else
                    ' An empty record ends the loop, and if it is the first page record, the build
                    ' fails.
                    If iCou = 1 Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    Exit For
                End If
            Next '---------------------SUb For WStringA
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Builds the same level tree as CreatePageElementsToIndexDoc_Multi, but uses each entry whole
    ''' as a page ID and fills its node from PAGEINFO and ILLUSTINFO. A page missing from the
    ''' database makes those helpers return -2 unless NoUpdatePage is set, and any non-zero result
    ''' ends this method with -1. Finishing the loop reaches End Function, which returns VB's
    ''' default 0.
    ''' </summary>
    Private Function CreatePageElementsToIndexDoc() As Integer
        '--------- From CreateFolderBook---------------
        Dim wStringA() As String
        Dim wOrgnALine() As String
        Dim iCou As Integer
        Dim aCou As Integer
        Dim preCount As Integer = 0
        Dim preString() As String
        ReDim preString(preCount)
        preString(preCount) = ""
        Dim Chap As Boolean
        Dim S As Integer
        Try
            For iCou = 1 To IndexRecs.Length - 1
                If IndexRecs(iCou).Length > 0 Then
                    wStringA = GetIndexRecAray(IndexRecs(iCou))

                    If wStringA Is Nothing Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    If iCou = 1 Then
                        If wStringA(0).Trim.Length = 0 Then
                            Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                            Return -1
                        Else
                            For aCou = 0 To wStringA.Length - 1
                                If wStringA(aCou).Trim.Length > 0 Then
                                    Dim wTextBridelia As New TextBridelia()
                                    ' Here the whole entry is validated, not just a part before a
                                    ' tab.
                                    wTextBridelia.Strings = wStringA(aCou).Trim
                                    If wTextBridelia.CheckBrideliaCode Then
                                        wTextBridelia = Nothing
                                    Else
                                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                        Return -1
                                    End If

                                    ReDim Preserve preString(preCount)
                                    preString(preCount) = wStringA(aCou)
                                    ' As in the attribute-only builder, every entry but the last
                                    ' of a record becomes a CHAP.
                                    If preCount < wStringA.Length - 1 Then
                                        Chap = True
                                    Else
                                        Chap = False
                                    End If
                                    If preCount = 0 Then
                                        S = AddPageElementToIndexDocumentElement(preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    Else
                                        S = AddPageElement(preString(preCount - 1), preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    End If
                                    preCount = preCount + 1
                                Else
                                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedPageIDExistInIndex + My.Resources.AP_ProcessStop + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                    Return -1
                                End If

                            Next
                        End If
                    Else
                        For aCou = 0 To wStringA.Length - 1
                            '------------ Start added 2007/06/28 -------
                            If preString.Length < wStringA.Length Then
                                ReDim Preserve preString(wStringA.Length - 1)
                            End If
                            '------------ End added 2007/06/28 -------
                            If wStringA(aCou).Trim.Length > 0 Then
                                Dim wTextBridelia As New TextBridelia()
                                wTextBridelia.Strings = wStringA(aCou).Trim
                                If wTextBridelia.CheckBrideliaCode Then
                                    wTextBridelia = Nothing
                                Else
                                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_InvalidCharactorInPageIDInIndex + My.Resources.AP_RecordNo + My.Resources.AP_C + iCou.ToString)
                                    Return -1
                                End If
                                ' A differing entry is a new node. Equal entries are the same node
                                ' as in the record above and are not added again.
                                If preString(aCou) <> wStringA(aCou) Then
                                    preCount = aCou
                                    preString(preCount) = wStringA(aCou)
                                    If preCount < wStringA.Length - 1 Then
                                        Chap = True
                                    Else
                                        Chap = False
                                    End If
                                    If preCount = 0 Then
                                        S = AddPageElementToIndexDocumentElement(preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    Else
                                        S = AddPageElement(preString(preCount - 1), preString(preCount), Chap)
                                        If S <> 0 Then
                                            Return -1
                                        End If
                                    End If
                                    preCount = preCount + 1
                                End If
                            End If

                        Next
                    End If
                Else
                    If iCou = 1 Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotDefinedFirstPageInIndex + My.Resources.AP_ProcessStop)
                        Return -1
                    End If
                    Exit For
                End If
            Next '---------------------SUb For WStringA
        Catch
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' GetIndexRecAray(ByVal wStr As String) As String()
    ''' </summary>
    ''' <param name="wStr">[in]:wStr</param>
    ''' <value>value: change 2014/11/05
    ''' Generate array of page attributes(for multi or Folder book)
    ''' </value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetIndexRecAray(ByVal wStr As String) As String()
        ' Splits a page record on tabs and groups it into level entries: one page ID followed by
        ' PageAttrItemsCnt attribute fields, joined back with tabs. Empty IDs before the first ID
        ' become empty entries, so each entry's position is its level, and the first empty ID
        ' after a filled one ends the record. Returns Nothing for a blank record, a record with no
        ' ID, or when grouping fails.
        Dim iCou As Integer
        Dim dataRecArray() As String
        Dim aLine() As String = Nothing '2009/03/06
        Dim aPageAttributeCount As Integer
        Dim cCou As Integer
        Dim aRecString As String = ""
        Dim sAct As Boolean
        Dim aRecCnt As Integer      'page attributes counter
        Try
            ' With no PageAttrDefItems, the stride is 1 and each field is its own level.
            If DefXml.PageAttrDefItems Is Nothing Then
                aPageAttributeCount = 0
            Else
                aPageAttributeCount = DefXml.PageAttrItemsCnt
            End If
            aRecCnt = 0
            aLine = Nothing '2009/03/06
            If wStr.Trim.Length > 0 Then
                sAct = False
                ' VB's RTrim removes trailing spaces, not tabs, so trailing tabs and the empty
                ' fields they create are kept.
                dataRecArray = Split(RTrim(wStr), vbTab)  '-------- wStr  read less eol characters 
                ' With PageAttrItemsCnt 2, "<tab><tab><tab>G1<tab>a<tab>b" splits into six fields.
                ' The stride of 3 first reads field 0, which is empty and gives entry "", then
                ' field 3, which gives "G1<tab>a<tab>b". G1 therefore sits at level 1 with
                ' attributes a and b.
                For iCou = 0 To dataRecArray.Length - 1 Step aPageAttributeCount + 1 'iCou points to page attribute (0=ID)
                    '---------- start grouping page attributes into aRecstring : pageattribute counter =aRecCnt
                    If dataRecArray(iCou).Trim.Length > 0 Then
                        ' The ID is trimmed, but the attribute fields after it are kept as read.
                        aRecString = dataRecArray(iCou).Trim            '2009/03/20
                        If aPageAttributeCount > 0 Then
                            ' When the last group has fewer fields than the stride needs,
                            ' dataRecArray(cCou) goes out of range. The Catch then returns
                            ' Nothing, and callers report the record as undefined.
                            For cCou = iCou + 1 To iCou + aPageAttributeCount
                                aRecString = aRecString + vbTab + dataRecArray(cCou)
                            Next
                        End If
                        '-----New page values into array
                        ReDim Preserve aLine(aRecCnt)       'array of page values index
                        aLine(aRecCnt) = aRecString     'so aline array holds full length page attribute string
                        sAct = True '2009/03/06
                        aRecCnt = aRecCnt + 1
                    Else    'increment index for blank. 
                        ' With no attributes, "C1<tab><tab>G5" yields only "C1": the empty field
                        ' after C1 stops the scan, so G5 is never read.
                        If sAct Then    '2009/03/06
                            Exit For
                        End If
                        ReDim Preserve aLine(aRecCnt)
                        aLine(aRecCnt) = ""
                        aRecCnt = aRecCnt + 1
                    End If
                Next '---SUb For iCou
                '-----Added 20060410
                If sAct Then    '2009/03/06
                    Return aLine
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Form without attribute grouping: each tab field is a level. Empty fields before the first
    ''' value become empty entries, and the first empty field after a value ends the record.
    ''' </summary>
    Private Function GetIndexRecAray_old(ByVal wStr As String) As String()
        Dim aLine() As String = Nothing     '2009/03/06 added
        Try
            Dim iCou As Integer
            Dim dataRecArray() As String
            If wStr.Trim.Length > 0 Then
                Dim sAct As Boolean = False
                dataRecArray = Split(RTrim(wStr), vbTab)
                For iCou = 0 To dataRecArray.Length - 1
                    If dataRecArray(iCou).Trim.Length > 0 Then
                        'New page values
                        ReDim Preserve aLine(iCou)
                        aLine(iCou) = dataRecArray(iCou)
                        sAct = True
                    Else
                        If sAct Then
                            Exit For
                        End If
                        ReDim Preserve aLine(iCou)
                        aLine(iCou) = ""
                    End If
                Next '---SUb For iCou
                '-----Added 20060410
                If sAct Then
                    Return aLine
                Else
                    Return Nothing
                End If
            Else
                Return Nothing
            End If
        Catch
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds one child, using only index-file values, under the CHAP whose ID matches the parent
    ''' entry. When Chap is True the child is a CHAP. Otherwise it is a PAGE_GRP whose ID is the
    ''' first tab field of cValue and whose children are the non-empty attribute values, named by
    ''' PageAttrDefItems. Returns -1 silently when no matching CHAP exists, and -1 with
    ''' modCreateFolderBookIndex_003 on an exception.
    ''' </summary>
    Private Function AddPageElement_Multi(ByVal pValue As String, ByVal cValue As String, ByVal Chap As Boolean) As Integer
        Dim iCou As Integer
        Dim pageNode As XmlNode
        Dim query As String
        Dim tmpEl As XmlElement
        Dim wText As XmlText
        Dim jCou As Integer
        Dim aLine() As String
        Dim pLine() As String

        Try
            If DefXml.PageAttrItemsCnt > 0 Then
                ' When attributes are present, only the ID before the first tab names the parent.
                pLine = pValue.Split(vbTab)       'Excute xpath query by parent node
                query = "//CHAP[@ID='" + pLine(0).Trim + "']"
            Else
                query = "//CHAP[@ID='" + pValue.Trim + "']"
            End If
            Dim nav As XPathNavigator = Me.IndexDoc.CreateNavigator
            Dim iter As XPathNodeIterator = CType(nav.Evaluate(query), XPathNodeIterator)
            If iter.Count > 0 Then
                ' Moving the iterator once per match leaves Current on the last one. When several
                ' CHAP elements share an ID, the last in document order becomes the parent.
                For iCou = 1 To iter.Count
                    iter.MoveNext()
                Next
                pageNode = CType(iter.Current, IHasXmlNode).GetNode()
                If Chap Then
                    tmpEl = Me.IndexDoc.CreateElement(ChapTag)
                    Dim tmpattr As XmlNode = Me.IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                    tmpattr.Value = cValue
                    tmpEl.Attributes.SetNamedItem(tmpattr)
                    pageNode.AppendChild(tmpEl)
                Else
                    '------- add pagegrp
                    tmpEl = Me.IndexDoc.CreateElement(PageGrpTag)
                    Dim tempGrpAttr As XmlNode = Me.IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                    If DefXml.PageAttrItemsCnt > 0 Then
                        ' cValue holds the ID at index 0 and the attribute values from index 1, as
                        ' GetIndexRecAray joined them.
                        aLine = cValue.Split(vbTab)
                        If aLine.Length < DefXml.PageAttrItemsCnt Then
                            ReDim Preserve aLine(DefXml.PageAttrItemsCnt - 1)
                        End If
                        For jCou = 0 To DefXml.PageAttrItemsCnt - 1
                            'Default: pulldown_LST, range_LST
                            If aLine(jCou + 1) <> "" Then
                                Dim tmpChilEL As XmlElement = Me.IndexDoc.CreateElement(DefXml.PageAttrDefItems(jCou))
                                wText = Me.IndexDoc.CreateTextNode(aLine(jCou + 1))
                                tmpChilEL.AppendChild(wText)
                                tmpEl.AppendChild(tmpChilEL)
                                tmpChilEL = Nothing
                            End If
                        Next
                        tempGrpAttr.Value = aLine(0)
                        tmpEl.Attributes.SetNamedItem(tempGrpAttr)
                    Else
                        tempGrpAttr.Value = cValue
                        tmpEl.Attributes.SetNamedItem(tempGrpAttr)
                    End If
                    pageNode.AppendChild(tmpEl)
                    '---------
                End If
            Else
                Return -1
            End If
            Return 0
        Catch
            ' The message names the child entry that failed; nodes added before the failure stay
            ' in IndexDoc.
            ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateFolderBookIndex_003 + My.Resources.AP_ProcessStop + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Adds one database-backed child under the CHAP whose ID is pValue, with content decided by
    ''' the latest PAGEINFO row for cValue. If there is no row, the method returns -2 with a message
    ''' unless NoUpdatePage is set. In that case a placeholder titled with cValue and (Under
    ''' Construction) is added instead and an info message is logged. Returns -1 when no parent CHAP
    ''' is found or on an exception.
    ''' </summary>
    Private Function AddPageElement(ByVal pValue As String, ByVal cValue As String, ByVal Chap As Boolean) As Integer
        'New in newApLobby--2013/04/05
        Dim query As String = "//CHAP[@ID='" + pValue.Trim + "']"
        Dim pageVGrpEL, pageEl As XmlNode
        Dim tmpText As XmlText
        Dim drow As DataRow
        Dim dList As DataTable
        Dim iCou As Integer
        Dim wStr As String
        Dim tmpEl As XmlElement
        Dim wAline() As String
        Try
            Dim nav As XPathNavigator = IndexDoc.CreateNavigator
            Dim iter As XPathNodeIterator = CType(nav.Evaluate(query), XPathNodeIterator)
            If iter.Count > 0 Then
                ' Current ends on the last matching CHAP, so duplicate IDs resolve to the latest
                ' one in document order.
                For iCou = 1 To iter.Count
                    iter.MoveNext()
                Next
                pageVGrpEL = CType(iter.Current, IHasXmlNode).GetNode()

                drow = GetPageRecFromDB(cValue)
                If drow Is Nothing Then
                    If HotLinkConfig.NoUpdatePage = False Then
                        Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_ProcessStop + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                        Return -2
                    End If
                End If

                If Chap Then
                    tmpEl = IndexDoc.CreateElement(ChapTag)
                    Dim tmpattr As XmlNode = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                    tmpattr.Value = cValue
                    tmpEl.Attributes.SetNamedItem(tmpattr)
                    If drow Is Nothing Then
                        tmpEl = AddChapElementNoUpdatePage(tmpEl, cValue)
                        pageVGrpEL.AppendChild(tmpEl)
                        Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                    Else
                        '---PageIDaupdate
                        dList = GetIllustRecsFromDB(cValue, drow.ItemArray(2))
                        If dList Is Nothing Then
                            ' With no illustrations, the ID_PAGE attribute is added only when
                            ' AddIDPage is set.
                            If HotLinkConfig.AddIDPage Then
                                tmpattr = IndexDoc.CreateNode(XmlNodeType.Attribute, IDPageAtr, Nothing)
                                tmpattr.Value = cValue + "_1"
                                tmpEl.Attributes.SetNamedItem(tmpattr)
                            End If

                            ' The helper appends into tmpEl in place, so tmpEl itself, not the
                            ' return value, is attached to the parent.
                            pageEl = AddChapElement(tmpEl, cValue, drow, dList)
                            pageVGrpEL.AppendChild(tmpEl)
                        Else
                            ' With more than one illustration, AddChapElementToIndexDocmentElement
                            ' adds one PAGE per illustration row.
                            If dList.Rows.Count > 1 Then
                                tmpEl.SetAttribute(IDAtr, cValue)
                                pageEl = AddChapElementToIndexDocmentElement(tmpEl, drow, cValue, dList)
                                pageVGrpEL.AppendChild(tmpEl)
                            Else
                                ' With exactly one illustration, ID_PAGE is always added, holding
                                ' the single PAGE ID made of cValue and _1.
                                tmpattr = IndexDoc.CreateNode(XmlNodeType.Attribute, IDPageAtr, Nothing)
                                tmpattr.Value = cValue + "_1"
                                tmpEl.Attributes.SetNamedItem(tmpattr)
                                pageEl = AddChapElement(tmpEl, cValue, drow, dList)
                                pageVGrpEL.AppendChild(tmpEl)
                            End If
                        End If
                    End If
                Else
                    '------- add pagegrp
                    tmpEl = IndexDoc.CreateElement(PageGrpTag)
                    Dim tempatr As XmlNode = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                    tempatr.Value = cValue
                    tmpEl.Attributes.SetNamedItem(tempatr)
                    If drow Is Nothing Then
                        pageEl = AddPageGrpElementNoUpdatePage(tmpEl, cValue)
                        pageVGrpEL.AppendChild(pageEl)
                        Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                    Else
                        ' When dList is Nothing, AddPageGrpElement still adds one PAGE from the
                        ' PAGEINFO values.
                        dList = GetIllustRecsFromDB(cValue, drow.ItemArray(2))
                        pageEl = AddPageGrpElement(tmpEl, cValue, drow, dList)
                        pageVGrpEL.AppendChild(pageEl)
                    End If
                    '---------
                End If
                Return 0
            Else
                Return -1
            End If
        Catch
            ' The message names the child entry that failed; nodes added before the failure stay
            ' in IndexDoc.
            ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.modCreateFolderBookIndex_003 + My.Resources.AP_ProcessStop + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' AddPageElementToIndexDocumentElement_Multi(cValue,chap)
    ''' </summary>
    ''' <param name="cValue"></param>
    ''' <param name="Chap">Chap True or page grp false</param>
    ''' <returns>0 success</returns>
    ''' <remarks>20150715</remarks>
    Private Function AddPageElementToIndexDocumentElement_Multi(ByVal cValue As String, ByVal Chap As Boolean) As Integer
        ' Adds a level-0 node under the root from index-file values only. It is either a CHAP
        ' whose ID is the first tab field of cValue, or a PAGE_GRP with an ID and non-empty
        ' attribute children, as in AddPageElement_Multi. Any exception returns -1 without a
        ' message.
        Dim tmpEl As XmlElement
        Dim drowEl As XmlElement
        Dim tmpText As XmlText
        Dim iCou As Integer
        Dim wStr() As String
        Dim wPageAttributeVal As String()    'retrieve attribute from page attribute string(cValue)
        Try
            If Chap Then
                If DefXml.PageAttrItemsCnt > 0 Then
                    wStr = cValue.Split(vbTab)
                    tmpEl = IndexDoc.CreateElement(ChapTag)
                    tmpEl.SetAttribute(IDAtr, wStr(0))
                    IndexDoc.DocumentElement.AppendChild(tmpEl)
                Else
                    tmpEl = IndexDoc.CreateElement(ChapTag)
                    tmpEl.SetAttribute(IDAtr, cValue)
                    IndexDoc.DocumentElement.AppendChild(tmpEl)
                End If
            Else
                tmpEl = IndexDoc.CreateElement(PageGrpTag)
                If DefXml.PageAttrItemsCnt > 0 Then
                    wPageAttributeVal = cValue.Split(vbTab)
                    If wPageAttributeVal.Length < DefXml.PageAttrItemsCnt Then
                        ReDim Preserve wPageAttributeVal(DefXml.PageAttrItemsCnt - 1)
                    End If
                    For iCou = 0 To DefXml.PageAttrItemsCnt - 1
                        If wPageAttributeVal(iCou + 1) <> "" Then
                            drowEl = IndexDoc.CreateElement(DefXml.PageAttrDefItems(iCou))
                            tmpText = IndexDoc.CreateTextNode(wPageAttributeVal(iCou + 1))
                            drowEl.AppendChild(tmpText)
                            tmpEl.AppendChild(drowEl)
                            drowEl = Nothing
                        End If
                    Next
                    ' The ID attribute is set after the children; attributes are not child nodes,
                    ' so this order does not change the output.
                    tmpEl.SetAttribute(IDAtr, wPageAttributeVal(0)) 'add ID=valuein [0] of record to grp
                Else
                    tmpEl.SetAttribute(IDAtr, cValue)   'add ID=   value
                End If
                IndexDoc.DocumentElement.AppendChild(tmpEl)
            End If
            Return 0
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Top-level counterpart of AddPageElement: the node is appended to the root, and every CHAP
    ''' case is filled by AddChapElementToIndexDocmentElement. A missing PAGEINFO row returns -2
    ''' unless NoUpdatePage is set, in which case a placeholder node and an info message are
    ''' produced. Any exception returns -1.
    ''' </summary>
    Private Function AddPageElementToIndexDocumentElement(ByVal cValue As String, ByVal Chap As Boolean) As Integer
        Dim tmpEl As XmlElement
        Dim drowEl As XmlElement
        Dim drow As DataRow
        Dim dlist As DataTable

        Try
            drow = GetPageRecFromDB(cValue)
            If drow Is Nothing Then
                If Me.HotLinkConfig.NoUpdatePage = False Then
                    Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_ProcessStop + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                    Return -2
                End If
            End If
            If Chap Then
                tmpEl = IndexDoc.CreateElement(ChapTag)
                If drow Is Nothing Then
                    tmpEl.SetAttribute(IDAtr, cValue)
                    drowEl = AddChapElementToIndexDocmentElementNoUpdatePage(tmpEl, cValue)
                    IndexDoc.DocumentElement.AppendChild(drowEl)
                    Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                Else
                    ' Illustration rows must carry the same PDATE as the latest PAGEINFO row,
                    ' taken from that row's column 2.
                    dlist = GetIllustRecsFromDB(cValue, drow.ItemArray(2))
                    If dlist Is Nothing Then
                        ' Without illustrations, ID_PAGE is added only when AddIDPage is set, and
                        ' the helper logs the page titles in an info message.
                        If HotLinkConfig.AddIDPage Then
                            tmpEl.SetAttribute(IDAtr, cValue)
                            tmpEl.SetAttribute(IDPageAtr, cValue + "_1")
                            drowEl = AddChapElementToIndexDocmentElement(tmpEl, drow, cValue, dlist)
                            IndexDoc.DocumentElement.AppendChild(drowEl)
                        Else
                            tmpEl.SetAttribute(IDAtr, cValue)
                            drowEl = AddChapElementToIndexDocmentElement(tmpEl, drow, cValue, dlist)
                            IndexDoc.DocumentElement.AppendChild(drowEl)
                        End If
                    Else
                        ' With several illustrations, the CHAP gets one PAGE per row, so no
                        ' ID_PAGE is set.
                        If dlist.Rows.Count > 1 Then
                            tmpEl.SetAttribute(IDAtr, cValue)
                            drowEl = AddChapElementToIndexDocmentElement(tmpEl, drow, cValue, dlist)
                            IndexDoc.DocumentElement.AppendChild(drowEl)
                        Else
                            ' With exactly one illustration, the helper adds no PAGE child, so
                            ' ID_PAGE carries the cValue_1 ID instead.
                            tmpEl.SetAttribute(IDAtr, cValue)
                            tmpEl.SetAttribute(IDPageAtr, cValue + "_1")
                            drowEl = AddChapElementToIndexDocmentElement(tmpEl, drow, cValue, dlist)
                            IndexDoc.DocumentElement.AppendChild(drowEl)
                        End If
                    End If
                End If
            Else
                tmpEl = IndexDoc.CreateElement(PageGrpTag)
                tmpEl.SetAttribute(IDAtr, cValue)
                If drow Is Nothing Then
                    drowEl = AddPageGrpElementToIndexDocmentElementNoUpdatePage(tmpEl, cValue)
                    IndexDoc.DocumentElement.AppendChild(drowEl)
                    Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_PageIDNothingInDB + My.Resources.AP_PageID + My.Resources.AP_C + cValue)
                Else
                    ' A PAGE_GRP always goes through AddPageGrpElementToIndexDocmentElement, which
                    ' adds at least one PAGE whether or not illustrations exist.
                    dlist = GetIllustRecsFromDB(cValue, drow.ItemArray(2)) 'Modified 20080310
                    drowEl = AddPageGrpElementToIndexDocmentElement(tmpEl, cValue, drow, dlist)
                    IndexDoc.DocumentElement.AppendChild(drowEl)
                End If
            End If
            Return 0
        Catch
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Writes IndexDoc to index.xml inside a BookID sub-folder of BookDI, creating the folder when
    ''' needed. The file is UTF-8 with a byte order mark and four-space indentation. Returns -2 when
    ''' BookDI is Nothing or missing and -1 on an XmlException; other exceptions, such as IO errors,
    ''' are not caught here.
    ''' </summary>
    Public Function SaveIndexBook() As Integer  '(9)_108_page_indexXMLファイルの出力　SaveIndexBbok()
        Dim tmpRecs() As String
        Dim iCou As Integer
        Dim iCou2 As Integer
        Dim xmlWriter As XmlTextWriter
        Dim StrWriter As StreamWriter
        Try
            If Not BookDI Is Nothing Then
                If BookDI.Exists Then
                    ' CreateDirectory does nothing when the folder already exists, and the writer
                    ' overwrites any existing index.xml.
                    System.IO.Directory.CreateDirectory(BookDI.FullName + "\" + BookID)
                    xmlWriter = New XmlTextWriter(BookDI.FullName + "\" + BookID + "\index.xml", System.Text.Encoding.UTF8)
                    'Modified 20081225
                    xmlWriter.Formatting = Formatting.Indented
                    'End Of code change 20081225
                    xmlWriter.Indentation = 4
                    ' BookID must be set and IndexDoc built before this call, since both are used
                    ' without checks.
                    IndexDoc.Save(xmlWriter)
                    xmlWriter.Close()
                    Return 0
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
    ''' <summary>
    ''' Creates an empty .mod file in the BookID sub-folder, replacing any existing one. The folder
    ''' must already exist, as SaveIndexBook creates it; otherwise the IO exception is caught and -1
    ''' returned. Returns -2 when BookDI is Nothing or missing.
    ''' </summary>
    Public Function SaveModFile() As Integer
        Try
            If Not BookDI Is Nothing Then
                If BookDI.Exists Then
                    Dim modSw As StreamWriter
                    modSw = File.CreateText(BookDI.FullName + "\" + BookID + "\.mod")
                    modSw.Close()
                    Return 0
                Else
                    Return -2
                End If
            Else
                Return -2
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' Same output as SaveIndexBook, but written straight into BookDI, with no BookID sub-folder
    ''' and no folder creation.
    ''' </summary>
    Public Function SaveIndexBookForFolderBook() As Integer '(9)_108_page_indexXMLファイルの出力　SaveIndexBbok()

        Dim tmpRecs() As String
        Dim iCou As Integer
        Dim iCou2 As Integer
        Dim xmlWriter As XmlTextWriter
        Dim StrWriter As StreamWriter

        Try
            If Not BookDI Is Nothing Then                               '---- Page_index directory exists-----
                If BookDI.Exists Then
                    xmlWriter = New XmlTextWriter(BookDI.FullName + "\index.xml", System.Text.Encoding.UTF8)
                    xmlWriter.Formatting = Formatting.Indented
                    xmlWriter.Indentation = 4
                    IndexDoc.Save(xmlWriter)
                    xmlWriter.Close()
                    Return 0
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
#Region "Book Comit"
    '************************************************************************************
    '   Function: GetPageRecFromDB
    '   Argument: PageID
    '
    '   overview:
    '            gets the latest PageInfo record of the page
    '
    '   2007/02/28
    '   return:    dataRow
    '************************************************************************************
    'Used for book and page
    Private Function GetPageRecFromDB(ByVal wPageID As String) As DataRow
        ' Returns the latest PAGEINFO row for one page, or reads WPAGEINFO instead when
        ' BookPublisher is set. The inner query finds the largest PDATE for the page, and the
        ' outer query keeps rows at or after it, so only rows with that date come back. Nothing
        ' means the page is not in the table. SQL errors are not caught here and reach the
        ' callers' Catch blocks.
        Dim dRow As DataRow
        Dim dSet As DataSet

        Dim sqlCmd As SqlCommand
        Dim brideliaDbConnection = New brideliaDbConnection()
        Using sqlConnection As System.Data.SqlClient.SqlConnection = brideliaDbConnection.GetOpenedConnectionUsingBrideliaINI()
            Dim sqldadapter As New SqlDataAdapter()
            ' Maps the adapter's default table name to PI so the result can be read as
            ' dSet.Tables("PI").
            sqldadapter.TableMappings.Add("Table", "PI")
            'Modified 20081023 to select the record with max(pdate)
            If wBookPublisher Then
                sqlCmd = New SqlCommand("SELECT * FROM WPAGEINFO WHERE PDATE>=(SELECT MAX(PDATE) FROM WPAGEINFO WHERE PAGEID=@PAGEID ) AND PAGEID=@PAGEID", sqlConnection)
            Else
                sqlCmd = New SqlCommand("SELECT * FROM PAGEINFO WHERE PDATE>=(SELECT MAX(PDATE) FROM PAGEINFO WHERE PAGEID=@PAGEID ) AND PAGEID=@PAGEID", sqlConnection)
            End If
            ' The page ID travels as a parameter, never in the SQL text, and Nothing becomes an
            ' empty string.
            sqlCmd.Parameters.AddWithValue("@PAGEID", If(wPageID, ""))

            sqlCmd.CommandType = CommandType.Text
            'End Modified 20081023
            sqldadapter.SelectCommand = sqlCmd
            dSet = New DataSet("PI")
            sqldadapter.Fill(dSet)
            ' The connection is closed through the helper here, and the Using block also disposes
            ' it on every exit path.
            brideliaDbConnection.CloseConnection()

            If dSet.Tables("PI").Rows.Count > 0 Then
                ' If several rows share the latest date, the first one the server returns is used,
                ' since the query has no ORDER BY.
                dRow = dSet.Tables("PI").Rows(0)
                Return dRow
            Else
                Return Nothing
            End If
        End Using

    End Function
    Private Function GetIllustRecsFromDB(ByRef wPageID As String, ByRef wDate As Date) As DataTable
        ' Returns the ILLUSTINFO rows for one page whose PDATE equals wDate, ordered by ILLUSTID,
        ' or the WILLUSTINFO rows when BookPublisher is set. The builders read columns 4, 5 and 6
        ' of each row as the illust, illust_SRC and illust_Size text. Nothing means no matching
        ' rows, which callers treat as a page without illustrations.
        Dim dTable As DataTable

        Dim sqlCmd As SqlCommand
        Dim brideliaDbConnection = New brideliaDbConnection()
        Using sqlConnection As System.Data.SqlClient.SqlConnection = brideliaDbConnection.GetOpenedConnectionUsingBrideliaINI()
            Dim sqldadapter As New SqlDataAdapter()
            sqldadapter.TableMappings.Add("Table", "IL")
            If wBookPublisher Then
                sqlCmd = New SqlCommand("SELECT * FROM WILLUSTINFO WHERE WILLUSTINFO.PAGEID=@PAGEID AND WILLUSTINFO.PDATE=@PDATE ORDER BY WILLUSTINFO.ILLUSTID", sqlConnection)
            Else
                sqlCmd = New SqlCommand("SELECT * FROM ILLUSTINFO WHERE ILLUSTINFO.PAGEID=@PAGEID AND ILLUSTINFO.PDATE=@PDATE ORDER BY ILLUSTINFO.ILLUSTID", sqlConnection)
            End If
            sqlCmd.Parameters.AddWithValue("@PAGEID", If(wPageID, ""))
            ' With the invariant culture "/" and ":" are kept as written, so the PDATE text does
            ' not depend on the machine culture. Fractional seconds are
            ' not sent.
            sqlCmd.Parameters.AddWithValue("@PDATE", wDate.ToString("yyyy/MM/dd HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture))
            sqlCmd.CommandType = CommandType.Text
            sqldadapter.SelectCommand = sqlCmd
            Dim dSet As New DataSet("IL")
            sqldadapter.Fill(dSet)
            brideliaDbConnection.CloseConnection()

            If dSet.Tables("IL") Is Nothing Then
                Return Nothing
            Else
                ' A missing table and an empty table both yield Nothing.
                If dSet.Tables("IL").Rows.Count > 0 Then
                    dTable = dSet.Tables("IL")
                    Return dTable
                Else
                    Return Nothing
                End If
            End If
        End Using


    End Function

    ''' <summary>
    ''' Fills a CHAP with one child per PageDefitems entry from PAGEINFO columns 3 onward, skipping
    ''' null values. Without illustrations, it logs an info message listing the page's titles. With
    ''' more than one illustration, it adds one PAGE per row, with IDs PageID_1 to PageID_N and
    ''' titles suffixed with their position. With exactly one illustration it adds nothing more.
    ''' Returns Nothing on an exception.
    ''' </summary>
    Private Function AddChapElementToIndexDocmentElement(ByVal wEl As XmlElement, ByVal dRow As DataRow, ByVal PageID As String, ByVal dT As DataTable) As XmlElement
        Dim iCou As Integer
        Dim pCou As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If dRow Is Nothing Then
                Return Nothing
            End If

            Dim jCou As Integer = 0
            Dim tmpEL As XmlElement
            Dim tmpText As XmlText
            Dim wPageEL As XmlElement
            Dim wLine() As String
            Dim iListr As New ArrayList

            ' Column 3 + j holds the value for PageDefitems(j), so the PAGEINFO columns from index
            ' 3 must follow the definition order.
            For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                If Not dRow.ItemArray(iCou) Is Nothing AndAlso Not IsDBNull(dRow.ItemArray(iCou)) Then
                    tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                    tmpText = IndexDoc.CreateTextNode(dRow.ItemArray(iCou))
                    tmpEL.AppendChild(tmpText)
                    wEl.AppendChild(tmpEL)
                    ' Splitting names at the underscore builds the message entries: JA_TITLE with
                    ' the value Engine adds "JA:Engine". Entries are later joined with two spaces.
                    wLine = Split(DefXml.PageDefitems(jCou), "_")
                    If wLine.Length > 1 Then
                        If wLine(1).Contains("TITLE") Then
                            iListr.Add(wLine(0) + ":" + dRow.ItemArray(iCou))
                        End If
                    End If
                End If
                jCou = jCou + 1
            Next
            'Add IMAGE -----------------
            If dT Is Nothing Then
                Dim wmesg As String = ""

                If iListr.Count > 0 Then
                    For iCou = 0 To iListr.Count - 1
                        If iCou = 0 Then
                            wmesg = iListr(iCou)
                        Else
                            wmesg = wmesg + "  " + iListr(iCou)
                        End If
                    Next
                End If

                Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_NotDefineIllustsInPL + My.Resources.AP_PleaseCheck + My.Resources.AP_PageID + My.Resources.AP_C + PageID + My.Resources.AP_C + My.Resources.AP_PageTitle + My.Resources.AP_C + wmesg)
                Return wEl
            Else
                ' With 3 illustration rows and a JA_TITLE of Engine, the PAGE elements get IDs
                ' PageID_1 to PageID_3 and the titles Engine(1/3), Engine(2/3) and Engine(3/3).
                If dT.Rows.Count > 1 Then
                    For pCou = 0 To dT.Rows.Count - 1
                        jCou = 0
                        wPageEL = IndexDoc.CreateElement(PageTag)
                        wPageEL.SetAttribute(IDAtr, PageID + "_" + (pCou + 1).ToString)

                        For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                            tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                            If dT.Rows.Count > 1 Then
                                If DefXml.PageDefitems(jCou).Contains("_TITLE") Then
                                    tmpText = IndexDoc.CreateTextNode(dRow.ItemArray(iCou) + "(" + (pCou + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                                Else
                                    tmpText = IndexDoc.CreateTextNode(dRow.ItemArray(iCou))
                                End If
                            Else
                                tmpText = IndexDoc.CreateTextNode(dRow.ItemArray(iCou))
                            End If
                            tmpEL.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL)
                            jCou = jCou + 1
                        Next
                        ' The three illust elements are added only when column 4 of the
                        ' illustration row is not blank; otherwise the PAGE carries only the page
                        ' values.
                        If dT.Rows(pCou).ItemArray(4).ToString.Trim.Length > 0 Then
                            tmpEL = IndexDoc.CreateElement(IllustTag)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(4)))
                            tmpEL.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL)
                            tmpEL = IndexDoc.CreateElement(IllustSRCtag)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(5)))
                            tmpEL.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL)
                            tmpEL = IndexDoc.CreateElement(IllustSizeTag)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(6)))
                            tmpEL.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL)
                        End If
                        wEl.AppendChild(wPageEL)
                    Next
                End If
                Return wEl
            End If
            '------- end ADD IMAGE 2006/06/28
        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fills a PAGE_GRP with all PageDefitems values from PAGEINFO columns 3 onward, then adds PAGE
    ''' children. Unlike the CHAP variant, a group always gets at least one PAGE. Without
    ''' illustrations, that is a single PageID_1 copy of the values, plus an info message listing
    ''' the titles; otherwise there is one PAGE per illustration row. Returns Nothing on an
    ''' exception.
    ''' </summary>
    Private Function AddPageGrpElementToIndexDocmentElement(ByVal wEl As XmlElement, ByVal PageID As String, ByVal drow As DataRow, ByVal dT As DataTable) As XmlElement
        Dim iCou As Integer
        Dim pCou As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If

            Dim jCou As Integer = 0
            Dim tmpEL As XmlElement
            Dim wPageEL As XmlElement
            Dim tmpText As XmlText
            Dim wLine() As String
            Dim iLisr As ArrayList
            Dim wMesg As String
            '--------------- Start Pagedefitems for VDVGroup grroups
            For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                tmpEL.AppendChild(tmpText)
                wEl.AppendChild(tmpEL)
                jCou = jCou + 1
            Next
            '--------------- End Pagedefitems for VDVGroup grroups
            If dT Is Nothing Then
                wPageEL = IndexDoc.CreateElement(PageTag)
                wPageEL.SetAttribute(IDAtr, PageID + "_1")
                jCou = 0
                iLisr = New ArrayList
                For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                    tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                    tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                    tmpEL.AppendChild(tmpText)
                    wPageEL.AppendChild(tmpEL)
                    wLine = Split(DefXml.PageDefitems(jCou), "_")
                    If wLine.Length > 1 Then
                        If wLine(1).Contains("TITLE") Then
                            iLisr.Add(wLine(0) + ":" + drow.ItemArray(iCou))
                        End If
                    End If
                    jCou = jCou + 1
                Next
                wEl.AppendChild(wPageEL)
                wMesg = ""
                If iLisr.Count > 0 Then
                    For iCou = 0 To iLisr.Count - 1
                        If iCou = 0 Then
                            wMesg = iLisr(iCou)
                        Else
                            wMesg = wMesg + "  " + iLisr(iCou)
                        End If
                    Next
                End If

                Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_NotDefineIllustsInPL + My.Resources.AP_PleaseCheck + My.Resources.AP_PageID + My.Resources.AP_C + PageID + My.Resources.AP_C + My.Resources.AP_PageTitle + My.Resources.AP_C + wMesg)
                Return wEl
            Else
                For pCou = 0 To dT.Rows.Count - 1
                    jCou = 0
                    wPageEL = IndexDoc.CreateElement(PageTag)
                    wPageEL.SetAttribute(IDAtr, PageID + "_" + (pCou + 1).ToString)

                    For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                        tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                        ' Titles get the (k/N) suffix only when there are two or more rows, so a
                        ' single illustration keeps the plain title on PageID_1.
                        If dT.Rows.Count > 1 Then
                            If DefXml.PageDefitems(jCou).Contains("_TITLE") Then
                                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou) + "(" + (pCou + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                            Else
                                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                            End If
                        Else
                            tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                        End If
                        tmpEL.AppendChild(tmpText)
                        wPageEL.AppendChild(tmpEL)
                        jCou = jCou + 1
                    Next
                    If dT.Rows(pCou).ItemArray(4).ToString.Trim.Length > 0 Then
                        tmpEL = IndexDoc.CreateElement(IllustTag)
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(4)))
                        tmpEL.AppendChild(tmpText)
                        wPageEL.AppendChild(tmpEL)
                        tmpEL = IndexDoc.CreateElement(IllustSRCtag)
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(5)))
                        tmpEL.AppendChild(tmpText)
                        wPageEL.AppendChild(tmpEL)
                        tmpEL = IndexDoc.CreateElement(IllustSizeTag)
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(6)))
                        tmpEL.AppendChild(tmpText)
                        wPageEL.AppendChild(tmpEL)
                    End If
                    wEl.AppendChild(wPageEL)
                Next
                Return wEl
            End If
            '------- end ADD IMAGE 2006/06/28

        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Nested CHAP counterpart of AddChapElementToIndexDocmentElement that fills wEl in place and
    ''' returns it. It adds PageDefitems values from PAGEINFO columns 3 onward. With no
    ''' illustrations it logs an info message listing the titles; with several it adds one PAGE per
    ''' illustration row. Returns Nothing on an exception.
    ''' </summary>
    Private Function AddChapElement(ByVal wEl As XmlNode, ByVal ChapID As String, ByVal drow As DataRow, ByVal dT As DataTable) As XmlNode
        Dim iCou As Integer
        Dim pCou As Integer
        Dim addedPageID As String
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If

            Dim jCou As Integer = 0
            Dim tmpEL As XmlNode
            Dim tmpEL2, wPageEL As XmlElement
            Dim tmpText As XmlText
            Dim wLine() As String
            Dim iLisr As New ArrayList
            For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                ' CreateNode with an empty prefix and namespace gives an unqualified element, the
                ' same as CreateElement with that name.
                tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(jCou), "")
                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                tmpEL.AppendChild(tmpText)
                wEl.AppendChild(tmpEL)
                jCou = jCou + 1
            Next
            If dT Is Nothing Then
                Dim wMesg As String = ""
                wPageEL = IndexDoc.CreateElement(PageTag)
                wPageEL.SetAttribute(IDAtr, ChapID + "_1")
                jCou = 0
                iLisr = New ArrayList
                For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1

                    tmpEL2 = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                    tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                    tmpEL2.AppendChild(tmpText)
                    wPageEL.AppendChild(tmpEL2)
                    wLine = Split(DefXml.PageDefitems(jCou), "_")
                    If wLine.Length > 1 Then
                        If wLine(1).Contains("TITLE") Then
                            iLisr.Add(wLine(0) + ":" + drow.ItemArray(iCou))
                        End If
                    End If
                    jCou = jCou + 1
                Next
                wMesg = ""
                If iLisr.Count > 0 Then
                    For iCou = 0 To iLisr.Count - 1
                        If iCou = 0 Then
                            wMesg = iLisr(iCou)
                        Else
                            wMesg = wMesg + "  " + iLisr(iCou)
                        End If
                    Next
                End If
                Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_NotDefineIllustsInPL + My.Resources.AP_PleaseCheck + My.Resources.AP_PageID + My.Resources.AP_C + ChapID + My.Resources.AP_C + My.Resources.AP_PageTitle + My.Resources.AP_C + wMesg)
            Else
                If dT.Rows.Count > 1 Then
                    For pCou = 0 To dT.Rows.Count - 1
                        jCou = 0
                        wPageEL = IndexDoc.CreateElement(PageTag)
                        wPageEL.SetAttribute(IDAtr, ChapID + "_" + (pCou + 1).ToString)
                        For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                            tmpEL2 = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                            If dT.Rows.Count > 1 Then
                                If DefXml.PageDefitems(jCou).Contains("_TITLE") Then
                                    tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou) + "(" + (pCou + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                                Else
                                    tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                                End If
                            Else
                                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                            End If
                            tmpEL2.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL2)
                            jCou = jCou + 1
                        Next
                        If dT.Rows(pCou).ItemArray(4).ToString.Trim.Length > 0 Then
                            tmpEL2 = CType(IndexDoc.CreateElement(IllustTag), XmlElement)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(4)))
                            tmpEL2.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL2)
                            tmpEL2 = CType(IndexDoc.CreateElement(IllustSRCtag), XmlElement)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(5)))
                            tmpEL2.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL2)
                            tmpEL2 = CType(IndexDoc.CreateElement(IllustSizeTag), XmlElement)
                            tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(6)))
                            tmpEL2.AppendChild(tmpText)
                            wPageEL.AppendChild(tmpEL2)
                        End If
                        wEl.AppendChild(wPageEL)
                    Next
                Else
                    jCou = 0
                    wPageEL = IndexDoc.CreateElement(PageTag)
                    ' pCou has not been set on this path, so it is 0 and the ID built is ChapID_1.
                    wPageEL.SetAttribute(IDAtr, ChapID + "_" + (pCou + 1).ToString)
                    For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                        tmpEL2 = IndexDoc.CreateElement(DefXml.PageDefitems(jCou))
                        tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou))
                        tmpEL2.AppendChild(tmpText)
                        wPageEL.AppendChild(tmpEL2)
                        jCou = jCou + 1
                    Next
                End If
            End If
            '------- end ADD IMAGE 2006/06/28
            Return wEl
        Catch
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Nested PAGE_GRP counterpart of AddPageGrpElementToIndexDocmentElement that fills wEl in
    ''' place. Page values come first, then either one PAGE when there are no illustrations or one
    ''' PAGE per illustration row. Values go through ToString, so a DBNull column becomes empty
    ''' text.
    ''' </summary>
    Private Function AddPageGrpElement(ByVal wEl As XmlNode, ByVal PageID As String, ByVal drow As DataRow, ByVal dT As DataTable) As XmlNode
        Dim iCou As Integer
        Dim pCou As Integer
        Dim addedPageID As String
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            If drow Is Nothing Then
                Return Nothing
            End If

            Dim jCou As Integer = 0
            Dim tmpEL, tmpEL2, tmpEL3 As XmlNode
            Dim tmpText As XmlText
            Dim wLine() As String
            Dim iListr As New ArrayList

            For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(jCou), "")
                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou).ToString)
                tmpEL.AppendChild(tmpText)
                wEl.AppendChild(tmpEL)
                jCou = jCou + 1

            Next
            If dT Is Nothing Then
                Dim wMesg As String = ""
                tmpEL2 = IndexDoc.CreateElement(PageTag)
                tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                ' pCou is still 0 here, so the single PAGE gets the ID PageID_1.
                tmpEL3.Value = PageID + "_" + (pCou + 1).ToString
                tmpEL2.Attributes.SetNamedItem(tmpEL3)
                jCou = 0
                iListr = New ArrayList
                For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                    tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(jCou), "")
                    tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou).ToString)
                    tmpEL.AppendChild(tmpText)
                    tmpEL2.AppendChild(tmpEL)
                    wLine = Split(DefXml.PageDefitems(jCou), "_")
                    If wLine.Length > 1 Then
                        If wLine(1).Contains("TITLE") Then
                            iListr.Add(wLine(0) + ":" + drow.ItemArray(iCou))
                        End If
                    End If
                    jCou = jCou + 1
                Next
                wEl.AppendChild(tmpEL2)
                wMesg = ""
                If iListr.Count > 0 Then
                    For iCou = 0 To iListr.Count - 1
                        If iCou = 0 Then
                            wMesg = iListr(iCou)
                        Else
                            wMesg = wMesg + "  " + iListr(iCou)
                        End If
                    Next
                End If
                Me.ErrMsgs.Add(My.Resources.AP_Info + My.Resources.AP_C + My.Resources.AP_NotDefineIllustsInPL + My.Resources.AP_PleaseCheck + My.Resources.AP_PageID + My.Resources.AP_C + PageID + My.Resources.AP_C + My.Resources.AP_PageTitle + My.Resources.AP_C + wMesg)
            Else

                For pCou = 0 To dT.Rows.Count - 1
                    tmpEL2 = IndexDoc.CreateElement(PageTag)
                    tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                    tmpEL3.Value = PageID + "_" + (pCou + 1).ToString
                    tmpEL2.Attributes.SetNamedItem(tmpEL3)

                    jCou = 0
                    For iCou = 3 To 3 + DefXml.PageDefitems.Length - 1
                        tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(jCou), "")
                        If dT.Rows.Count > 1 Then
                            If DefXml.PageDefitems(jCou).Contains("_TITLE") Then
                                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou).ToString + "(" + (pCou + 1).ToString + "/" + dT.Rows.Count.ToString + ")")
                            Else
                                tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou).ToString)
                            End If
                        Else
                            tmpText = IndexDoc.CreateTextNode(drow.ItemArray(iCou).ToString)
                        End If
                        tmpEL.AppendChild(tmpText)
                        tmpEL2.AppendChild(tmpEL)
                        jCou = jCou + 1
                    Next
                    If dT.Rows(pCou).ItemArray(4).ToString.Trim.Length > 0 Then
                        tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Element, "", IllustTag, "")
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(4)))
                        tmpEL3.AppendChild(tmpText)
                        tmpEL2.AppendChild(tmpEL3)
                        tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Element, "", IllustSRCtag, "")
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(5)))
                        tmpEL3.AppendChild(tmpText)
                        tmpEL2.AppendChild(tmpEL3)
                        tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Element, "", IllustSizeTag, "")
                        tmpText = IndexDoc.CreateTextNode(CStr(dT.Rows(pCou).ItemArray(6)))
                        tmpEL3.AppendChild(tmpText)
                        tmpEL2.AppendChild(tmpEL3)
                    End If
                    wEl.AppendChild(tmpEL2)
                Next
            End If
            '------- end ADD IMAGE 2006/06/28
            Return wEl
        Catch
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Adds placeholder titles to a CHAP for a page with no PAGEINFO row. Only names whose text
    ''' from the third character on is exactly _TITLE qualify, which means a two-character prefix:
    ''' JA_TITLE qualifies and PAGE_TITLE does not. Each gets the text ChapID(Under Construction),
    ''' e.g. C5(Under Construction).
    ''' </summary>
    Private Function AddChapElementNoUpdatePage(ByRef wEl As XmlNode, ByVal ChapID As String) As XmlNode
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            Dim iCou As Integer
            Dim jCou As Integer = 0
            Dim tmpEL As XmlNode
            Dim tmpText As XmlText
            With DefXml
                For iCou = 0 To .PageDefitems.Length - 1
                    If Mid(.PageDefitems(jCou), 3) = "_TITLE" Then
                        tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(jCou), "")
                        tmpText = IndexDoc.CreateTextNode(ChapID + "(Under Construction)")
                        tmpEL.AppendChild(tmpText)
                        wEl.AppendChild(tmpEL)
                    End If
                    jCou = jCou + 1
                Next
            End With
            Return wEl
        Catch
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Placeholder group for a page with no PAGEINFO row. The same _TITLE placeholders go on the
    ''' PAGE_GRP and on one PAGE child, whose ID is PageID_1 because pCou is never set and stays 0.
    ''' </summary>
    Private Function AddPageGrpElementNoUpdatePage(ByRef wEl As XmlNode, ByVal PageID As String) As XmlNode
        Dim pCou As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If

            Dim iCou As Integer

            Dim tmpEL, tmpEL2, tmpEL3 As XmlNode
            Dim tmpText As XmlText

            With DefXml
                For iCou = 0 To .PageDefitems.Length - 1
                    If Mid(.PageDefitems(iCou), 3) = "_TITLE" Then
                        tmpEL = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(iCou), "")
                        tmpText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                        tmpEL.AppendChild(tmpText)
                        wEl.AppendChild(tmpEL)
                    End If
                Next
            End With

            tmpEL2 = IndexDoc.CreateElement(PageTag)
            tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
            tmpEL3.Value = PageID + "_" + (pCou + 1).ToString
            tmpEL2.Attributes.SetNamedItem(tmpEL3)
            With DefXml
                For iCou = 0 To DefXml.PageDefitems.Length - 1
                    If Mid(.PageDefitems(iCou), 3) = "_TITLE" Then
                        tmpEL3 = IndexDoc.CreateNode(XmlNodeType.Element, "", DefXml.PageDefitems(iCou), "")
                        tmpText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                        tmpEL3.AppendChild(tmpText)
                        tmpEL2.AppendChild(tmpEL3)
                    End If
                Next
            End With
            wEl.AppendChild(tmpEL2)
            Return wEl
        Catch
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Top-level CHAP placeholder with only the _TITLE placeholders and no PAGE child; the element
    ''' is changed in place and returned.
    ''' </summary>
    Private Function AddChapElementToIndexDocmentElementNoUpdatePage(ByRef wEl As XmlElement, ByVal ChapID As String) As XmlElement
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If
            Dim iCou As Integer

            Dim tmpEL As XmlElement
            Dim tmpText As XmlText

            For iCou = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(iCou), 3) = "_TITLE" Then
                    tmpEL = IndexDoc.CreateElement(DefXml.PageDefitems(iCou))
                    tmpText = IndexDoc.CreateTextNode(ChapID + "(Under Construction)")
                    tmpEL.AppendChild(tmpText)
                    wEl.AppendChild(tmpEL)
                End If
            Next


            Return wEl
        Catch
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Top-level PAGE_GRP placeholder, built like AddPageGrpElementNoUpdatePage but with XmlElement
    ''' types. It gets the title placeholders plus one PAGE child with ID PageID_1.
    ''' </summary>
    Private Function AddPageGrpElementToIndexDocmentElementNoUpdatePage(ByRef wEl As XmlElement, ByVal PageID As String) As XmlElement
        Dim pCou As Integer
        Try
            If wEl Is Nothing Then
                Return Nothing
            End If

            Dim iCou As Integer


            Dim tmpEL2, tmpEL3 As XmlElement
            Dim tmpText As XmlText
            Dim tmpEL4 As XmlNode

            For iCou = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(iCou), 3) = "_TITLE" Then
                    tmpEL2 = IndexDoc.CreateElement(DefXml.PageDefitems(iCou))
                    tmpText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                    tmpEL2.AppendChild(tmpText)
                    wEl.AppendChild(tmpEL2)
                End If
            Next

            tmpEL3 = IndexDoc.CreateElement(PageTag)
            tmpEL4 = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
            tmpEL4.Value = PageID + "_" + (pCou + 1).ToString
            tmpEL3.Attributes.SetNamedItem(tmpEL4)

            For iCou = 0 To DefXml.PageDefitems.Length - 1
                If Mid(DefXml.PageDefitems(iCou), 3) = "_TITLE" Then
                    tmpEL2 = IndexDoc.CreateElement(DefXml.PageDefitems(iCou))
                    tmpText = IndexDoc.CreateTextNode(PageID + "(Under Construction)")
                    tmpEL2.AppendChild(tmpText)
                    tmpEL3.AppendChild(tmpEL2)
                End If
            Next
            wEl.AppendChild(tmpEL3)


            Return wEl
        Catch
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Inserts one BOOKINFO row built by GetBookInfoQueryString. Returns -1 when no query could be
    ''' built, when no connection opens (with AP_NotConnectDB logged), or when the insert throws. On
    ''' success it reaches End Function and returns VB's default 0.
    ''' </summary>
    Public Function AddBookInfoTable() As Integer
        Dim errCode As Integer
        Try
            Dim wParams As New List(Of SqlParameter)
            Dim s As String = GetBookInfoQueryString(wParams)
            If errCode <> 0 Then
                Return -3
            End If
            If s Is Nothing Then
                Return -1
            End If
            Dim tmpcmd As SqlCommand
            Dim brideliaDbConnection = New brideliaDbConnection()
            Dim sqlConn As SqlConnection
            Try
                sqlConn = brideliaDbConnection.GetOpenedConnectionUsingBrideliaINI()
            Catch ex As Exception
                Me.ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_NotConnectDB + My.Resources.AP_ProcessStop)
                Return -1
            End Try
            Try
                tmpcmd = New SqlCommand(s, sqlConn)
                ' Values are bound as parameters; only the column and parameter names, generated
                ' from definition positions, appear in the SQL text.
                tmpcmd.Parameters.AddRange(wParams.ToArray())
                tmpcmd.ExecuteNonQuery()
            Finally
                ' The connection is closed even when the insert throws, and the outer Catch then
                ' turns the failure into -1.
                brideliaDbConnection.CloseConnection()
            End Try
        Catch
            Return -1
        End Try
    End Function
    Private Function GetBookInfoQueryString(ByVal wParams As List(Of SqlParameter)) As String
        Dim iCou As Integer

        Dim wQueryString As String
        Dim wClumStr As String
        Dim wDataStr As String
        Dim wTokens() As String
        Dim wTmp2 As String
        Dim wTextBridelia As New TextBridelia
        Try
            wClumStr = ""
            wDataStr = ""
            wQueryString = ""
            'Modified 20080319
            'first record is book and second is the first page record
            If IndexRecs(0).Trim.Length > 0 Then
            'End Of Modificarion 20080319
                wTokens = Split(IndexRecs(0), vbTab)

                '----Start Added 2007/07/06 to acess ilust_size when all is null.
                If wTokens.Length < DefXml.BookDefItems.Length Then
                    ' Padding keeps each token at its definition position, so a missing field
                    ' leaves a gap in the BDATA numbering instead of shifting later values.
                    ReDim Preserve wTokens(DefXml.BookDefItems.Length - 1)
                End If
                '----End Added 2007/07/06
                wClumStr = "(BOOKID,PDATE"
                wDataStr = "VALUES(@BOOKID,@PDATE"
                ' Cleared so the list holds exactly the parameters named in this query.
                wParams.Clear()
                wParams.Add(New SqlParameter("@BOOKID", If(BookID, "")))
                ' CStr formats the date using the current culture.
                wParams.Add(New SqlParameter("@PDATE", CStr(RegDateTime)))
                Dim jj As String ' 20100728 to add bookdata number and more than 10 elements
                For iCou = 0 To DefXml.BookDefItems.Length - 1
                    ' The BOOK column is included here, unlike in the BOOK element. Empty strings
                    ' are still inserted; only the padded Nothing entries are skipped.
                    If Not wTokens(iCou) Is Nothing Then
                        wTextBridelia.Strings = wTokens(iCou)
                        ' Each value goes through TextBridelia.RemoveTrimDQ before insertion, and
                        ' a Nothing result is sent as an empty string.
                        wTmp2 = wTextBridelia.RemoveTrimDQ
                        ' Position 1 gives 01 and position 12 gives 12. Only two digits are kept,
                        ' so the numbering covers positions 1 to 99.
                        jj = Right("00" + (iCou + 1).ToString, 2) '20100728 to add bookdata number and more than 10 elements
                        wClumStr = wClumStr + ",BDATA" + jj '20100728 to add bookdata number and more than 10 elements
                        wDataStr = wDataStr + ",@BDATA" + jj
                        wParams.Add(New SqlParameter("@BDATA" + jj, SqlDbType.NVarChar) With {.Value = If(wTmp2, "")})
                    End If
                Next
                wQueryString = "INSERT INTO " + BITable + " " + wClumStr + ")" + " " + wDataStr + ")"
                Return wQueryString
            'Modified 3200803
            Else
                Return Nothing
            End If
            'ENd of Modification 20080318
        Catch
            Return Nothing
        End Try
    End Function

#End Region

End Class
