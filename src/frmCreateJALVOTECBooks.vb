' Publishes book folders. For each book it reads the tab-separated TOC index files, builds
' parts-list pages from the PL folder, and writes index.xml, page files and Error.txt under a new
' timestamped folder. The Publishing button checks the INI settings, the definition file and both
' folders, and copies the check-box choices into fields; it then hands the run to
' BackgroundWorker1, where CreateJALVOTECBooks walks the books and CreateIndex dispatches each
' index file. The main index.txt goes through CreateJALVOTECIndex, which calls CreatePages to fill
' PAGE_Dat before AddTOCRecElements reads it; reference_ and derived_ files only build an index.
' Form fields such as BookID, IndexRecs, IndexDoc, DeFXml, ErrMsgs and OutputDI carry state from
' step to step, so the order of calls matters.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.ComponentModel

Public Class frmCreateJALVOTECBooks
    ''' <summary>
    ''' Public tag and attribute names that other code can share. Of this group, ChapTag is the one
    ''' the TOC builder below writes, and it uses it for both the chapter level and the part level.
    ''' </summary>
    Public Const EncodeSet As String = "utf-8"
    Public Const PLRootTag As String = "PartsList"
    Public Const PartsBodyTag As String = "Body"
    Public Const ChapTag As String = "CHAP"
    Public Const PartTag As String = "Part"
    Public Const ItemTag As String = "Item"
    Public Const PNumTag As String = "PNum"
    ''' <summary>
    ''' Element names used in the generated index.xml. The root is PAGE_INDEX and holds a BOOK
    ''' element followed by PAGE_GRP groups or CHAP trees. Each group holds PAGE entries with
    ''' JA/EN/ZH titles and, in the main layout, a page number, two notes and a LinkParts block.
    ''' </summary>
    Private Const JATitleTag As String = "JA_TITLE"
    Private Const ENTitleTag As String = "EN_TITLE"
    Private Const ZHTitleTag As String = "ZH_TITLE"
    Private Const PAGENumberTag As String = "PAGE_Number"
    Private Const NOTE1Tag As String = "NOTE1"
    Private Const NOTE2Tag As String = "NOTE2"
    Private Const BookTag As String = "BOOK"
    Private Const PageIndexTag As String = "PAGE_INDEX"
    Private Const PageGrpTag As String = "PAGE_GRP"
    Private Const PageTag As String = "PAGE"
    Private Const PageIdTag As String = "PAGE_ID"
    Private Const DefaultCrModeTag As String = "DEFAULT_CR_MODE"
    Private Const IllustSRCtag As String = "illust_SRC"
    Private Const IllustTag As String = "illust"
    Private Const IllustSizeTag As String = "illust_Size"
    Private Const pulldownListTag As String = "pulldown_LST"
    Private Const pulldownTag As String = "pulldown"
    Private Const rangeListTag As String = "range_LST"
    Private Const rangeTag As String = "range"
    ''' <summary>
    ''' UPDATE carries the run time. FR_SERIAL and TO_SERIAL are matched against the definition's
    ''' book items and written as a padded pair by AddBookRecElements.
    ''' </summary>
    Private Const UpdateTag As String = "UPDATE"
    Private Const FromSerialTag As String = "FR_SERIAL"
    Private Const ToSerialTag As String = "TO_SERIAL"
    Private Const ID_CategoryTag As String = "ID_CATEGORY"

    ''' <summary>
    ''' IDAtr is the ID attribute set on BOOK, PAGE_GRP, PAGE and CHAP elements. ID_BOOK, ID_PAGE
    ''' and ID_NO are the children of each page's LinkParts block.
    ''' </summary>
    Public Const IDAtr As String = "ID"
    Public Const PageIDAtr As String = "PAGE_ID"
    Public Const IDPageAtr As String = "ID_PAGE"
    Public Const LinkPartsTag As String = "LinkParts"
    Public Const IDBookTag As String = "ID_BOOK"
    Public Const IDPAGETag As String = "ID_PAGE"
    Public Const IDNoTag As String = "ID_NO"
    ''' <summary>
    ''' Set from CheckBoxReferenceBook when Publishing is clicked. CreateIndex reads this field on
    ''' the worker thread to decide whether to process reference_ index files.
    ''' </summary>
    Private RefBookflg As Boolean   '리퍼런스북 체크
    ''' <summary>
    ''' Set from CheckBoxDrrivedBook when Publishing is clicked. CreateIndex reads it to decide
    ''' whether to process derived_ index files.
    ''' </summary>
    Private DerBookflg As Boolean   '파생북 체크


    ''' <summary>
    ''' Element names for a definition document. The BOOKDEF and PARTSDEF entries share the ITEM
    ''' name.
    ''' </summary>
    Public Const brideliaDefinitionTag As String = "brideliaDefinition"
    Public Const BOOKDEFTag As String = "BOOKDEF"
    Public Const PAGEDEFTag As String = "PAGEDEF"
    Public Const PARTSDEFTag As String = "PARTSDEF"
    Public Const BOOKDEFITEMTag As String = "ITEM"
    Public Const PARTSDEFITEMTag As String = "ITEM"


    ''' <summary>
    ''' Replaced by a new instance each time LoadBrideliaINIFile or ButtonHotLink_Click reloads the
    ''' INI.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Built by CheckDF at each Publishing click. SetBookID and AddBookRecElements read its
    ''' BookDefItems, and CreatePages hands it to each CreatePL.
    ''' </summary>
    Private DeFXml As DefinitionXML
    ''' <summary>
    ''' Collects the lines that are later written to Error.txt. GetErrorMsgs appends each CreatePL's
    ''' messages to it, and CreateJALVOTECBooks clears it once the file has been written.
    ''' </summary>
    Private ErrMsgs As ErrMessages
    ''' <summary>
    ''' Index document for the book being processed. CreateIndexXmlRoot replaces it for each index
    ''' file, so the element builders and SaveIndexBook must run after that call and before the next
    ''' one.
    ''' </summary>
    Private IndexDoc As XmlDocument
    ''' <summary>
    ''' True when the source path ends in a "\*" segment, meaning that each subfolder of the parent
    ''' folder is a separate book. ButtonPublishing sets it; CreateJALVOTECBooks and
    ''' CreateJALVOTECIndex read it.
    ''' </summary>
    Private MultBooks As Boolean = False ' 복수책스위치
    ''' <summary>
    ''' Taken from the BOOK column of the index header by SetBookID. It names the output subfolder
    ''' of derived and reference books, and the part before its hyphen becomes the ID_BOOK text.
    ''' </summary>
    Private BookID As String                        ' 인덱스로부터 읽은 BookID

    ''' <summary>
    ''' Source root: the folder typed into the text box, without the trailing "\*" in multi-book
    ''' mode.
    ''' </summary>
    Private SourceDI As DirectoryInfo                        ' 입력 원본 북 폴더
    ''' <summary>
    ''' Folder of the current book in multi-book mode. CreateJALVOTECIndex builds the PL path from
    ''' it.
    ''' </summary>
    Private SourceDIMulti As DirectoryInfo                        ' 입력 원본 북 읽어온 현재 책 위치
    ''' <summary>
    ''' TOC subfolder of the current book. CreateIndex scans its files for index files.
    ''' </summary>
    Private TOCDI As DirectoryInfo
    ''' <summary>
    ''' PL subfolder of the current main book. GetPLFI lists its files.
    ''' </summary>
    Private PLDI As DirectoryInfo                           ' 입력 원본 북 PL 폴더
    ''' <summary>
    ''' Folder of the current book under OutputDI, where pages and the .mod file go. It is
    ''' reassigned for each book.
    ''' </summary>
    Private BookDI As DirectoryInfo                          ' 출력 북 폴더
    ''' <summary>
    ''' This run's timestamped folder under the chosen book folder. Each Publishing click makes one,
    ''' and it holds one subfolder per book plus Error.txt.
    ''' </summary>
    Private OutputDI As DirectoryInfo                        ' 출력 자동생성 폴더
    ''' <summary>
    ''' Lines read from the index file by LoadIndexFile. Element 0 is the header row with the book
    ''' data; the later elements are TOC rows.
    ''' </summary>
    Private IndexRecs() As String       ' Index레코드
    ''' <summary>
    ''' Set together with RegDateAndTime in CreateIndex, once per TOC folder. AddBookRecElements
    ''' writes it into the UPDATE element.
    ''' </summary>
    Private RegDateTime As Date         ' 기준시간
    ''' <summary>
    ''' BOOK value of the main index.txt. CreateJALVOTECIndex and SaveIndexBook(True) name the main
    ''' book folder after it.
    ''' </summary>
    Private MainBookID As String    ' 본체북 ID
    ''' <summary>
    ''' The same instant as RegDateTime. It is passed to CreatePL and CreateUpPageBookIndex as their
    ''' registration date.
    ''' </summary>
    Private RegDateAndTime As Date

    '------------------------------------
    '       PLリストファイル群
    '------------------------------------
    Private PLFI() As FileInfo                      ' PL
    ''' <summary>
    ''' LINKLIST files of the PL folder, or Nothing when there are none. GetLinkListFile searches
    ''' this array.
    ''' </summary>
    Private LLFI() As FileInfo                      ' LINKLIST
    ''' <summary>
    ''' Files of kind SN or OPTION, or Nothing when there are none. GetOptionListFile searches this
    ''' array for names ending in _OPTION.txt.
    ''' </summary>
    Private SNFI() As FileInfo                      ' SN

    ''' <summary>
    ''' Loop variable of CreatePages, kept as a field rather than a local.
    ''' </summary>
    Private wPLFI As FileInfo                       ' PLリストファイル
    ''' <summary>
    ''' Suffixes that pair a parts list with its link file and its option file, compared without
    ''' regard to case. For example, "P01.txt" pairs with "P01_LINKLIST.txt" and with
    ''' "P01_OPTION.txt".
    ''' </summary>
    Private LLPara As String = "_LINKLIST.txt"
    Private SNPara As String = "_OPTION.txt"
    ''' <summary>
    ''' Set to True at each Publishing click and passed to each CreatePL as its Create setting.
    ''' </summary>
    Private CPFlg As Boolean


    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : HotLink設定INIファイル読込み
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function LoadBrideliaINIFile() As Integer
        ' Reloads the INI into a new HotLinkConfiguration and maps the result of LoadINIFile. 0
        ' passes through; -1 (no INI) and -2 (not defined) are reported as checks; other codes are
        ' reported as load errors and returned unchanged. Callers treat any nonzero result as a
        ' stop: ButtonPublishing exits, and the index builders return -1 for that book.
        Try
            ' If the INI file is missing, the method returns -1 without a report and keeps the
            ' previous HotLinkConfig.
            If File.Exists(BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                Dim ivRc As Integer = HotLinkConfig.LoadINIFile()
                Select Case ivRc
                    Case 0
                        Return 0
                    Case -1
                        ' CmdLine selects where the report goes: in command-line mode the message
                        ' is queued in ErrMsgs for the log; otherwise the user sees a message box.
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "INIﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININone & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -1
                    Case -2
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -2
                    Case Else
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ivRc.ToString)
                        Else
                            MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ivRc.ToString, MsgBoxStyle.Critical, My.Resources.AP_Error)
                        End If
                        Return ivRc
                End Select
            Else
                Return -1
            End If
        Catch ex As Exception
            If CmdLine = True Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message)
            Else
                MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            Return Err.Number
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : 定義ファイル存在チェック
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CheckDefinitionXmlExists() As Integer
        ' Same return and reporting scheme as LoadBrideliaINIFile, applied to the definition file
        ' named in the INI.
        Try
            ' Called once per Publishing click, right after the INI has been reloaded, so it
            ' checks the PLDefinitionXML path from the fresh settings. CheckDF loads the file
            ' later in the same click.
            Dim ivRc As Integer
            ivRc = HotLinkConfig.CheckDefinitonFIleExists
            Select Case ivRc
                Case 0
                    Return 0
                Case -1
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString())
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -1
                Case -2
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString())
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -2
                Case Else
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString() & My.Resources.AP_ContentsOfError & ":" & Err.Description(ivRc))
                    Else
                        MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & Err.Description(ivRc), MsgBoxStyle.Critical, My.Resources.AP_Error)
                    End If
                    Return ivRc
            End Select
        Catch ex As Exception
            If CmdLine = True Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。。ﾌｧｲﾙ名" & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString() & My.Resources.AP_ContentsOfError & ":" & ex.Message)
            Else
                MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            Return Err.Number
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : フォームロード時
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub frmCreateJALVOTECBooks_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Applies the application's culture to the UI and loads the INI into the initial
        ' HotLinkConfig; the form opens whatever LoadINIFile returns. It then creates the message
        ' list, fixes the window size, fills the captions from resources and shows the saved
        ' source and book folders.
        Dim userLocal As String
        Dim ivRc As Integer

        userLocal = My.Application.Culture.Name
        ' ChangeUICulture sets the culture that My.Resources uses to look up strings, so it has to
        ' come before the captions are assigned.
        My.Application.ChangeUICulture(userLocal)

        HotLinkConfig.INIFileName = BrideliaINIFile
        ivRc = HotLinkConfig.LoadINIFile()

        ' Created at form load so that LoadBrideliaINIFile can log in command-line mode before any
        ' run. CheckDF replaces it with an empty one for each run.
        ErrMsgs = New ErrMessages


        '----------------------------------
        '       表示用文字列設定
        '----------------------------------
        '最大化、最小化禁止
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        'サイズ変更禁止
        Me.FormBorderStyle = FormBorderStyle.Fixed3D

        'フォームタイトル
        Me.Text = My.Resources.frmCreateKATOBOOKCaption
        LabelSource.Text = My.Resources.frmCreateKATOBOOKLabelSource
        LabelBook.Text = My.Resources.frmCreateKATOBOOKLabelBook
        GroupBoxVirtualBook.Text = My.Resources.frmCreateKATOBOOKGroupBoxVirtualBook
        CheckBoxDrrivedBook.Text = My.Resources.frmCreateKATOBOOKCheckBoxDrrivedBook
        CheckBoxReferenceBook.Text = My.Resources.frmCreateKATOBOOKCheckBoxReferenceBook
        ButtonGetSourceDir.Text = My.Resources.frmCreateKATOBOOKButtonGetSourceDir
        ButtonGetBookDir.Text = My.Resources.frmCreateKATOBOOKButtonGetBookDir
        ButtonHotLink.Text = My.Resources.frmCreateKATOBOOKButtonHotLink
        ButtonPublishing.Text = My.Resources.frmCreateKATOBOOKButtonPublishing
        ButtonEnd.Text = My.Resources.frmCreateKATOBOOKButtonEnd

        ' The text boxes start from the folders saved in the INI, and ButtonEnd writes them back.
        TextBoxSourceDir.Text = HotLinkConfig.JALVOTECSrc
        TextBoxBookDir.Text = HotLinkConfig.JALVOTECBook


    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : 終了ボタン押し
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonEnd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEnd.Click
        ' Saves both folder paths to the INI before closing, so the next start shows them. The
        ' form closes whatever UpdateINIFile returns.
        Dim RC As Integer = 0

        With HotLinkConfig
            .JALVOTECSrc = TextBoxSourceDir.Text
            .JALVOTECBook = TextBoxBookDir.Text
        End With
        RC = HotLinkConfig.UpdateINIFile()
        HotLinkConfig = Nothing

        Me.Close()

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : ButtonHotLink押し
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonHotLink_Click(sender As System.Object, e As System.EventArgs) Handles ButtonHotLink.Click
        ' Shows the hot-link settings dialog modally. After the dialog closes, HotLinkConfig is
        ' rebuilt from the INI file. An exception in either step shows a single error box.
        Try
            Dim frmHotLinkSet As New frmHotLinkSet
            frmHotLinkSet.ShowDialog()
            frmHotLinkSet = Nothing

            HotLinkConfig = New HotLinkConfiguration
            HotLinkConfig.INIFileName = BrideliaINIFile
            Dim ivRc As Integer = HotLinkConfig.LoadINIFile()

        Catch ex As Exception
            MessageBox.Show(My.Resources.frmCreatePage_009, My.Resources.AP_brideliaPublisher, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : Source参照ボタン押し
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonGetSourceDir_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetSourceDir.Click
        ' Opens the folder browser at the current source path. A trailing "*" is removed first so
        ' that the browser gets a real folder: "C:\Books\*" becomes "C:\Books\". A picked folder
        ' replaces the whole text box, so the "\*" multi-book marker has to be typed again
        ' afterwards.
        Dim wDI As DirectoryInfo

        If TextBoxSourceDir.Text.Trim.Length > 0 Then
            If Strings.Right(TextBoxSourceDir.Text, 1) = "*" Then
                wDI = New DirectoryInfo(Strings.Left(TextBoxSourceDir.Text, TextBoxSourceDir.Text.Length - 1))
            Else
                wDI = New DirectoryInfo(TextBoxSourceDir.Text)
            End If
        Else
            wDI = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmCreateKATOBOOK_001
            '初期選択するフォルダを設定する
            If wDI IsNot Nothing Then
                .SelectedPath = wDI.FullName
            End If

            'ダイアログを表示する
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'TextBoxに表示する
                TextBoxSourceDir.Text = .SelectedPath
            End If
        End With


    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : Book参照ボタン押し
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonGetBookDir_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetBookDir.Click
        ' Works like the source browser, for the output book folder and without the "*" handling.
        Dim wDI As DirectoryInfo

        If TextBoxBookDir.Text.Trim.Length > 0 Then
            wDI = New DirectoryInfo(TextBoxBookDir.Text)
        Else
            wDI = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmCreateKATOBOOK_002
            '初期選択するフォルダを設定する
            If wDI IsNot Nothing Then
                .SelectedPath = wDI.FullName
            End If

            'ダイアログを表示する
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                'TextBoxに表示する
                TextBoxBookDir.Text = .SelectedPath
            End If
        End With

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : ヘッダーメッセージをログ＆画面に出力する
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddHeaderMessages() As Integer
        ' Starts the run's log with a separator line, the start time (also shown in the log text
        ' box) and a blank line. Returns -1 only if one of these calls throws.
        Try
            ErrMsgs.Add("------------------------------------------------------------")
            UtilityFunctions.WriteMessageToLogAndScreen("  Publishing処理　開始時間:" & Date.Now.ToString(), Me.TextBoxLogMessage, Me, Me.ErrMsgs)

            ErrMsgs.Add("")

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : 起動時設定メッセージ準備
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddFirstMessages() As Integer
        ' Records a snapshot of the settings in ErrMsgs only, not on the screen. The snapshot
        ' lists the definition file, the illustration and PDF folders, the hot-link character
        ' rules, the length range as "[min-max]" (for example "[3-20]"), the on/off options, the
        ' excluded font types and sizes, and finally the source and book folders.
        Dim lHotLinkConfig As HotLinkConfiguration
        Dim Ix As Integer
        Try
            lHotLinkConfig = HotLinkConfig

            ErrMsgs.Add("<----　HotLink設定 ---->")
            ErrMsgs.Add("  " & My.Resources.AP_DEF & My.Resources.AP_C & lHotLinkConfig.PLDefinitionXML)
            ErrMsgs.Add("  " & My.Resources.AP_IllustFolder & My.Resources.AP_C)
            ' The index is shown as Ix + 1, so the first folder reads "No.1".
            For Ix = 0 To lHotLinkConfig.IllustFolderList.Length - 1
                ErrMsgs.Add("    No." & (Ix + 1).ToString & " " & lHotLinkConfig.IllustFolderList(Ix))
            Next Ix
            ErrMsgs.Add("  " & My.Resources.AP_PDFFolder & My.Resources.AP_C)
            For Ix = 0 To lHotLinkConfig.PDFFolderList.Length - 1
                ErrMsgs.Add("    No." & (Ix + 1).ToString & " " & lHotLinkConfig.PDFFolderList(Ix))
            Next Ix
            ErrMsgs.Add("")

            ErrMsgs.Add("  " & My.Resources.frmHotLinkTitle)
            ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelOKCharacters & My.Resources.AP_C & lHotLinkConfig.OKCharacters)
            ErrMsgs.Add("    " & My.Resources.frmHotLinkGroupBoxLength & ":[" & lHotLinkConfig.MinLength.ToString & "-" & lHotLinkConfig.MaxLength.ToString & "]")
            If lHotLinkConfig.Marge = True Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxMarge & My.Resources.AP_C & My.Resources.AP_Set)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxMarge & My.Resources.AP_C & My.Resources.AP_NotSet)
            End If
            ' A blank or space-only value is logged as not set.
            If lHotLinkConfig.DelimiterCharacters.Trim.Length > 0 Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelDelimiterCharacters & My.Resources.AP_C & lHotLinkConfig.DelimiterCharacters.ToString)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelDelimiterCharacters & My.Resources.AP_C & My.Resources.AP_NotSet)
            End If
            If lHotLinkConfig.NGCharacters.Trim.Length > 0 Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelNGCharacters & My.Resources.AP_C & lHotLinkConfig.NGCharacters.ToString)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelNGCharacters & My.Resources.AP_C & My.Resources.AP_NotSet)
            End If
            If lHotLinkConfig.NoParts = True Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxNoParts & My.Resources.AP_C & My.Resources.AP_Handle)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxNoParts & My.Resources.AP_C & My.Resources.AP_NotHandle)
            End If
            If lHotLinkConfig.InsertMODFile = True Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxInsertMODFile & My.Resources.AP_C & My.Resources.AP_Create)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxInsertMODFile & My.Resources.AP_C & My.Resources.AP_NotCreate)
            End If
            For Ix = 0 To lHotLinkConfig.ExceptFontType.Length - 1
                ErrMsgs.Add("    " & My.Resources.frmHotLinkExceptFontType & My.Resources.AP_C & lHotLinkConfig.ExceptFontType(Ix))
            Next
            For Ix = 0 To lHotLinkConfig.ExceptFontSize.Length - 1
                ErrMsgs.Add("    " & My.Resources.frmHotLinkExceptFontSize & My.Resources.AP_C & lHotLinkConfig.ExceptFontSize(Ix))
            Next
            If lHotLinkConfig.SetZip = True Then
                ErrMsgs.Add("    " & My.Resources.frmHotLinkZip & My.Resources.AP_C & My.Resources.AP_Handle)
            Else
                ErrMsgs.Add("    " & My.Resources.frmHotLinkZip & My.Resources.AP_C & My.Resources.AP_NotHandle)
            End If

            ErrMsgs.Add("")
            ErrMsgs.Add(My.Resources.AP_LeftDecoration & My.Resources.AP_StartCreatePage & My.Resources.AP_RightDecoration)
            ErrMsgs.Add("  " & My.Resources.AP_PLFolder & My.Resources.AP_C & lHotLinkConfig.JALVOTECSrc)
            ErrMsgs.Add("  " & My.Resources.AP_BookFolder & My.Resources.AP_C & lHotLinkConfig.JALVOTECBook)
            ErrMsgs.Add("")

            lHotLinkConfig = Nothing

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : エラーログファイル作成
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateErrorLog() As Integer
        ' Writes each collected message to Error.txt in OutputDI using Encoding.Default. Returns
        ' -1 when GetErrMessages gives Nothing or when writing throws. It must run after OutputDI
        ' has been created and before ErrMsgs.Clear.
        Try
            ' FileMode.Create creates the file or truncates an existing one, so the file exists
            ' even when the message list turns out to be Nothing.
            Dim eStream As New StreamWriter(New FileStream(OutputDI.FullName & "\Error.txt", FileMode.Create), System.Text.Encoding.Default)
            Dim sLine As String()
            Dim Ix As Integer

            sLine = ErrMsgs.GetErrMessages
            If sLine Is Nothing Then
                Return -1
            Else
                For Ix = 0 To sLine.Length - 1
                    eStream.WriteLine(sLine(Ix))
                Next
                eStream.Close()
                Return 0
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : 定義ファイルチェック
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CheckDF() As Integer
        ' Loads the definition file named in the INI and decides whether the run may go on. A
        ' non-negative result passes. -1 logs a warning to ErrMsgs in both modes and still passes.
        ' -2 stops with -1 when the book, page or parts item array exists but is empty, and passes
        ' otherwise. Results below -2, and exceptions, stop the run. The DefinitionXML built here
        ' is the one the later steps read.
        Dim ivRc As Integer
        Try
            ' A fresh message list for each run, made before the definition warning is added.
            ErrMsgs = New ErrMessages
            DeFXml = New DefinitionXML
            ' The path comes from HotLinkConfig, which ButtonPublishing has just reloaded from the
            ' INI.
            DeFXml.DefinitionFileInfo = New FileInfo(HotLinkConfig.PLDefinitionXML)
            ivRc = DeFXml.LoadDefinitionFile()
            Select Case ivRc
                ' Case Is > -1 covers 0 and every positive code.
                Case Is > -1
                    Return 0
                Case -1
                    ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_InvalidExtraDefinition & My.Resources.AP_PleaseCheck)
                    Return 0
                Case -2
                    ' An item array that is Nothing is not treated as empty here; only a
                    ' zero-length array stops the run.
                    If DeFXml.BookDefItems IsNot Nothing AndAlso DeFXml.BookDefItems.Length = 0 Then
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFBookItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                        Else
                            MsgBox(My.Resources.AP_DEFBookItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                        End If
                        Return -1
                    End If
                    '
                    If DeFXml.PageDefitems IsNot Nothing AndAlso DeFXml.PageDefitems.Length = 0 Then
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFPageItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                        Else
                            MsgBox(My.Resources.AP_DEFPageItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                        End If
                        Return -1
                    End If
                    If DeFXml.PartsDefItems IsNot Nothing AndAlso DeFXml.PartsDefItems.Length = 0 Then
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFPLItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                        Else
                            MsgBox(My.Resources.AP_DEFPLItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                        End If
                        Return -1
                    End If
                Case Is < -2
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                    Else
                        MsgBox(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                    End If
                    Return -1
            End Select
            Return 0
        Catch ex As Exception
            If CmdLine = True Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_ProcessStop)
            Else
                MsgBox(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_ProcessStop & ex.Message, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
            End If
            Return -1
        End Try
    End Function


    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : Publishingボタン押し
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Sub ButtonPublishing_Click(sender As System.Object, e As System.EventArgs) Handles ButtonPublishing.Click
        ' Validates everything on the UI thread before the background run starts: the INI, the
        ' definition file, the source folder, the book folder, and then the definition contents
        ' through CheckDF. Any failure exits with the form still enabled. Only when every check
        ' passes does it disable the form and start BackgroundWorker1.
        Try
            Dim ivRc As Integer
            Dim wstr As String
            Dim Sp() As String
            wstr = ""
            CPFlg = True
            '
            ivRc = LoadBrideliaINIFile()
            ' Reloading the INI replaces HotLinkConfig, so any folder values typed since the last
            ' save are not in it. They are copied in again from the text boxes further down.
            If ivRc <> 0 Then
                Exit Sub
            End If
            '
            ivRc = CheckDefinitionXmlExists()
            If ivRc <> 0 Then
                Exit Sub
            End If
            '

            'マルチフラッグチェック＆SOURCE存在チェック
            If TextBoxSourceDir.Text.Trim.Length > 0 Then
                ' Multi-book mode is chosen when the last backslash-separated segment is exactly
                ' "*". Example: "C:\Books\*" (10 characters) splits into {"C:","Books","*"}, and
                ' Mid keeps characters 1 to 8, which is "C:\Books", dropping the "\*". "C:\Books*"
                ' ends in the segment "Books*", so it is taken as a single folder path.
                Sp = TextBoxSourceDir.Text.Trim.Split("\"c)
                If Sp(Sp.Length - 1) = "*" Then
                    wstr = Mid(TextBoxSourceDir.Text.Trim, 1, TextBoxSourceDir.Text.Trim.Length - 2)
                    MultBooks = True
                Else
                    wstr = TextBoxSourceDir.Text.Trim
                    MultBooks = False
                End If
                If Directory.Exists(wstr.Trim) = False Then
                    MessageBox.Show(My.Resources.frmCreateKATOBOOK_001 & "が存在しません。確認してください。", My.Resources.AP_Check, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                MessageBox.Show(My.Resources.frmCreateKATOBOOK_001 & "が未定義です。確認してください。", My.Resources.AP_Check, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            If TextBoxBookDir.Text.Trim.Length > 0 Then
                ' The output folder has to exist at this point; the run then creates its
                ' timestamped subfolder inside it.
                If Directory.Exists(TextBoxBookDir.Text.Trim) = False Then
                    MessageBox.Show(My.Resources.frmCreateKATOBOOK_002 & "が存在しません。確認してください。", My.Resources.AP_Check, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            Else
                MessageBox.Show(My.Resources.frmCreateKATOBOOK_002 & "が未定義です。確認してください。", My.Resources.AP_Check, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            '
            HotLinkConfig.JALVOTECSrc = TextBoxSourceDir.Text.Trim 'BOOKソースフォルダ
            ' Only the in-memory settings are updated here. AddFirstMessages logs these values,
            ' and ButtonEnd writes them to the INI.
            HotLinkConfig.JALVOTECBook = TextBoxBookDir.Text.Trim 'BOOK出力フォルダ
            '
            ivRc = CheckDF()
            If ivRc <> 0 Then
                Exit Sub
            End If


            'リピート対策
            If CheckBoxReferenceBook.Checked Then
                ' The check boxes are read here on the UI thread and kept in fields, and
                ' CreateIndex uses those fields while the worker runs.
                RefBookflg = True
            Else
                RefBookflg = False
            End If
            'リピート対策
            If CheckBoxDrrivedBook.Checked Then
                DerBookflg = True
            Else
                DerBookflg = False
            End If

            Cursor = Cursors.WaitCursor
            ' Disabling the whole form prevents a second Publishing click from calling
            ' RunWorkerAsync while the worker is busy. RunWorkerCompleted enables the form again.
            Me.Enabled = False

            BackgroundWorker1.RunWorkerAsync()


        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Runs the publish on the worker thread, then asks whether to open the error log. If
    ''' CreateJALVOTECBooks returns 0 the success text is shown, otherwise the failure text.
    ''' Choosing Yes starts Notepad with this run's Error.txt as its argument.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim wDlgRC As DialogResult
            Dim ivRc As Integer
            '
            ivRc = CreateJALVOTECBooks()

            If ivRc = 0 Then
                wDlgRC = MessageBox.Show(My.Resources.frmCreatePage_006 & My.Resources.AP_ShowErrorLog1, My.Resources.AP_brideliaPublisher, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                wDlgRC = MessageBox.Show(My.Resources.frmCreatePage_007 & My.Resources.AP_ShowErrorLog1, My.Resources.AP_brideliaPublisher, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If wDlgRC = System.Windows.Forms.DialogResult.Yes Then
                Dim pStartInfo As New ProcessStartInfo()
                pStartInfo.FileName = "Notepad"
                ' Error.txt sits in this run's timestamped folder, which OutputDI points to once
                ' CreateJALVOTECBooks has created it.
                pStartInfo.Arguments = OutputDI.FullName & "\Error.txt"
                pStartInfo.CreateNoWindow = True
                pStartInfo.UseShellExecute = False
                pStartInfo.ErrorDialog = True
                pStartInfo.WindowStyle = ProcessWindowStyle.Normal
                Process.Start(pStartInfo)
            End If

        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after DoWork ends. It restores the cursor, writes the done text,
    ''' enables the form again and then clears the log box.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Cursor = Cursors.Default
        UtilityFunctions.SetText(My.Resources.AP_Done, Me.TextBoxLogMessage, Me)
        Me.Enabled = True
        UtilityFunctions.SetText("", Me.TextBoxLogMessage, Me)

    End Sub

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : KATOﾌﾞｯｸ作成
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateJALVOTECBooks() As Integer
        ' Runs one publish: the log that CheckDF began, one timestamped output folder, one
        ' CreateIndex per book, then Error.txt. A failure in one book is logged, and the next book
        ' still runs.
        Dim ivRc As Integer
        ' Both counters are kept as strings for the "(n/total)" progress line. BookNo is advanced
        ' by adding 1 to its numeric value, so "1" becomes "2".
        Dim BookCount As String   '今の処理ブック全体数
        Dim BookNo As String  '今の処理ブック番目

        Try
            ' CheckDF made this run's message list.
            ivRc = AddHeaderMessages()

            ivRc = AddFirstMessages()
            ' Uses the same "\*" stripping as ButtonPublishing: the last two characters of the
            ' trimmed text are dropped. The path is read again from the text box, which the
            ' disabled form keeps unchanged during the run.
            If MultBooks = True Then
                SourceDI = New DirectoryInfo(Mid(Me.TextBoxSourceDir.Text.Trim, 1, Me.TextBoxSourceDir.Text.Trim.Length - 2))
            Else
                SourceDI = New DirectoryInfo(Me.TextBoxSourceDir.Text.Trim)
            End If

            ' 出力ルートフォルダ作成   /yyyyMMddHHmmss
            OutputDI = New DirectoryInfo(Me.TextBoxBookDir.Text.Trim & "\" & Format(System.DateTime.Now, "yyyyMMddHHmmss"))
            ' The folder is named after the current time to the second in the yyyyMMddHHmmss
            ' format (14 digits), so each click writes into a new folder under the book folder.
            ' Create also makes any missing parent folders.
            OutputDI.Create()

            If MultBooks = True Then ' 複数ブック選択の場合
                ' Each immediate subfolder of the source root is handled as one book with its own
                ' TOC and PL folders. With three subfolders the log shows "(1/3)", "(2/3)" and
                ' "(3/3)".
                BookCount = CStr(SourceDI.GetDirectories.Length)
                BookNo = CStr(1)
                For Each wSubDI As DirectoryInfo In SourceDI.GetDirectories
                    '-------------------------------------------------
                    '　画面のログに表示　複数ブック場合
                    '-------------------------------------------------
                    UtilityFunctions.WriteMessageToLogAndScreen("", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("(" & BookNo.ToString & "/" & BookCount.ToString & ")  " & wSubDI.FullName, Me.TextBoxLogMessage, Me, Me.ErrMsgs)

                    '-------------------------------------------------
                    ' インデックファイル作成する
                    '-------------------------------------------------
                    SourceDIMulti = wSubDI
                    ' SourceDIMulti must be set before CreateIndex is called, because
                    ' CreateJALVOTECIndex builds the main book's PL path from it.
                    TOCDI = New DirectoryInfo(wSubDI.FullName & "\TOC")
                    ivRc = CreateIndex(TOCDI)

                    BookNo = CStr(BookNo + 1)
                Next
            Else
                '-------------------------------------------------
                '　画面のログに表示　単一ブックの場合
                '-------------------------------------------------
                UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                ' A single book uses SourceDI itself; its TOC and PL folders sit directly inside
                ' it.
                UtilityFunctions.WriteMessageToLogAndScreen("(1/1)  " & SourceDI.FullName, Me.TextBoxLogMessage, Me, Me.ErrMsgs)

                '-------------------------------------------------
                ' インデックファイル作成する
                '-------------------------------------------------
                TOCDI = New DirectoryInfo(SourceDI.FullName & "\TOC")
                ivRc = CreateIndex(TOCDI)
            End If

            '-------------------------------------------------
            ' 画面のログに表示　終了処理
            '-------------------------------------------------
            UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
            UtilityFunctions.WriteMessageToLogAndScreen("  Publishing処理　終了時間:  " & My.Resources.AP_C & Date.Now.ToString(), Me.TextBoxLogMessage, Me, Me.ErrMsgs)

            ' The end time and the separator have to be logged before Error.txt is written,
            ' because CreateErrorLog saves the list as it stands at that moment and the list is
            ' cleared right afterwards.
            UtilityFunctions.WriteSeparatorToLogAndScreen(Me.TextBoxLogMessage, Me, Me.ErrMsgs)


            'エラーログ作成
            ivRc = CreateErrorLog()

            'エラーオブジェクトクリア
            ivRc = ErrMsgs.Clear()

        Catch ex As Exception
            ' Reached when a step throws outside its own handler. The remaining steps are skipped,
            ' including writing Error.txt if that has not happened yet, and the message box is
            ' raised from the worker thread.
            MsgBox("KATOﾌﾞｯｸ作成で次のｴﾗｰが発生しました。" & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : ページを生成する
    ' 機能  : （PLフォルダ内のパーツリストを順次ロード、作成）
    ' 返り値: 
    ' 引数  : 
    ' 備考  :　パーツリストＴＸＴ　１ファイル：　１ページ
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreatePages() As Integer
        ' Builds the main book's pages. One CreatePL is made per parts-list text file in PLDI;
        ' each page is saved as page XML, hot-linked SVG and PDF files in BookDI and registered
        ' with a CreateUpPageBookIndex. Afterwards the page IDs and counts are copied into
        ' PAGE_Dat, an empty .mod file is written if InsertMODFile is set, and the page info table
        ' is added when a page succeeded. Requires BookID from LoadIndexFile. Returns -1 only when
        ' an exception escapes.
        Dim ivRc As Integer
        Dim ix As Integer
        Dim dIx As Long
        Dim PLFileCount As Integer
        Dim wCreatePL As CreatePL
        Dim wPageCount As Long
        Dim bFoundOnce As Boolean
        Dim wLINKLISTFI, wOPTIONFI As FileInfo      'リンクリスト


        Try
            Dim FileSizeUP As Long = 290000000  '290MB

            ' PLフォルダ内のPLファイルリストを作成　PLFI()  PLFileList
            ivRc = GetPLFI()

            ' The result of GetPLFI is not checked here. When there are no parts lists, or the PL
            ' folder is missing, PLFI is left as an empty array and the loop below does nothing.
            ' The page index helper gets this book's ID and registration date and is loaded before
            ' any page is added.
            Dim wCreateUpPageBookIndex As New CreateUpPageBookIndex

            wCreateUpPageBookIndex.BookID = BookID
            wCreateUpPageBookIndex.RegDate = RegDateAndTime
            wCreateUpPageBookIndex.LoadUpPageBookIndexXml()

            ' This is the folder CreateJALVOTECIndex created for the main book. Page XML, SVG and
            ' PDF files are saved into it.
            BookDI = New DirectoryInfo(OutputDI.FullName & "\" & BookID)

            wPageCount = 0
            ix = 0
            PLFileCount = 1
            bFoundOnce = False

            ErrMsgs.Add("")
            UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)

            UtilityFunctions.WriteMessageToLogAndScreen("部品表処理　開始時間:" & Date.Now.ToString(), Me.TextBoxLogMessage, Me, Me.ErrMsgs)

            ' Reset to 0 before any page is added; the value it holds after the loop sets the size
            ' of PAGE_Dat.
            wCreateUpPageBookIndex.PAGEdatCnt = 0

            ' For Each runs over the form-level PLFI with wPLFI as the loop variable. PLFileCount
            ' only numbers the progress lines, for example "(2 / 5) P02.txt".
            For Each wPLFI In PLFI
                ErrMsgs.Add("------------------------------------------------------------")
                UtilityFunctions.WriteMessageToLogAndScreen("(" & PLFileCount.ToString & " / " & PLFI.Length.ToString & ") " & wPLFI.Name, Me.TextBoxLogMessage, Me, Me.ErrMsgs)

                UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-1", Me.TextBoxLogMessage, Me)
                If StrConv(wPLFI.Extension, vbLowerCase) = ".txt" Then
                    ' A new CreatePL is made for each file, so no state carries over from one
                    ' parts list to the next. It gets the definition, the settings, the
                    ' registration date and the Create flag, plus the matching link and option
                    ' files when GetLinkListFile and GetOptionListFile find them.
                    wCreatePL = New CreatePL()

                    wCreatePL.PLFileInfo = wPLFI
                    wCreatePL.DefnitionXml = DeFXml
                    wCreatePL.HotLinkConfig = HotLinkConfig
                    wCreatePL.RegDate = RegDateAndTime
                    wCreatePL.Create = CPFlg
                    wLINKLISTFI = GetLinkListFile(wPLFI)
                    If Not wLINKLISTFI Is Nothing Then
                        wCreatePL.LinkListFI = wLINKLISTFI
                    End If
                    wOPTIONFI = GetOptionListFile(wPLFI)
                    If Not wOPTIONFI Is Nothing Then
                        wCreatePL.OptionListFI = wOPTIONFI
                    End If

                    UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-2", Me.TextBoxLogMessage, Me)

                    ' Only a page that CreatePage built (result 0) is saved and registered. On any
                    ' other result the page is skipped, but its messages are still copied into the
                    ' run log below.
                    ivRc = wCreatePL.CreatePage()
                    If ivRc = 0 Then
                        UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-3", Me.TextBoxLogMessage, Me)
                        UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-4", Me.TextBoxLogMessage, Me)
                        wCreatePL.PLXmlSaveDirectoryInfo = BookDI
                        UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-5", Me.TextBoxLogMessage, Me)
                        ivRc = wCreatePL.SavePLXml()
                        ' SVGファイル生成
                        UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-6", Me.TextBoxLogMessage, Me)
                        ' AddPageElement is called once the XML, SVG and PDF save calls return,
                        ' whatever codes they give.
                        ivRc = wCreatePL.SaveHotLinkedSvgFiles()
                        ' PDFファイル生成
                        ivRc = wCreatePL.SavePdfFiles()

                        UtilityFunctions.DebugWriteCurrentTimeToScreen("POINT-7", Me.TextBoxLogMessage, Me)

                        ' PAGE_ID記録配列にページID を追加する
                        ivRc = wCreateUpPageBookIndex.AddPageElement(wCreatePL)

                        ' Records that at least one page succeeded; the AddPageInfoTable step
                        ' below depends on this.
                        bFoundOnce = True
                    End If
                    ' ページ作成時のエラーをローカルエラーオブジェクトから移す
                    ivRc = GetErrorMsgs(wCreatePL.GetErrMessages)

                    wCreatePL = Nothing
                Else
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_004 & My.Resources.AP_PleaseCheck)
                End If

                PLFileCount = PLFileCount + 1
            Next

            ' Copies the helper's page list into the form's PAGE_Dat, starting from Nothing so
            ' that no entries of an earlier book remain. With PAGEdatCnt at 0 the array stays
            ' Nothing, and the loops in AddTOCRecElements run 0 To -1, so they do not touch it.
            ' Example: G01 with cnt "3" and G02 with cnt "1" give two entries, and a TOC row for
            ' G01 then yields pages G01_1 to G01_3.
            PAGEdatCnt = wCreateUpPageBookIndex.PAGEdatCnt
            PAGE_Dat = Nothing
            For dIx = 0 To PAGEdatCnt - 1
                ' ReDim Preserve grows the array by one element per pass and keeps the earlier
                ' entries.
                ReDim Preserve PAGE_Dat(dIx)

                PAGE_Dat(dIx).Initialize()
                PAGE_Dat(dIx).PAGEID = wCreateUpPageBookIndex.PAGE_Dat(dIx).PAGEID
                PAGE_Dat(dIx).cnt = wCreateUpPageBookIndex.PAGE_Dat(dIx).cnt
            Next

            ' .mod ファイルを出力する InsertMODFile == Trueの場合
            If HotLinkConfig.InsertMODFile Then
                ' The .mod marker is written into the main book folder after all pages are done. A
                ' failure is logged but does not stop the method.
                ivRc = SaveModFile(BookDI)
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 & My.Resources.AP_PleaseCheck)
                End If
            End If


            ' The page info table is added only when at least one page was built and
            ' MultiPublisher is False.
            If bFoundOnce = True Then
                ' MultiPublisher == Falseの場合　ページ情報テーブルを作成する
                If HotLinkConfig.MultiPublisher = False Then
                    ivRc = wCreateUpPageBookIndex.AddPageInfoTable()
                    If ivRc <> 0 Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_005)
                    End If
                End If
            End If
            ErrMsgs.Add("------------------------------------------------------------")
            UtilityFunctions.WriteMessageToLogAndScreen("部品表処理　終了時間:" & Date.Now.ToString(), Me.TextBoxLogMessage, Me, Me.ErrMsgs)


            ErrMsgs.Add("")

            Return 0

        Catch ex As Exception
            Return -1
        End Try
    End Function
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : PLリスト配列作成
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function GetPLFI() As Integer
        ' Sorts the .txt files of PLDI by the last underscore-separated part of the name before
        ' the first dot, compared in upper case. "P01_LINKLIST.txt" goes to LLFI, "P01_SN.txt" to
        ' SNFI, and "P01.txt" and "P01_A.txt" to PLFI. The form-level arrays are emptied first,
        ' so no file of an earlier book stays in them. Returns -1 when no parts list is found.
        Dim lPLFI As FileInfo
        ' A name without an underscore is its own kind: "P01.txt" gives the kind "P01" and goes to
        ' PLFI. Files of kind OPTION join the SN files in SNFI. Because only the text before the
        ' first dot is examined, "P01.A_LINKLIST.txt" gives the kind "P01" and is treated as a
        ' parts list.
        Dim LLIx, SNIx, PLIx As Integer
        Dim PLFIList() As FileInfo
        Dim PLSplit() As String
        Dim KindSplit() As String
        Dim wKind As String

        Try
            LLIx = 0
            SNIx = 0
            PLIx = 0
            PLFI = New FileInfo() {}
            LLFI = Nothing
            SNFI = Nothing
            ' GetFiles throws when PLDI does not exist. PLFI is already an empty array by then,
            ' and the Catch returns -1.
            PLFIList = PLDI.GetFiles()
            For Each lPLFI In PLFIList
                If StrConv(lPLFI.Extension, vbLowerCase) = ".txt" Then
                    PLSplit = Split(lPLFI.Name, ".")
                    KindSplit = Split(PLSplit(0), "_")

                    ' The kind is compared in upper case and the extension in lower case, so
                    ' "p01_linklist.TXT" counts as a LINKLIST file.
                    wKind = StrConv(KindSplit(UBound(KindSplit)), vbUpperCase)
                    '       リンクリストファイル(_LINKLIST.txt)、SNファイル以外はパーツリストリストへ
                    Select Case wKind
                        Case "LINKLIST"
                            ReDim Preserve LLFI(LLIx)
                            LLFI(LLIx) = lPLFI
                            LLIx = LLIx + 1
                        Case "SN", "OPTION"
                            ReDim Preserve SNFI(SNIx)
                            SNFI(SNIx) = lPLFI
                            SNIx = SNIx + 1
                        Case Else
                            ReDim Preserve PLFI(PLIx)
                            PLFI(PLIx) = lPLFI
                            PLIx = PLIx + 1
                    End Select
                End If
            Next

            If PLFI.Length > 0 Then
                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : 部品表ページエラーメッセージ取得
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function GetErrorMsgs(ByVal wErrMsg As ErrMessages) As Integer
        ' Appends the messages collected by one CreatePL to the run log, keeping their order.
        ' Returns -1 when the source list gives Nothing; CreatePages ignores the result.
        Dim ivErrMsgs() As String
        Dim Ix As Integer
        Try
            ivErrMsgs = wErrMsg.GetErrMessages
            If ivErrMsgs Is Nothing Then
                Return -1
            End If
            For Ix = 0 To ivErrMsgs.Length - 1
                ErrMsgs.Add(ivErrMsgs(Ix))
            Next
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : .mod ファイルを作成する
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function SaveModFile(ByVal wDI As DirectoryInfo) As Integer
        ' Creates an empty file named ".mod", with no base name, in the given folder, replacing
        ' any file of that name. Returns 0 on success, -2 when the folder is Nothing or does not
        ' exist, and -1 when creating the file throws. Callers log an error for any nonzero result
        ' and carry on.
        Try
            If wDI IsNot Nothing Then
                If wDI.Exists Then
                    Dim ModFW As StreamWriter
                    ModFW = File.CreateText(wDI.FullName & "\" & ".mod")
                    ModFW.Close()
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

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : リンクリストファイル情報取得
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function GetLinkListFile(ByVal wPLFI As FileInfo) As FileInfo
        ' Finds the LINKLIST file that belongs to a parts list. It compares the parts-list name up
        ' to its first dot with the LINKLIST name minus its last 13 characters, ignoring case, and
        ' returns the first match. Example: for "P01.txt", Sp(0) is "P01"; "P01_LINKLIST.txt" has
        ' 16 characters, Left 3 gives "P01" and Right 13 gives "_LINKLIST.txt", so it matches.
        ' Returns Nothing when LLFI is Nothing, when nothing matches, or on an exception.
        Dim Sp() As String
        Dim lWFI As FileInfo
        Try
            Sp = Split(wPLFI.Name, ".")
            '       リンクリストファイル情報取得（_LINKLIST.txt）
            If LLFI Is Nothing Then
                Return Nothing
            Else
                Dim wStr, wPara As String
                For Each lWFI In LLFI
                    ' The prefix has to equal the whole stem of the parts list, so "P01_A.txt"
                    ' needs "P01_A_LINKLIST.txt".
                    wStr = Strings.Left(lWFI.Name, lWFI.Name.Length - LLPara.Length)
                    wPara = Strings.Right(lWFI.Name, LLPara.Length)
                    If wPara.ToUpper = LLPara.ToUpper And wStr.ToUpper = Sp(0).ToUpper Then
                        Return lWFI
                    End If
                Next
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : オプションファイル情報取得
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function GetOptionListFile(ByVal wPLFI As FileInfo) As FileInfo
        ' Uses the same matching as GetLinkListFile, with the 11-character suffix "_OPTION.txt":
        ' for "P01.txt" the match is "P01_OPTION.txt".
        Dim Sp() As String
        Dim lWFI As FileInfo
        Try
            Sp = Split(wPLFI.Name, ".")
            '       オプションファイル情報取得（_OPTION.txt）
            If SNFI Is Nothing Then
                Return Nothing
            Else
                Dim wStr, wPara As String
                For Each lWFI In SNFI
                    wStr = Strings.Left(lWFI.Name, lWFI.Name.Length - SNPara.Length)
                    wPara = Strings.Right(lWFI.Name, SNPara.Length)
                    If wPara.ToUpper = SNPara.ToUpper And wStr.ToUpper = Sp(0).ToUpper Then
                        Return lWFI
                    End If
                Next
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックスファイル作成処理　と　ページ生成
    ' 機能  :  シーケンス：　ブック　指定パスのインデックスファイル作成＆ブックファイル生成
    '          　　　　　　　ページ　指定パスのPLリストファイルからページＸＭＬファイル生成
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateIndex(ByVal wDI As DirectoryInfo) As Integer
        ' Processes one book's TOC folder. RegDateTime and RegDateAndTime are set once here, so
        ' the main book and its reference and derived books share one timestamp. The first pass
        ' handles index.txt as the main book, which also builds its pages. The second pass handles
        ' names containing "reference_" or "derived_" when the matching check box was set. The
        ' main book has to come first: its CreatePages fills PAGE_Dat, which the derived books'
        ' TOC lookups read afterwards.
        Dim ivRc As Integer
        Dim ivFI As FileInfo

        Try
            Dim wFI() As FileInfo

            ' GetFiles throws if the TOC folder is missing; the empty Catch below then ends this
            ' book with no further message.
            wFI = wDI.GetFiles

            ' 実行時の時間に設定　ローカル時間
            RegDateTime = DateTime.Now
            RegDateAndTime = RegDateTime


            ' 本体ブック目次
            For Each ivFI In wFI
                ' The name is lower-cased before the comparison, so INDEX.TXT also counts as the
                ' main index.
                If ivFI.Name.ToLower = "index.txt" Then
                    UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("本体ﾌﾞｯｸ目次：" & ivFI.FullName, Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    ' 本体ブック目次インデックス作成処理
                    ivRc = CreateJALVOTECIndex(ivFI, True)
                    Exit For
                End If
            Next

            '------------------------------------------------------------
            ' リファレンスブック・派生ブック目次
            '------------------------------------------------------------
            For Each ivFI In wFI
                If ivFI.Name.ToLower = "index.txt" Then
                    '何もしない
                ElseIf ivFI.Name.ToLower.IndexOf("reference_") >= 0 And RefBookflg = True Then
                    UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("ﾘﾌｧﾚﾝｽﾌﾞｯｸ目次：" & ivFI.FullName, Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    ivRc = CreateJALVOTECIndexRefBook(ivFI)

                ElseIf ivFI.Name.ToLower.IndexOf("derived_") >= 0 And DerBookflg = True Then
                    UtilityFunctions.WriteMessageToLogAndScreen("------------------------------------------------------------", Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    UtilityFunctions.WriteMessageToLogAndScreen("派生ﾌﾞｯｸ目次：" & ivFI.FullName, Me.TextBoxLogMessage, Me, Me.ErrMsgs)
                    ' Derived books take the same path as the main book with MainBook False, so no
                    ' pages are built and MainBookID keeps its value.
                    ivRc = CreateJALVOTECIndex(ivFI, False)

                Else
                    '何もしない
                End If
            Next


        Catch ex As Exception

        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックス作成メイン処理（リファレンスブック）
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateJALVOTECIndexRefBook(ByVal wFI As FileInfo) As Integer
        ' Builds index.xml for a reference book: it reloads the INI, reads the index, starts a new
        ' document, adds the BOOK element and the reference-layout TOC, and saves into
        ' OutputDI\BookID. No pages are generated. Returns -1 when a step before saving fails.
        Dim ivRc As Integer

        Try
            ' LoadBrideliaINIFile replaces HotLinkConfig with a fresh copy for each index file, so
            ' each book is built with the INI as it stands at that moment.
            ivRc = LoadBrideliaINIFile()
            If ivRc <> 0 Then
                Return -1
            End If


            ' インデックスファイルの読み込み
            ivRc = LoadIndexFile(wFI, False)
            ' With MainBook False, LoadIndexFile sets BookID and leaves MainBookID unchanged.
            If ivRc = 0 Then
                ' Xmlドキュメントにルートエレメントを追加する
                ivRc = CreateIndexXmlRoot()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_001 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                ivRc = AddBookRecElements()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_002 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                ivRc = AddTOCRecElementsRefBook()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_002 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                If ivRc <> 0 Then
                    Return -1
                End If
            Else
                Return -1
            End If


            '------------------------------------------------------------
            ' リファレンスブックにはPLフォルダーが存在しないのでページ生成はしない
            '------------------------------------------------------------


            ' ＸＭＬ変換したデータをファイル保存する
            ivRc = SaveIndexBook(False)
            '------------------------------------------------------------
            ' リファレンスブックはBookDIを持っていない為、保存先を直接指定し保存する
            '------------------------------------------------------------
            ' .mod ファイルを出力する InsertMODFile == Trueの場合
            If HotLinkConfig.InsertMODFile Then
                ' BookDI is pointed at the reference book's folder, which SaveIndexBook(False) has
                ' just created, so SaveModFile finds it existing.
                BookDI = (New DirectoryInfo(OutputDI.FullName & "\" & BookID))
                ivRc = SaveModFile(BookDI)
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 & My.Resources.AP_PleaseCheck)
                End If
            End If


        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックス作成メイン処理
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateJALVOTECIndex(ByVal wFI As FileInfo, MainBook As Boolean) As Integer
        ' Shared path for the main book and derived books. After reloading the INI it reads the
        ' index to learn the book ID and creates OutputDI\<id>. For the main book it builds pages
        ' from the PL folder; for a derived book it writes the .mod file. It then reads the index
        ' again, builds the BOOK element and the TOC, and saves index.xml. For the main book,
        ' CreatePages must finish before AddTOCRecElements reads PAGE_Dat.
        Dim ivRc As Integer

        Try
            ivRc = LoadBrideliaINIFile()
            If ivRc <> 0 Then
                Return -1
            End If


            ' インデックスファイルの読み込み
            ivRc = LoadIndexFile(wFI, MainBook)

            'フォルダー作成
            If MainBook = True Then
                ' The folder is made before pages or .mod are written; SaveModFile returns -2 for
                ' a missing folder.
                System.IO.Directory.CreateDirectory(OutputDI.FullName & "\" & MainBookID)
            Else
                System.IO.Directory.CreateDirectory(OutputDI.FullName & "\" & BookID)
            End If

            '部品表作成
            If MainBook = True Then
                ' PLDI is the PL subfolder of the current book: under SourceDIMulti in multi-book
                ' mode, under SourceDI otherwise. CreatePages reads it through GetPLFI.
                If MultBooks = True Then
                    PLDI = New DirectoryInfo(SourceDIMulti.FullName & "\PL") 'PLフォルダーのパス
                    ivRc = CreatePages()
                Else
                    PLDI = New DirectoryInfo(SourceDI.FullName & "\PL") 'PLフォルダーのパス
                    ivRc = CreatePages()
                End If
            Else
                ' .mod ファイルを出力する InsertMODFile == Trueの場合
                If HotLinkConfig.InsertMODFile Then
                    BookDI = (New DirectoryInfo(OutputDI.FullName & "\" & BookID))
                    ivRc = SaveModFile(BookDI)
                    If ivRc <> 0 Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 & My.Resources.AP_PleaseCheck)
                    End If
                End If
            End If

            ' インデックスファイルの読み込み
            ivRc = LoadIndexFile(wFI, MainBook)
            ' The result of this second LoadIndexFile decides whether the index XML is built; -1
            ' ends the book without an index.xml.
            If ivRc = 0 Then
                ' Xmlドキュメントにルートエレメントを追加する
                ivRc = CreateIndexXmlRoot()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_001 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                ivRc = AddBookRecElements()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_002 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                ivRc = AddTOCRecElements()
                If ivRc <> 0 Then
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_002 & My.Resources.AP_ProcessStop)
                    Return -1
                End If

                If ivRc <> 0 Then
                    Return -1
                End If
            Else
                Return -1
            End If

            ' ＸＭＬ変換したデータをファイル保存する
            ivRc = SaveIndexBook(MainBook)

        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックスファイル読み込み
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 1行目はブック情報
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function LoadIndexFile(ByVal IndexFI As FileInfo, MainBook As Boolean) As Integer
        ' Reads the index text file line by line into IndexRecs, using UTF-8 when SetEncodeUTF8 is
        ' set and Encoding.Default otherwise. At least two lines are needed, the header and one
        ' TOC row; SetBookID then takes the book ID from the header. Returns 0 on success, -1 with
        ' a logged error otherwise, and Err.Number on an exception.
        Dim iStr As String
        Dim ix As Integer
        Dim ivRc As Integer

        Try
            If IndexFI.Exists Then
                Dim iStreamReader As StreamReader
                ix = 0

                If HotLinkConfig.SetEncodeUTF8 Then
                    iStreamReader = New StreamReader(IndexFI.FullName, Encoding.UTF8)
                Else
                    iStreamReader = New StreamReader(IndexFI.FullName, Encoding.Default)
                End If

                Do
                    iStr = iStreamReader.ReadLine
                    ' Under =, VB treats an empty String as equal to Nothing. The loop therefore
                    ' also ends at the first empty line, and a whitespace-only line ends it
                    ' through the Else below, so rows after a blank line are not read.
                    If iStr = Nothing Then
                        Exit Do
                    End If
                    If iStr.Trim.Length > 0 Then
                        ReDim Preserve IndexRecs(ix)
                        IndexRecs(ix) = iStr

                        ix = ix + 1
                    Else
                        Exit Do
                    End If
                Loop
                iStreamReader.Close()
                ' Example: a file with a header, three TOC rows and then a blank line gives ix = 4
                ' and goes on to SetBookID; a header alone gives ix = 1 and is rejected.
                Select Case ix
                    Case 0
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoRecordInIndex & My.Resources.AP_PleaseCheck)
                        Return -1
                    Case 1
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoPageDefRecordInIndex & My.Resources.AP_PleaseCheck)
                        Return -1
                    Case Is > 1
                        '------------------------------------------------------
                        '　書籍名チェック
                        '------------------------------------------------------
                        ivRc = SetBookID(MainBook)
                        If ivRc <> 0 Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NoBookIDInIndex & My.Resources.AP_ProcessStop)
                            Return -1
                        End If
                        Return 0
                End Select
            Else
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_NothingIndexFile & My.Resources.AP_PleaseCheck)
                Return -1
            End If
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : ブックIDを設定
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function SetBookID(ByVal MainBook As Boolean) As Integer
        ' Splits the header row on tabs and takes the column whose position matches the BOOK entry
        ' in DeFXml.BookDefItems. Example: BookDefItems {"TITLE","BOOK","FR_SERIAL"} and the
        ' header "Manual<tab>AB-12<tab>100" give BookID "AB-12"; for the main book, MainBookID
        ' gets the same value. Returns -1 when BOOK is not defined, when the value is blank, or
        ' when the header is too short and indexing throws.
        Try
            Dim colCode As String()
            Dim ix As Integer


            If IndexRecs(0).Trim.Length > 0 Then
                colCode = Split(IndexRecs(0), vbTab)

                ' Cleared first so that a value from an earlier book cannot survive a header
                ' without a BOOK column.
                BookID = ""
                For ix = 0 To DeFXml.BookDefItems.Length - 1
                    If DeFXml.BookDefItems(ix) = BookTag Then
                        If MainBook = True Then
                            MainBookID = colCode(ix)
                            BookID = colCode(ix)
                        Else
                            BookID = colCode(ix)
                        End If
                        Exit For
                    End If
                Next

                '書籍名チェック
                If BookID.Trim.Length > 0 Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックスXmlにルートエレメントを追加する
    ' 機能  : 
    ' 返り値: 
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function CreateIndexXmlRoot() As Integer
        ' Starts a new document with an empty PAGE_INDEX root for the current index file.
        ' AddBookRecElements and the TOC builders append to its DocumentElement, so they must run
        ' after this call.
        Try
            Dim RootNode As XmlNode

            '   PageRoot  Nodeを追加
            IndexDoc = New XmlDocument
            RootNode = IndexDoc.CreateElement(PageIndexTag)
            IndexDoc.AppendChild(RootNode)

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : XMLドキュメントにTOCレコードを追加する(リファレンスブック)
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddTOCRecElementsRefBook() As Integer
        ' Builds the reference-book TOC: one PAGE_GRP for each row whose column 1 is not blank,
        ' holding one PAGE per page counted in column 6. Columns used: 1 is the group ID, 4 the
        ' ID_BOOK text, 5 the base of ID_PAGE, 6 the page count after its first character, and
        ' 8/9/10 the JA/EN/ZH titles. Record 0, the header, is skipped. PAGE_Dat is not read, so
        ' page counts come from the index file alone.
        Try
            Dim PageGrpNode As XmlElement
            Dim PageNode As XmlElement
            Dim NodeText As XmlText
            Dim attribX As XmlNode
            Dim record As Long                 'レコード件
            Dim lRecord As String
            Dim Sp() As String
            Dim Ix As Long
            Dim ActualPageCnt As Long
            Dim JATitle, ENTitle, ZHTitle As XmlElement
            Dim LinkParts, IDBook, IDPage, IDNo As XmlElement

            JATitle = Nothing
            PageGrpNode = Nothing
            PageNode = Nothing
            LinkParts = Nothing

            record = 0
            For Each lRecord In IndexRecs
                If record = 0 Then   ' ヘッダー行なので次へ
                Else
                    Sp = lRecord.Split(ControlChars.Tab)
                    ' Widens the row to 15 elements so that column indexes up to 14 exist. Added
                    ' elements are empty strings, so short rows can be read like full ones.
                    ReDim Preserve Sp(14)
                    Sp = Array.ConvertAll(Sp, Function(s) If(s, ""))

                    ' A row with a blank column 1 produces no element.
                    If Sp(1).Trim.Length > 0 Then
                        PageGrpNode = IndexDoc.CreateElement(PageGrpTag)
                        attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                        attribX.Value = Sp(1).Trim
                        PageGrpNode.Attributes.SetNamedItem(attribX)

                        JATitle = IndexDoc.CreateElement(JATitleTag)
                        NodeText = IndexDoc.CreateTextNode(Sp(8).Trim)
                        JATitle.AppendChild(NodeText)
                        PageGrpNode.AppendChild(JATitle)

                        ENTitle = IndexDoc.CreateElement(ENTitleTag)
                        NodeText = IndexDoc.CreateTextNode(Sp(9).Trim)
                        ENTitle.AppendChild(NodeText)
                        PageGrpNode.AppendChild(ENTitle)

                        ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                        NodeText = IndexDoc.CreateTextNode(Sp(10).Trim)
                        ZHTitle.AppendChild(NodeText)
                        PageGrpNode.AppendChild(ZHTitle)

                        '
                        ' ActualPageCnt
                        '
                        ActualPageCnt = Mid(Sp(6).Trim(), 2)

                        ' The page count is column 6 without its first character, converted to
                        ' Long: a value such as "x3" gives 3 and pages _1 to _3. A blank column
                        ' leaves "", which cannot be converted, and the exception makes the method
                        ' return -1.
                        If ActualPageCnt = 0 Then ' Actual Page Count=0の場合でも1ページの行を追加する
                            ActualPageCnt = 1
                        End If

                        For Ix = 0 To ActualPageCnt - 1

                            PageNode = IndexDoc.CreateElement(PageTag)
                            attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                            ' Page IDs are the group ID plus "_" and a 1-based number, for example
                            ' "G01_2".
                            attribX.Value = Sp(1).Trim + "_" + (Ix + 1).ToString
                            PageNode.Attributes.SetNamedItem(attribX)
                            '
                            If ActualPageCnt > 1 Then   'ページが1以上の場合
                                JATitle = IndexDoc.CreateElement(JATitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(8).Trim + "(" + (Ix + 1).ToString + "/" + ActualPageCnt.ToString + ")")
                                JATitle.AppendChild(NodeText)
                                PageNode.AppendChild(JATitle)

                                ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(9).Trim + "(" + (Ix + 1).ToString + "/" + ActualPageCnt.ToString + ")")
                                ENTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ENTitle)

                                ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(10).Trim + "(" + (Ix + 1).ToString + "/" + ActualPageCnt.ToString + ")")
                                ZHTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ZHTitle)
                            Else
                                JATitle = IndexDoc.CreateElement(JATitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(8).Trim)
                                JATitle.AppendChild(NodeText)
                                PageNode.AppendChild(JATitle)

                                ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(9).Trim)
                                ENTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ENTitle)

                                ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(10).Trim)
                                ZHTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ZHTitle)
                            End If
                            '
                            LinkParts = IndexDoc.CreateElement(LinkPartsTag)
                            '
                            IDBook = IndexDoc.CreateElement(IDBookTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(4).Trim)
                            IDBook.AppendChild(NodeText)
                            LinkParts.AppendChild(IDBook)
                            '
                            IDPage = IndexDoc.CreateElement(IDPAGETag)
                            ' ID_PAGE uses column 5 with the same "_n" suffix, so it can differ
                            ' from the PAGE's own ID, which comes from column 1.
                            NodeText = IndexDoc.CreateTextNode(Sp(5).Trim + "_" + (Ix + 1).ToString)
                            IDPage.AppendChild(NodeText)
                            LinkParts.AppendChild(IDPage)
                            ' In case At MultiPublisher = True ＣategoryID = ジャンル番号設定
                            IDNo = IndexDoc.CreateElement(IDNoTag)
                            ' ID_NO is written as an empty element.
                            LinkParts.AppendChild(IDNo)

                            PageNode.AppendChild(LinkParts)
                            '
                            PageGrpNode.AppendChild(PageNode)

                        Next


                        ' Add Page Groupe Node 
                        IndexDoc.DocumentElement.AppendChild(PageGrpNode)
                    End If

                End If

                record = record + 1
            Next

            ' Appending a node that is already a child of the root moves it to the end. The last
            ' group is already there, so the document does not change.
            If PageGrpNode IsNot Nothing Then
                ' Add Pages Node
                IndexDoc.DocumentElement.AppendChild(PageGrpNode)
            End If

            Return 0

        Catch ex As Exception
            Return -1
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : XMLドキュメントにTOCレコードを追加する
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddTOCRecElements() As Integer
        ' Builds the TOC for the main book or a derived book in one of two layouts, chosen by the
        ' second index line. If that line's first column is "NOTHING" (any case), rows are flat
        ' page groups; otherwise a row with column 0 opens a chapter and the other rows are page
        ' groups grouped by part. Page counts come from PAGE_Dat; a page ID missing there gets one
        ' page with the suffix "_1". Returns -1 when there is no second line, when it is blank, or
        ' on an exception.
        Try
            Dim ChapNode As XmlElement
            Dim PartNode As XmlElement
            Dim PageGrpNode As XmlElement
            Dim PageNode As XmlElement
            Dim LinkParts As XmlElement
            Dim NodeText As XmlText
            Dim attribX As XmlNode
            Dim Text As String
            Dim Sp() As String
            Dim PrevChapNum As String = ""
            Dim PrevPartsCode As String = ""
            Dim LineCont As Long
            Dim Line2Info As Boolean                                                                        '2行目がNOTHINGであるか？のフラグ
            Dim JATitle, ENTitle, ZHTitle As XmlElement
            Dim PageNumber, Note1, Note2 As XmlElement
            Dim IDBook, IDPage, IDNo As XmlElement

            ChapNode = Nothing
            PartNode = Nothing
            PageGrpNode = Nothing
            PageNode = Nothing
            LinkParts = Nothing

            If IndexRecs.Length > 1 Then
                Text = IndexRecs(1)
                If Text.Trim.Length > 0 Then
                    Sp = Text.Split(ControlChars.Tab)
                    ' Only the first column of the second line is tested; that line is then
                    ' processed as a data row like the others.
                    If Sp(0).Trim.ToUpper = "NOTHING" Then
                        Line2Info = True
                    Else
                        Line2Info = False
                    End If

                Else
                    Return -1
                End If
            Else
                Return -1
            End If

            Dim Sp2 As String()
            Dim Ix As Long
            Dim wFoundIX As Long

            ' Flat layout columns: 3 is the group ID, 5/6/7 the JA/EN/ZH titles, and 11/12 the
            ' notes; PAGE_Number is left empty. A row with a blank column 3 adds nothing.
            If Line2Info = True Then
                LineCont = 0
                For Each Text In IndexRecs
                    If LineCont = 0 Then  '1行目 = ヘッダー
                        ' ヘッダー行なので次へ
                    Else
                        Sp = Text.Split(ControlChars.Tab)
                        ReDim Preserve Sp(14)
                        Sp = Array.ConvertAll(Sp, Function(s) If(s, ""))
                        If Sp(3).Trim.Length > 0 Then
                            PageGrpNode = IndexDoc.CreateElement(PageGrpTag)
                            attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                            attribX.Value = Sp(3).Trim
                            PageGrpNode.Attributes.SetNamedItem(attribX)

                            JATitle = IndexDoc.CreateElement(JATitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(5).Trim)
                            JATitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(JATitle)

                            ENTitle = IndexDoc.CreateElement(ENTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(6).Trim)
                            ENTitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(ENTitle)

                            ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(7).Trim)
                            ZHTitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(ZHTitle)

                            ' ページ生成時に作成したPAGE配列から該当ページIDを探す
                            wFoundIX = -1
                            ' Linear search of PAGE_Dat by page ID against the trimmed row value.
                            ' With PAGEdatCnt at 0 the loop does not run, and the row takes the
                            ' not-found branch.
                            For Ix = 0 To PAGEdatCnt - 1
                                If PAGE_Dat(Ix).PAGEID = Sp(3).Trim Then
                                    wFoundIX = Ix
                                    Exit For
                                End If
                            Next

                            If wFoundIX = -1 Then
                                PageNode = IndexDoc.CreateElement(PageTag)
                                attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                                attribX.Value = Sp(3).Trim & "_1"
                                PageNode.Attributes.SetNamedItem(attribX)

                                PageNumber = IndexDoc.CreateElement(PAGENumberTag)
                                NodeText = IndexDoc.CreateTextNode("")
                                PageNumber.AppendChild(NodeText)
                                PageNode.AppendChild(PageNumber)

                                JATitle = IndexDoc.CreateElement(JATitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(5).Trim)
                                JATitle.AppendChild(NodeText)
                                PageNode.AppendChild(JATitle)

                                ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(6).Trim)
                                ENTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ENTitle)

                                ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(7).Trim)
                                ZHTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ZHTitle)

                                Note1 = IndexDoc.CreateElement(NOTE1Tag)
                                NodeText = IndexDoc.CreateTextNode(Sp(11).Trim)
                                Note1.AppendChild(NodeText)
                                PageNode.AppendChild(Note1)

                                Note2 = IndexDoc.CreateElement(NOTE2Tag)
                                NodeText = IndexDoc.CreateTextNode(Sp(12).Trim)
                                Note2.AppendChild(NodeText)
                                PageNode.AppendChild(Note2)

                                LinkParts = IndexDoc.CreateElement(LinkPartsTag)
                                '
                                Sp2 = BookID.Trim.Split("-"c)
                                ' ID_BOOK is the part of BookID before its hyphen, and the
                                ' LinkParts block is added only when BookID contains exactly one
                                ' hyphen. "AB-12" gives ID_BOOK "AB"; "AB" or "A-B-12" leaves the
                                ' page without LinkParts.
                                If Sp2.Length > 2 Or Sp2.Length < 2 Then
                                    ' エラー
                                Else
                                    IDBook = IndexDoc.CreateElement(IDBookTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp2(0).Trim)
                                    IDBook.AppendChild(NodeText)
                                    LinkParts.AppendChild(IDBook)

                                    IDPage = IndexDoc.CreateElement(IDPAGETag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(3).Trim & "_1")
                                    IDPage.AppendChild(NodeText)
                                    LinkParts.AppendChild(IDPage)

                                    IDNo = IndexDoc.CreateElement(IDNoTag)
                                    LinkParts.AppendChild(IDNo)

                                    PageNode.AppendChild(LinkParts)
                                End If
                                PageGrpNode.AppendChild(PageNode)
                            Else
                                ' A found entry yields cnt pages, with cnt converted from the
                                ' String field. For example, cnt "3" gives the IDs "G01_1" to
                                ' "G01_3" and titles ending "(1/3)" to "(3/3)".
                                For Ix = 1 To PAGE_Dat(wFoundIX).cnt
                                    PageNode = IndexDoc.CreateElement(PageTag)
                                    attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                                    attribX.Value = Sp(3).Trim & "_" & Ix.ToString
                                    PageNode.Attributes.SetNamedItem(attribX)

                                    PageNumber = IndexDoc.CreateElement(PAGENumberTag)
                                    NodeText = IndexDoc.CreateTextNode("")
                                    PageNumber.AppendChild(NodeText)
                                    PageNode.AppendChild(PageNumber)

                                    JATitle = IndexDoc.CreateElement(JATitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(5).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    JATitle.AppendChild(NodeText)
                                    PageNode.AppendChild(JATitle)

                                    ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(6).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    ENTitle.AppendChild(NodeText)
                                    PageNode.AppendChild(ENTitle)

                                    ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(7).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    ZHTitle.AppendChild(NodeText)
                                    PageNode.AppendChild(ZHTitle)

                                    Note1 = IndexDoc.CreateElement(NOTE1Tag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(11).Trim)
                                    Note1.AppendChild(NodeText)
                                    PageNode.AppendChild(Note1)

                                    Note2 = IndexDoc.CreateElement(NOTE2Tag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(12).Trim)
                                    Note2.AppendChild(NodeText)
                                    PageNode.AppendChild(Note2)

                                    LinkParts = IndexDoc.CreateElement(LinkPartsTag)
                                    '
                                    Sp2 = BookID.Trim.Split("-"c)
                                    If Sp2.Length > 2 Or Sp2.Length < 2 Then
                                        ' エラー
                                    Else
                                        IDBook = IndexDoc.CreateElement(IDBookTag)
                                        NodeText = IndexDoc.CreateTextNode(Sp2(0).Trim)
                                        IDBook.AppendChild(NodeText)
                                        LinkParts.AppendChild(IDBook)

                                        IDPage = IndexDoc.CreateElement(IDPAGETag)
                                        NodeText = IndexDoc.CreateTextNode(Sp(3).Trim & "_" & Ix.ToString)
                                        IDPage.AppendChild(NodeText)
                                        LinkParts.AppendChild(IDPage)

                                        IDNo = IndexDoc.CreateElement(IDNoTag)
                                        LinkParts.AppendChild(IDNo)

                                        PageNode.AppendChild(LinkParts)
                                    End If
                                    PageGrpNode.AppendChild(PageNode)
                                Next Ix
                            End If

                            ' When at least one page was added, PageNode is already this group's
                            ' last child, so this append leaves the order unchanged.
                            PageGrpNode.AppendChild(PageNode)
                            IndexDoc.DocumentElement.AppendChild(PageGrpNode)
                        End If
                    End If
                    LineCont = LineCont + 1
                Next
                ' The move-to-end effect applies here as well; the last group is already last.
                If PageGrpNode IsNot Nothing Then
                    IndexDoc.DocumentElement.AppendChild(PageGrpNode)
                End If
            Else
                ' Chapter layout: a row with column 0 filled is a chapter (0 is the ID, 1/2/3 the
                ' titles). Other rows are pages, grouped under a part taken from column 1 (titles
                ' in 2/3/4); for those rows, 5 is the group ID, 6 the page number, 7/8/9 the
                ' titles and 13/14 the notes. A chapter row must come before the first page row,
                ' because closing a part appends it to ChapNode.
                LineCont = 0
                For Each Text In IndexRecs
                    If LineCont = 0 Then  '1行目 = ヘッダー
                        ' ヘッダー行なので次へ
                    Else
                        Sp = Text.Split(ControlChars.Tab)
                        ReDim Preserve Sp(14)
                        Sp = Array.ConvertAll(Sp, Function(s) If(s, ""))

                        If Sp(0).Trim.Length > 0 Then
                            ' A new chapter closes the previous one: the pending part is attached
                            ' to it, PrevPartsCode is reset so that the next page row with a part
                            ' code opens a new part, and the chapter is added to the root.
                            If PrevChapNum.Trim.Length > 0 Then  '前回のCHAPを確定する
                                If PartNode IsNot Nothing Then
                                    ChapNode.AppendChild(PartNode)
                                    PrevPartsCode = ""
                                End If
                                IndexDoc.DocumentElement.AppendChild(ChapNode)
                            End If

                            ChapNode = IndexDoc.CreateElement(ChapTag)
                            attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                            attribX.Value = Sp(0).Trim
                            ChapNode.Attributes.SetNamedItem(attribX)

                            JATitle = IndexDoc.CreateElement(JATitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(1).Trim)
                            JATitle.AppendChild(NodeText)
                            ChapNode.AppendChild(JATitle)

                            ENTitle = IndexDoc.CreateElement(ENTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(2).Trim)
                            ENTitle.AppendChild(NodeText)
                            ChapNode.AppendChild(ENTitle)

                            ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(3).Trim)
                            ZHTitle.AppendChild(NodeText)
                            ChapNode.AppendChild(ZHTitle)

                            ' PrevChapNum keeps the untrimmed column; it only serves to tell
                            ' whether a chapter has been opened yet.
                            PrevChapNum = Sp(0)

                        Else
                            ' Consecutive page rows with the same column-1 code share one part
                            ' element. Example: codes A, A, B under chapter 01 give part A with
                            ' two groups and part B with one. A is attached to 01 when B starts,
                            ' and B when the next chapter row arrives or the rows end. The part is
                            ' created with ChapTag, so it appears as a CHAP nested inside its
                            ' chapter.
                            If PrevPartsCode <> Sp(1) Then      '前回パーツコードと今回パーツコードを比較
                                If PrevPartsCode <> "" Then
                                    ChapNode.AppendChild(PartNode)
                                End If
                                PartNode = IndexDoc.CreateElement(ChapTag)
                                attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                                attribX.Value = Sp(1).Trim
                                PartNode.Attributes.SetNamedItem(attribX)

                                JATitle = IndexDoc.CreateElement(JATitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(2).Trim)
                                JATitle.AppendChild(NodeText)
                                PartNode.AppendChild(JATitle)

                                ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(3).Trim)
                                ENTitle.AppendChild(NodeText)
                                PartNode.AppendChild(ENTitle)

                                ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(4).Trim)
                                ZHTitle.AppendChild(NodeText)
                                PartNode.AppendChild(ZHTitle)
                                PrevPartsCode = Sp(1)             '今回PartCodeを保存
                            End If


                            'ページグループ
                            PageGrpNode = IndexDoc.CreateElement(PageGrpTag)
                            attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                            attribX.Value = Sp(5).Trim
                            PageGrpNode.Attributes.SetNamedItem(attribX)

                            JATitle = IndexDoc.CreateElement(JATitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(7).Trim)
                            JATitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(JATitle)

                            ENTitle = IndexDoc.CreateElement(ENTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(8).Trim)
                            ENTitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(ENTitle)

                            ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                            NodeText = IndexDoc.CreateTextNode(Sp(9).Trim)
                            ZHTitle.AppendChild(NodeText)
                            PageGrpNode.AppendChild(ZHTitle)

                            ' ページ生成時に作成したPAGE配列から該当ページIDを探す
                            wFoundIX = -1
                            For Ix = 0 To PAGEdatCnt - 1
                                If PAGE_Dat(Ix).PAGEID = Sp(5).Trim Then
                                    wFoundIX = Ix
                                    Exit For
                                End If
                            Next

                            If wFoundIX = -1 Then
                                PageNode = IndexDoc.CreateElement(PageTag)
                                attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                                attribX.Value = Sp(5).Trim & "_1"
                                PageNode.Attributes.SetNamedItem(attribX)

                                PageNumber = IndexDoc.CreateElement(PAGENumberTag)
                                ' Unlike the flat layout, PAGE_Number takes column 6 of the row,
                                ' repeated on each page of a multi-page group.
                                NodeText = IndexDoc.CreateTextNode(Sp(6).Trim)
                                PageNumber.AppendChild(NodeText)
                                PageNode.AppendChild(PageNumber)

                                JATitle = IndexDoc.CreateElement(JATitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(7).Trim)
                                JATitle.AppendChild(NodeText)
                                PageNode.AppendChild(JATitle)

                                ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(8).Trim)
                                ENTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ENTitle)

                                ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                NodeText = IndexDoc.CreateTextNode(Sp(9).Trim)
                                ZHTitle.AppendChild(NodeText)
                                PageNode.AppendChild(ZHTitle)

                                Note1 = IndexDoc.CreateElement(NOTE1Tag)
                                NodeText = IndexDoc.CreateTextNode(Sp(13).Trim)
                                Note1.AppendChild(NodeText)
                                PageNode.AppendChild(Note1)

                                Note2 = IndexDoc.CreateElement(NOTE2Tag)
                                NodeText = IndexDoc.CreateTextNode(Sp(14).Trim)
                                Note2.AppendChild(NodeText)
                                PageNode.AppendChild(Note2)

                                LinkParts = IndexDoc.CreateElement(LinkPartsTag)
                                '
                                Sp2 = BookID.Trim.Split("-"c)
                                If Sp2.Length > 2 Or Sp2.Length < 2 Then
                                    ' エラー
                                Else
                                    IDBook = IndexDoc.CreateElement(IDBookTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp2(0).Trim)
                                    IDBook.AppendChild(NodeText)
                                    LinkParts.AppendChild(IDBook)

                                    IDPage = IndexDoc.CreateElement(IDPAGETag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(5).Trim & "_1")
                                    IDPage.AppendChild(NodeText)
                                    LinkParts.AppendChild(IDPage)

                                    IDNo = IndexDoc.CreateElement(IDNoTag)
                                    LinkParts.AppendChild(IDNo)

                                    PageNode.AppendChild(LinkParts)
                                End If
                                PageGrpNode.AppendChild(PageNode)

                            Else

                                For Ix = 1 To PAGE_Dat(wFoundIX).cnt  '複数ページの場合
                                    PageNode = IndexDoc.CreateElement(PageTag)
                                    attribX = IndexDoc.CreateNode(XmlNodeType.Attribute, IDAtr, Nothing)
                                    attribX.Value = Sp(5).Trim & "_" & Ix.ToString 'PAGE_ID+ページ番号
                                    PageNode.Attributes.SetNamedItem(attribX)

                                    PageNumber = IndexDoc.CreateElement(PAGENumberTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(6).Trim)
                                    PageNumber.AppendChild(NodeText)
                                    PageNode.AppendChild(PageNumber)

                                    JATitle = IndexDoc.CreateElement(JATitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(7).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    JATitle.AppendChild(NodeText)
                                    PageNode.AppendChild(JATitle)

                                    ENTitle = IndexDoc.CreateElement(ENTitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(8).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    ENTitle.AppendChild(NodeText)
                                    PageNode.AppendChild(ENTitle)

                                    ZHTitle = IndexDoc.CreateElement(ZHTitleTag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(9).Trim & "(" & Ix & "/" & PAGE_Dat(wFoundIX).cnt & ")")
                                    ZHTitle.AppendChild(NodeText)
                                    PageNode.AppendChild(ZHTitle)

                                    Note1 = IndexDoc.CreateElement(NOTE1Tag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(13).Trim)
                                    Note1.AppendChild(NodeText)
                                    PageNode.AppendChild(Note1)

                                    Note2 = IndexDoc.CreateElement(NOTE2Tag)
                                    NodeText = IndexDoc.CreateTextNode(Sp(14).Trim)
                                    Note2.AppendChild(NodeText)
                                    PageNode.AppendChild(Note2)

                                    LinkParts = IndexDoc.CreateElement(LinkPartsTag)
                                    '
                                    Sp2 = BookID.Trim.Split("-"c)
                                    If Sp2.Length > 2 Or Sp2.Length < 2 Then
                                        ' エラー
                                    Else
                                        IDBook = IndexDoc.CreateElement(IDBookTag)
                                        NodeText = IndexDoc.CreateTextNode(Sp2(0).Trim)
                                        IDBook.AppendChild(NodeText)    'ＩＤ_ＢＯＯＫ
                                        LinkParts.AppendChild(IDBook)
                                        '
                                        IDPage = IndexDoc.CreateElement(IDPAGETag)
                                        NodeText = IndexDoc.CreateTextNode(Sp(5).Trim & "_" & Ix.ToString) 'PAGE_ID_ページ数
                                        IDPage.AppendChild(NodeText)
                                        LinkParts.AppendChild(IDPage)

                                        IDNo = IndexDoc.CreateElement(IDNoTag)
                                        LinkParts.AppendChild(IDNo)

                                        PageNode.AppendChild(LinkParts)
                                    End If
                                    PageGrpNode.AppendChild(PageNode)
                                Next Ix

                            End If

                            ' Each group is attached to the part that is open at the time.
                            PartNode.AppendChild(PageGrpNode)

                        End If
                    End If
                    LineCont = LineCont + 1

                Next
                ' The final chapter is attached here together with its pending part; this step
                ' runs when PartNode is set.
                If PartNode IsNot Nothing Then
                    ChapNode.AppendChild(PartNode)
                    IndexDoc.DocumentElement.AppendChild(ChapNode)
                End If
            End If

            Return 0

        Catch ex As Exception
            Return -1
        End Try

    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : XMLドキュメントにブックレコードを追加する
    ' 機能  : One Record
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddBookRecElementsRefBook() As Integer
        ' Builds the same BOOK element as AddBookRecElements: the header's data items, the serial
        ' pair and the update time.
        Try
            Dim BookNode As XmlElement
            Dim TextNode As XmlText
            Dim RecNode As XmlElement
            Dim Records() As String

            If IndexRecs(0).Trim.Length > 0 Then
                'Book TAg Element
                BookNode = IndexDoc.CreateElement(BookTag)
                BookNode.SetAttribute(IDAtr, BookID)

                'DefaultCRMode (改行方法) Element
                RecNode = IndexDoc.CreateElement(DefaultCrModeTag)
                TextNode = IndexDoc.CreateTextNode(HotLinkConfig.DefaultCRMode)
                RecNode.AppendChild(TextNode)
                BookNode.AppendChild(RecNode)

                Records = Split(IndexRecs(0), vbTab)
                If Records.Length < DeFXml.BookDefItems.Length Then
                    ReDim Preserve Records(DeFXml.BookDefItems.Length - 1)
                End If
                Dim ix As Integer
                Dim swFromSerial As String = ""
                Dim swToSerial As String = ""
                Dim bFoundFromSerial As Boolean = False
                Dim swstr As String
                'Book要素に記載するBookdef要素数分の要素を作成する
                For ix = 0 To DeFXml.BookDefItems.Length - 1
                    If DeFXml.BookDefItems(ix) <> BookTag Then
                        If DeFXml.BookDefItems(ix) = FromSerialTag Then
                            bFoundFromSerial = True
                            If Records(ix) Is Nothing Then
                                swstr = ""
                            Else
                                swstr = Records(ix).Trim()
                            End If
                            If swstr.Length > 0 Then
                                swFromSerial = swstr
                            Else
                                swFromSerial = ""
                            End If
                        ElseIf DeFXml.BookDefItems(ix) = ToSerialTag Then
                            If Records(ix) Is Nothing Then
                                swstr = ""
                            Else
                                swstr = Records(ix).Trim()
                            End If
                            If swstr.Length > 0 Then
                                swToSerial = swstr
                            Else
                                swToSerial = ""
                            End If
                        Else
                            ' BOOK要素ではない要素を作成する
                            RecNode = IndexDoc.CreateElement(DeFXml.BookDefItems(ix))
                            TextNode = IndexDoc.CreateTextNode(Records(ix))
                            RecNode.AppendChild(TextNode)
                            BookNode.AppendChild(RecNode)
                        End If
                    End If
                Next ix


                If bFoundFromSerial = True Then
                    If swFromSerial.Length > swToSerial.Length Then
                        If swToSerial.Length > 0 Then
                            For ix = 0 To swFromSerial.Length
                                swToSerial = " " & swToSerial
                            Next
                            swToSerial = VBStrings.Right(swToSerial, swFromSerial.Length)
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_004)
                        Else
                            For ix = 0 To swFromSerial.Length
                                swToSerial = Chr(127) & swToSerial
                            Next
                        End If
                    ElseIf swFromSerial.Length < swToSerial.Length Then
                        For ix = 0 To swToSerial.Length
                            swFromSerial = " " & swFromSerial
                        Next
                        swFromSerial = VBStrings.Right(swFromSerial, swToSerial.Length)
                    Else
                        If swFromSerial > swToSerial Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_004)
                        End If
                    End If

                    RecNode = IndexDoc.CreateElement(FromSerialTag)
                    TextNode = IndexDoc.CreateTextNode(swFromSerial)
                    RecNode.AppendChild(TextNode)
                    BookNode.AppendChild(RecNode)

                    RecNode = IndexDoc.CreateElement(ToSerialTag)
                    TextNode = IndexDoc.CreateTextNode(swToSerial)
                    RecNode.AppendChild(TextNode)
                    BookNode.AppendChild(RecNode)
                End If

                '
                ' Update Tagの作成
                RecNode = IndexDoc.CreateElement(UpdateTag)
                TextNode = IndexDoc.CreateTextNode(RegDateTime)
                RecNode.AppendChild(TextNode)
                BookNode.AppendChild(RecNode)
                '
                ' Ｂｏｏｋ要素をドキュメントに追加
                IndexDoc.DocumentElement.AppendChild(BookNode)

                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : XMLドキュメントにブックレコードを追加する
    ' 機能  : One Record
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Private Function AddBookRecElements() As Integer
        ' Turns the index header row into the BOOK element. The ID attribute comes from BookID and
        ' DEFAULT_CR_MODE from the settings. Each other definition item becomes a child named
        ' after the item and holding the header column at the same position; then come
        ' FR_SERIAL/TO_SERIAL as a normalized pair and UPDATE with the run time. The BOOK item
        ' itself becomes the attribute, not a child. Returns -1 when the header is blank or on an
        ' exception.
        Try
            Dim BookNode As XmlElement
            Dim TextNode As XmlText
            Dim RecNode As XmlElement
            Dim Records() As String

            If IndexRecs(0).Trim.Length > 0 Then
                'Book TAg Element
                BookNode = IndexDoc.CreateElement(BookTag)
                BookNode.SetAttribute(IDAtr, BookID)

                'DefaultCRMode (改行方法) Element
                RecNode = IndexDoc.CreateElement(DefaultCrModeTag)
                TextNode = IndexDoc.CreateTextNode(HotLinkConfig.DefaultCRMode)
                RecNode.AppendChild(TextNode)
                BookNode.AppendChild(RecNode)

                Records = Split(IndexRecs(0), vbTab)
                ' A short header is padded to the length of the definition; the padded columns are
                ' Nothing, which the serial branches treat as empty.
                If Records.Length < DeFXml.BookDefItems.Length Then
                    ReDim Preserve Records(DeFXml.BookDefItems.Length - 1)
                End If
                Dim ix As Integer
                Dim swFromSerial As String = ""
                Dim swToSerial As String = ""
                Dim bFoundFromSerial As Boolean = False
                Dim swstr As String
                'Book要素に記載するBookdef要素数分の要素を作成する
                For ix = 0 To DeFXml.BookDefItems.Length - 1
                    If DeFXml.BookDefItems(ix) <> BookTag Then
                        ' Serial values are held back and written after the loop, so they follow
                        ' the other items whatever their position in the definition.
                        If DeFXml.BookDefItems(ix) = FromSerialTag Then
                            bFoundFromSerial = True
                            If Records(ix) Is Nothing Then
                                swstr = ""
                            Else
                                swstr = Records(ix).Trim()
                            End If
                            If swstr.Length > 0 Then
                                swFromSerial = swstr
                            Else
                                swFromSerial = ""
                            End If
                        ElseIf DeFXml.BookDefItems(ix) = ToSerialTag Then
                            If Records(ix) Is Nothing Then
                                swstr = ""
                            Else
                                swstr = Records(ix).Trim()
                            End If
                            If swstr.Length > 0 Then
                                swToSerial = swstr
                            Else
                                swToSerial = ""
                            End If
                        Else
                            ' BOOK要素ではない要素を作成する
                            RecNode = IndexDoc.CreateElement(DeFXml.BookDefItems(ix))
                            ' Other items are copied untrimmed under the item's own name, so each
                            ' definition item has to be a valid XML name; otherwise CreateElement
                            ' throws and the method returns -1.
                            TextNode = IndexDoc.CreateTextNode(Records(ix))
                            RecNode.AppendChild(TextNode)
                            BookNode.AppendChild(RecNode)
                        End If
                    End If
                Next ix


                ' The pair is written only when FR_SERIAL is in the definition; a TO_SERIAL on its
                ' own is read but not written.
                If bFoundFromSerial = True Then
                    ' From longer than To, with To not empty: To is left-padded with spaces to
                    ' From's length and an error is logged. Example: From "1000" and To "999": the
                    ' loop runs Length + 1 times and adds five spaces, then Right 4 gives " 999".
                    If swFromSerial.Length > swToSerial.Length Then
                        If swToSerial.Length > 0 Then
                            For ix = 0 To swFromSerial.Length
                                swToSerial = " " & swToSerial
                            Next
                            swToSerial = VBStrings.Right(swToSerial, swFromSerial.Length)
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_004)
                        Else
                            ' From set and To empty: To becomes From.Length + 1 characters of code
                            ' 127. For From "1000" that is five such characters, and no error is
                            ' logged.
                            For ix = 0 To swFromSerial.Length
                                swToSerial = Chr(127) & swToSerial
                            Next
                        End If
                    ElseIf swFromSerial.Length < swToSerial.Length Then
                        ' To longer than From: From is left-padded with spaces to To's length and
                        ' no error is logged. Example: From "99" and To "100": four spaces are
                        ' added, then Right 3 gives " 99".
                        For ix = 0 To swToSerial.Length
                            swFromSerial = " " & swFromSerial
                        Next
                        swFromSerial = VBStrings.Right(swFromSerial, swToSerial.Length)
                    Else
                        ' Values of equal length are compared as strings: "0500" against "0499" is
                        ' greater and logs an error, while two empty values pass.
                        If swFromSerial > swToSerial Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.modCreateIndex_004)
                        End If
                    End If

                    RecNode = IndexDoc.CreateElement(FromSerialTag)
                    TextNode = IndexDoc.CreateTextNode(swFromSerial)
                    RecNode.AppendChild(TextNode)
                    BookNode.AppendChild(RecNode)

                    RecNode = IndexDoc.CreateElement(ToSerialTag)
                    TextNode = IndexDoc.CreateTextNode(swToSerial)
                    RecNode.AppendChild(TextNode)
                    BookNode.AppendChild(RecNode)
                End If

                '
                ' Update Tagの作成
                RecNode = IndexDoc.CreateElement(UpdateTag)
                ' RegDateTime is a Date converted to text implicitly, so its format follows the
                ' current culture.
                TextNode = IndexDoc.CreateTextNode(RegDateTime)
                RecNode.AppendChild(TextNode)
                BookNode.AppendChild(RecNode)
                '
                ' Ｂｏｏｋ要素をドキュメントに追加
                IndexDoc.DocumentElement.AppendChild(BookNode)

                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function


    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    ' 名称  : インデックス部をＸＭＬファイルとして保存する
    ' 機能  : 
    ' 返り値: Integer
    ' 引数  : 
    ' 備考  : 
    '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function SaveIndexBook(ByVal MainBook As Boolean) As Integer
        ' Writes IndexDoc as indented UTF-8 without a byte order mark to index.xml in the book's
        ' folder under OutputDI: the MainBookID folder for the main book, the BookID folder
        ' otherwise. The folder is created if it is missing. Returns 0 on success, -2 when no
        ' document exists, and -1 on an XmlException; other exceptions reach the caller's handler.
        Dim xmlWST As Object


        Try
            xmlWST = New System.Xml.XmlWriterSettings
            If IndexDoc IsNot Nothing Then
                xmlWST.Indent = True
                xmlWST.Encoding = New System.Text.UTF8Encoding(False)
                '-----------------------------------
                '       ファイルに書き出し
                '-----------------------------------
                Dim BookWriter As XmlWriter
                If MainBook = True Then
                    System.IO.Directory.CreateDirectory(OutputDI.FullName & "\" & MainBookID)   'フォルダー作成
                    BookWriter = XmlWriter.Create(OutputDI.FullName & "\" & MainBookID & "\index.xml", xmlWST)
                Else
                    System.IO.Directory.CreateDirectory(OutputDI.FullName & "\" & BookID)   'フォルダー作成
                    BookWriter = XmlWriter.Create(OutputDI.FullName & "\" & BookID & "\index.xml", xmlWST)
                End If
                IndexDoc.WriteTo(BookWriter)
                '-----------------------------------
                '       ファイルクローズ
                '-----------------------------------
                BookWriter.Close()

                Return 0


            Else
                Return -2
            End If
        Catch ex As XmlException
            Return -1
        End Try

    End Function

    ' ページ生成時に作成したページIDとページ数
    Public PAGEdatCnt As Long
    ''' <summary>
    ''' Entries that CreatePages copies from CreateUpPageBookIndex. PAGEID is compared with the TOC
    ''' group IDs, and cnt holds the page count as a String that callers convert when looping, as in
    ''' For Ix = 1 To cnt.
    ''' </summary>
    Public Structure PageID_dat
        Public PAGEID As String
        Public cnt As String
        Public Sub Initialize()
            PAGEID = ""
            ' Assigning 0 to the String field stores "0".
            cnt = 0
        End Sub
    End Structure
    ''' <summary>
    ''' Rebuilt from Nothing in CreatePages with PAGEdatCnt entries; AddTOCRecElements searches it
    ''' for each page group.
    ''' </summary>
    Public PAGE_Dat() As PageID_dat


End Class
