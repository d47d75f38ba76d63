''' <summary>
''' Builds "folder books": each source folder's text page files become generated page XML, SVG and
''' PDF output plus an index XML, written to a same-named subfolder of the chosen output folder. The
''' execute button runs the checks in order (definition file, definition load, source folder, output
''' folder), and the checks fill the fields that the background worker later reads: DeFXml, InDI,
''' Folders and BookDI. A source path ending in "\*" makes every immediate subfolder a separate
''' book; otherwise the folder itself is one book. For each book, CreateBook calls ArrangeInFolder
''' first so that PLFI, LLFI, IndexFile and SearchListFile describe the current wInDI before
''' GetLinkListFile or the index step use them. Messages collect in ErrMsgs across the whole run and
''' are written once to Error.txt in the source folder.
''' </summary>
Public Class FrmCreateFolderBook
    Private HotLinkConfig As HotLinkConfiguration = New HotLinkConfiguration
    Private InDI As System.IO.DirectoryInfo
    Private wInDI As System.IO.DirectoryInfo
    Private BookDI As System.IO.DirectoryInfo
    Private DeFXml As DefinitionXML
    Private ErrMsgs As ErrMessages
    ''' <summary>
    ''' Suffix that marks a link-list file. ArrangeInFolder and GetLinkListFile compare the last 13
    ''' characters of a file name against it, ignoring case.
    ''' </summary>
    Private LLPara As String = "_LINKLIST.txt"
    ''' <summary>
    ''' Page source files of the current book folder. ArrangeInFolder resets this to an empty array
    ''' rather than Nothing, so CreateBook can test Length directly.
    ''' </summary>
    Private PLFI() As System.IO.FileInfo
    ''' <summary>
    ''' Link-list files of the current book folder. It stays Nothing when none are found, and
    ''' GetLinkListFile checks for that case.
    ''' </summary>
    Private LLFI() As System.IO.FileInfo
    Private SNFI() As System.IO.FileInfo
    Private IndexFile As System.IO.FileInfo
    ''' <summary>
    ''' True when the source text ends with a "\*" segment, which selects the per-subfolder loop in
    ''' DoWork.
    ''' </summary>
    Private Folders As Boolean
    Private SearchListFile As System.IO.FileInfo
    Private BackUpPLDI As System.IO.DirectoryInfo
    ''' <summary>
    ''' Taken once per run, so every book and index produced in one run shares the same registration
    ''' time.
    ''' </summary>
    Private RegDateAndTime As DateTime
    Private BookID As String
    Private BackPLFI() As System.IO.FileInfo
    Private wPLFI As System.IO.FileInfo
    Private messageString As String
    Private Sub FrmCreateFolderBook_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' The INI file name must be set before LoadINIFile, because the folder text boxes below
        ' are filled from the loaded values.
        HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
        Dim result As Integer = HotLinkConfig.LoadINIFile()
        ErrMsgs = New ErrMessages()
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = FormBorderStyle.Fixed3D

        Me.Text = "ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成"
        LabelInFolder.Text = "ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞ"
        LabelOutFolder.Text = "出力先ﾌｫﾙﾀﾞ"
        ButtonCreateFolderBook.Text = "実行"
        ButtonEnd.Text = "終了"

        ' These are the values ButtonEnd_Click saved, so the previous run's folders reappear.
        TextBoxInFolder.Text = HotLinkConfig.FolerBookInFolder
        TextBoxOutFolder.Text = HotLinkConfig.FolerBookOutFolder
        UtilityFunctions.SetText("", TextBoxLogMessage, Me)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞの設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' Opens the folder dialog at the path currently typed, if any. The new-folder button is
        ' hidden because the source folder must already exist.
        Dim folderDialogResult As DialogResult

        Dim wDI As System.IO.DirectoryInfo
        If TextBoxInFolder.Text.Trim.Length > 0 Then
            wDI = New System.IO.DirectoryInfo(TextBoxInFolder.Text)
        Else
            wDI = Nothing
        End If
        FolderBrowserDialog.Description = "ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞの選択"
        FolderBrowserDialog.ShowNewFolderButton = False
        If wDI IsNot Nothing Then
            FolderBrowserDialog.SelectedPath = wDI.FullName
        End If
        folderDialogResult = FolderBrowserDialog.ShowDialog
        If folderDialogResult = Windows.Forms.DialogResult.OK Then
            TextBoxInFolder.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' 出力先ﾌｫﾙﾀﾞの設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        ' Same as the source picker, but the new-folder button is allowed because the output
        ' location may be created here.
        Dim folderDialogResult As DialogResult
        Dim wDI As System.IO.DirectoryInfo

        If TextBoxOutFolder.Text.Trim.Length > 0 Then
            wDI = New System.IO.DirectoryInfo(TextBoxOutFolder.Text)
        Else
            wDI = Nothing
        End If
        FolderBrowserDialog.Description = "出力先ﾌｫﾙﾀﾞの選択"
        FolderBrowserDialog.ShowNewFolderButton = True
        If wDI IsNot Nothing Then
            FolderBrowserDialog.SelectedPath = wDI.FullName
        End If
        folderDialogResult = FolderBrowserDialog.ShowDialog
        If folderDialogResult = Windows.Forms.DialogResult.OK Then
            TextBoxOutFolder.Text = FolderBrowserDialog.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' ログにメッセージをセットする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddHeaderMessages() As Integer
        ' Writes the run header once, before any book. Returns 0, or -1 if adding to the log
        ' throws.
        Try


            ErrMsgs.Add("<-------- bridelia Publisher Page Creator -------------------->")
            ErrMsgs.Add("")
            ErrMsgs.Add("  ﾍﾟｰｼﾞ登録ﾌﾞｯｸ作成処理　開始時間:" & Date.Now.ToString)
            ErrMsgs.Add("")
            Return 0
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' 終了ボタン
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonEnd_Click(sender As Object, e As EventArgs) Handles ButtonEnd.Click
        ' Writing the text boxes back to the INI is what lets the next Load restore them.
        HotLinkConfig.FolerBookInFolder = TextBoxInFolder.Text
        HotLinkConfig.FolerBookOutFolder = TextBoxOutFolder.Text
        HotLinkConfig.UpdateINIFile()
        HotLinkConfig = Nothing
        Me.Close()
    End Sub


    ''' <summary>
    ''' ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成処理開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCreateFolderBook_Click(sender As Object, e As EventArgs) Handles ButtonCreateFolderBook.Click

        Try


            Dim result As Integer

            ' The order matters. CheckDF reads the definition path that the first check validated,
            ' and the folder checks set InDI, Folders and BookDI for the worker. Each check shows
            ' its own message box, so a nonzero result just stops here.
            result = CheckDefinitionXmlExists()
            If result <> 0 Then
                Exit Sub
            End If

            result = CheckDF()
            If result <> 0 Then
                Exit Sub
            End If

            result = CheckFolderBookInFolderExists()
            If result <> 0 Then
                Exit Sub
            End If

            result = CheckFolderBookOutFolderExists()
            If result <> 0 Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' Disabling the form blocks a second run while the worker uses the shared fields.
            ' RunWorkerCompleted re-enables it.
            Me.Enabled = False
            Me.BackgroundWorker1.RunWorkerAsync()
            ' RunWorkerAsync returns immediately, so the cursor is restored while the work is
            ' still running.
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox("ﾍﾟｰｼﾞ更新ﾌﾞｯｸの作成処理で次のｴﾗｰが発生しました。" & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
        End Try
    End Sub
    ''' <summary>
    ''' PL定義ﾌｧｲﾙのﾁｪｯｸ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDefinitionXmlExists() As Integer
        Try
            Dim result As Integer
            With HotLinkConfig
                ' Codes: 0 means present, -1 means the file is missing, -2 means no file is
                ' configured. Any other value is shown and passed back unchanged.
                result = .CheckDefinitonFIleExists
                Select Case result
                    Case 0
                        Return 0
                    Case -1
                        MsgBox("項目定義ﾌｧｲﾙが存在しません。確認してください。", MsgBoxStyle.Exclamation, "確認")
                        Return -1
                    Case -2
                        MsgBox("項目定義ﾌｧｲﾙが未定義です、確認してください。", MsgBoxStyle.Exclamation, "確認")
                        Return -2
                    Case Else
                        MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。：" & Err.Description(result), MsgBoxStyle.Critical, "ｴﾗｰ")
                        Return result
                End Select
            End With
        Catch ex As Exception
            MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。：" & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' 項目定義ﾌｧｲﾙのﾛｰﾄﾞ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDF() As Integer
        Try
            Dim result As Integer
            DeFXml = New DefinitionXML
            DeFXml.DefinitionFileInfo = New System.IO.FileInfo(HotLinkConfig.PLDefinitionXML)
            ' A result of 0 or more is accepted. -1 only logs an invalid extra definition and
            ' carries on. -2 stops the run only if one of the three item arrays exists but is
            ' empty; otherwise it leaves the Select and the function ends with the default 0.
            ' Values below -2 stop the run.
            result = DeFXml.LoadDefinitionFile()
            Select Case result
                Case Is > -1
                    Return 0
                Case -1
                    ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_InvalidExtraDefinition & My.Resources.AP_PleaseCheck)
                    Return 0
                Case -2
                    If DeFXml.BookDefItems IsNot Nothing Then
                        If DeFXml.BookDefItems.Length = 0 Then
                            MsgBox(My.Resources.AP_DEFBookItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            Return -1
                        End If
                    End If
                    If DeFXml.PageDefitems IsNot Nothing Then
                        If DeFXml.PageDefitems.Length = 0 Then
                            MsgBox(My.Resources.AP_DEFPageItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            Return -1
                        End If
                    End If
                    If DeFXml.PartsDefItems IsNot Nothing Then
                        If DeFXml.PartsDefItems.Length = 0 Then
                            MsgBox(My.Resources.AP_DEFPLItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            Return -1
                        End If
                    End If
                Case Is < -2
                    MsgBox(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                    Return -1
            End Select
        Catch ex As Exception
            MsgBox("ｴﾗｰ:項目定義ﾌｧｲﾙのﾛｰﾄﾞで次のｴﾗｰが発生しました。処理を中止します。" & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞの存在のﾁｪｯｸ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckFolderBookInFolderExists() As Integer
        Try

            Dim newstr As String
            Dim x As Integer

            ' Example: "C:\src\*" splits into {"C:","src","*"}, and the loop rejoins all but the
            ' last part into "C:\src" with Folders set to True. "C:\src\b1" is used as typed with
            ' Folders set to False. A "*" counts only as a whole final segment, so "C:\src*" is
            ' not a wildcard.
            If TextBoxInFolder.Text.Trim.Length > 0 Then
                Dim paraString() As String = TextBoxInFolder.Text.Trim.Split("\"c)
                If paraString(paraString.Length - 1) = "*" Then
                    newstr = ""
                    For x = 0 To paraString.Length - 2
                        If x = paraString.Length - 2 Then
                            newstr = newstr & paraString(x)
                        Else
                            newstr = newstr & paraString(x) & "\"
                        End If
                    Next
                    InDI = New System.IO.DirectoryInfo(newstr)
                    Folders = True
                Else
                    ' Uses the untrimmed text, while the wildcard test above used the trimmed
                    ' text.
                    InDI = New System.IO.DirectoryInfo(TextBoxInFolder.Text)
                    Folders = False
                End If

                If InDI.Exists Then
                    Return 0
                Else
                    MsgBox("ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞが存在しません。確認してください。", MsgBoxStyle.Exclamation, "確認")
                    Return -1
                End If
            Else
                MsgBox("ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞが未定義です、確認してください。", MsgBoxStyle.Exclamation, "確認")
                Return -2
            End If

        Catch ex As Exception
            MsgBox("ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。：" & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
            ' Returns 0 when the folder exists, -1 when it is missing, -2 when the box is blank,
            ' or the error number after an exception.
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' 出力先ﾌﾞｯｸﾌｫﾙﾀﾞの存在のﾁｪｯｸ
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckFolderBookOutFolderExists() As Integer
        Try
            If TextBoxOutFolder.Text.Trim.Length > 0 Then
                ' BookDI is the parent folder. CreateBook adds each source folder's name under it.
                BookDI = New System.IO.DirectoryInfo(TextBoxOutFolder.Text)
                If BookDI.Exists Then
                    Return 0
                Else
                    MsgBox("出力先ﾌﾞｯｸﾌｫﾙﾀﾞが存在しません。確認してください。", MsgBoxStyle.Exclamation, "確認")
                    Return -1
                End If
            Else
                MsgBox("出力先ﾌﾞｯｸﾌｫﾙﾀﾞが未定義です、確認してください。", MsgBoxStyle.Exclamation, "確認")
                Return -2
            End If
        Catch ex As Exception
            MsgBox("出力先ﾌﾞｯｸﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。：" & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
            Return Err.Number
        End Try
    End Function

    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim result As Integer
            Dim count As Integer
            Dim bookFailed As Boolean = False
            ' Taken before any book, so all books in this run share one timestamp.
            RegDateAndTime = DateTime.Now
            result = AddHeaderMessages()
            If Folders = True Then
                'ﾌｫﾙﾀﾞ内の複数ブック生成
                Dim wDI As System.IO.DirectoryInfo
                count = 1
                ' Each immediate subfolder becomes one book through the shared wInDI field. With
                ' three subfolders the progress reads 1/3, 2/3 and 3/3; the total is re-queried on
                ' every pass.
                For Each wDI In InDI.GetDirectories
                    wInDI = wDI
                    ' A failure in one book is recorded and the loop moves on to the next
                    ' subfolder.
                    If CreateBook(count, InDI.GetDirectories().Length) <> 0 Then bookFailed = True
                    count += 1
                Next
                ErrMsgs.Add("")
                ErrMsgs.Add("  終了時間:" & DateTime.Now.ToString)
                ErrMsgs.Add("------------------------------------------------")
                ' The log goes to Error.txt in InDI, which is the parent of the books here and the
                ' book folder itself in single mode. ArrangeInFolder skips that file by name.
                result = CreateErrorLog()
                'clear
                result = ErrMsgs.Clear
            Else
                ' Single mode: the chosen folder itself is the one book, numbered 1 of 1.
                wInDI = InDI
                If CreateBook(1, 1) <> 0 Then bookFailed = True
                result = CreateErrorLog()
                'clear
                result = ErrMsgs.Clear

            End If
            Dim ms As DialogResult
            If result = 0 AndAlso Not bookFailed Then
                ms = MessageBox.Show("ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成処理が終了しました。ｴﾗｰﾛｸﾞを表示しますか？", "bridelia Publisher", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                ms = MessageBox.Show("ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成処理が終了しましたが、処理中にｴﾗｰが発生しました。ｴﾗｰﾛｸﾞを表示しますか？", "bridelia Publisher", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If ms = Windows.Forms.DialogResult.Yes Then
                ' Opens the same Error.txt path that CreateErrorLog wrote. With UseShellExecute
                ' False, "Notepad" is started as an executable rather than through a file
                ' association.
                Dim psinfo As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
                psinfo.FileName = "Notepad"
                psinfo.Arguments = InDI.FullName & "\Error.txt"
                psinfo.CreateNoWindow = True
                psinfo.UseShellExecute = False
                psinfo.ErrorDialog = True
                psinfo.WindowStyle = ProcessWindowStyle.Normal
                System.Diagnostics.Process.Start(psinfo)
            End If

        Catch ex As Exception
            MsgBox("ﾍﾟｰｼﾞ更新ﾌﾞｯｸの作成処理で次のｴﾗｰが発生しました。" & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
        End Try
    End Sub
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Runs after DoWork finishes, whether it succeeded or not. The done text is set and then
        ' cleared right away, leaving the log box empty for the next run.
        Me.Cursor = Cursors.Default
        UtilityFunctions.SetText(My.Resources.AP_Done, TextBoxLogMessage, Me)
        Me.Enabled = True
        UtilityFunctions.SetText("", TextBoxLogMessage, Me)
    End Sub

    ''' <summary>
    ''' 登録ファイルを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateBook(wCount As Integer, wAll As Integer) As Integer
        ' Handles one book: prepare the output folder, sort the input files, build each page, and
        ' then build the index from index.txt. Every message goes into ErrMsgs. Only the exception
        ' path returns -1.
        Try
            Dim result As Integer
            Dim i As Integer
            Dim wPL As CreatePL
            Dim OtherPL As Boolean
            Dim allPL As PageList = New PageList
            Dim indexPL As PageList = New PageList

            Dim wBookDI As System.IO.DirectoryInfo
            ' The output folder is BookDI plus the source folder name. For example, out "D:\out"
            ' and source "C:\src\b1" give "D:\out\b1".
            wBookDI = New System.IO.DirectoryInfo(BookDI.FullName.ToString & "\" & wInDI.Name)

            ' An existing book folder is reused after RemoveAllFiles deletes the generated file
            ' types. Its subfolders and any other files stay.
            If wBookDI.Exists Then
                ' ブックフォルダは存在している
                result = RemoveAllFiles(wBookDI)
            Else
                wBookDI.Create()
                wBookDI = Nothing
                ' A fresh DirectoryInfo is taken after Create, so later code sees the folder as
                ' existing.
                wBookDI = New System.IO.DirectoryInfo(BookDI.FullName.ToString & "\" & wInDI.Name)
            End If
            result = AddFirstMessages(wCount, wAll)
            Dim iFile As System.IO.StreamReader

            Dim sLine As String
            Dim c As Integer
            Dim find As Boolean

            ' The page index is keyed by the folder name and loaded before any page is added to
            ' it.
            Dim wPageIndex As CreateUpPageBookIndex = New CreateUpPageBookIndex
            wPageIndex.BookPublisher = True
            wPageIndex.BookID = wInDI.Name
            wPageIndex.RegDate = RegDateAndTime
            wPageIndex.LoadUpPageBookIndexXml()

            ' ArrangeInFolder must run first, because the checks below and GetLinkListFile read
            ' the arrays it fills. Without index.txt or without any page file, the book is
            ' abandoned after logging.
            result = ArrangeInFolder()
            If result = 0 Then
                If IndexFile Is Nothing Then
                    ErrMsgs.Add("ｴﾗｰ:目次ﾌｧｲﾙが存在しません。処理を終了します。")
                    Exit Function
                Else
                    If PLFI.Length = 0 Then
                        ErrMsgs.Add("ｴﾗｰ:部品表ﾌｧｲﾙが存在しません。処理を終了します。")
                        Exit Function
                    End If
                End If
            Else
                Exit Function
            End If
            i = 1
            OtherPL = False
            ' The loop variable is the class field wPLFI, which is overwritten on each pass.
            For Each wPLFI In PLFI
                ErrMsgs.Add("(" & i.ToString & "/" & PLFI.Length.ToString & ") " & wPLFI.Name)
                messageString = "(" & wCount.ToString & "/" & wAll.ToString & ") ﾌﾞｯｸ：" & wInDI.Name & "  (" & i.ToString & "/" & PLFI.Length.ToString & ") ﾍﾟｰｼﾞ：" & wPLFI.Name
                UtilityFunctions.WriteMessageToLogAndScreen(messageString, TextBoxLogMessage, Me, ErrMsgs)
                If StrConv(wPLFI.Extension, vbLowerCase) = ".txt" Then
                    wPL = New CreatePL
                    wPL.BookPublisher = True
                    wPL.BookPublisherInDI = wInDI

                    wPL.PLFileInfo = wPLFI
                    wPL.DefnitionXml = DeFXml
                    wPL.HotLinkConfig = HotLinkConfig
                    '登録処理中
                    wPL.Create = True
                    ' Every page file is added to allPL whether or not CreatePage succeeds. allPL
                    ' is only the lookup list for matching index entries later.
                    allPL.AddGetPageItem(wPLFI)
                    'リンクリストファイルを取得する
                    Dim LLFile As System.IO.FileInfo = GetLinkListFile(wPLFI)
                    If LLFile IsNot Nothing Then
                        wPL.LinkListFI = LLFile
                    End If

                    ' Output files and the page's index entry are written only on success. OtherPL
                    ' records that at least one page succeeded.
                    result = wPL.CreatePage()

                    If result = 0 Then
                        'Xmlファイルの作成と書き込み
                        wPL.PLXmlSaveDirectoryInfo = wBookDI
                        result = wPL.SavePLXml()
                        'Hot_Linked Svgファイルの変換と書込み
                        result = wPL.SaveHotLinkedSvgFiles()
                        'PDFの変換と書込み
                        result = wPL.SavePdfFiles()
                        '目次用Xmlファイルへの書込み
                        result = wPageIndex.AddPageElement(wPL)
                        OtherPL = True
                    End If

                    ' Copies the page builder's messages into the run log before the builder is
                    ' dropped.
                    result = GetErrorMsgs(wPL.GetErrMessages)
                    'clear
                    wPL = Nothing

                Else
                    ErrMsgs.Add("ｴﾗｰ:ﾌｧｲﾙがﾃｷｽﾄﾌｧｲﾙの形式のようです。確認してください。")

                End If
                i += 1
                ErrMsgs.Add("------------------------------------------------")
            Next

            ' Skipped when MultiPublisher is set. Then the work table is neither cleared nor
            ' filled for this book.
            If OtherPL = True AndAlso Not HotLinkConfig.MultiPublisher Then
                result = wPageIndex.ClearWorkTable()
                result = wPageIndex.AddPageInfoTableForFolderBook()
            End If
            ' The index is built only if at least one page was created. A book where every page
            ' failed gets no index XML.
            If OtherPL = True Then
                Dim wI As CreateIndex
                wI = New CreateIndex
                wI.FolderBook = True
                wI.BookPublisher = True
                wI.IndexFileInfo = IndexFile
                wI.RegDate = RegDateAndTime
                wI.DefnitionXml = DeFXml
                'リストを作成する
                indexPL.Clear()

                ' index.txt is read with the system default (ANSI) encoding. Its first line is
                ' only checked for presence and is not matched as a page.
                iFile = New System.IO.StreamReader(IndexFile.FullName, System.Text.Encoding.Default)
                sLine = iFile.ReadLine
                ' In VB, comparing a String to Nothing treats Nothing as "". So an empty first
                ' line also counts as no data, and the loop below stops at end of file or at the
                ' first blank line; entries after a blank line are never read.
                If sLine = Nothing Then
                    ErrMsgs.Add("ｴﾗｰ:目次ﾌｧｲﾙにﾃﾞｰﾀが存在しないようです。確認してください。")
                Else

                    sLine = iFile.ReadLine
                    Do Until sLine = Nothing
                        '目次に登録されているPLのみが対象
                        If sLine <> "" Then
                            find = False
                            For c = 0 To allPL.PageCollection.length - 1
                                ' Matching trims the line and ignores case. For example, " p001 "
                                ' matches PageID "P001". indexPL follows index.txt order, and a
                                ' page listed twice is added twice.
                                If sLine.Trim.ToUpper = allPL.PageCollection.PageItems(c).PageID.ToUpper Then
                                    indexPL.AddPageItem(allPL.PageCollection.PageItems(c))
                                    find = True
                                End If
                            Next
                            If find = False Then
                                ErrMsgs.Add("ｴﾗｰ:目次ﾌｧｲﾙのページ定義に対する部品表ﾌｧｲﾙが存在しないようです。確認してください。")
                            End If

                            sLine = iFile.ReadLine
                        End If
                    Loop
                End If
                iFile.Close()

                wI.GetPageList = indexPL
                ' Search information is attached only when SearchLinkList.txt was found and still
                ' exists.
                If SearchListFile IsNot Nothing Then
                    If SearchListFile.Exists = True Then
                        wI.SearchItemListFI = SearchListFile
                        wI.CheckSearchInfo = True
                    End If
                End If
                result = wI.CreateIndexXml

                If result = 0 Then
                    ' The index XML is saved into the same book folder as the page outputs.
                    wI.BookDirectoryInfo = wBookDI
                    '目次Xmlファイルの保存
                    result = wI.SaveIndexBookForFolderBook
                    ' When InsertMODFile is set, an empty ".mod" file is created in the book
                    ' folder.
                    If HotLinkConfig.InsertMODFile = True Then
                        Dim iw As System.IO.StreamWriter
                        iw = System.IO.File.CreateText(wBookDI.FullName & "\.mod")
                        iw.Close()

                        If result <> 0 Then
                            messageString = My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 & My.Resources.AP_PleaseCheck
                            UtilityFunctions.WriteMessageToLogAndScreen(messageString, TextBoxLogMessage, Me, ErrMsgs)
                        End If


                    End If

                End If
                ' A result of -2 means the index builder returned no message array, which is
                ' logged as an explicit "no errors" line.
                result = GetErrorMsgs(wI.GetErrMessages)
                If result = -2 Then
                    ErrMsgs.Add("情報：本目次ﾌｧｲﾙ処理において特にｴﾗｰはありませんでした。")
                End If
                'clear 
                wI = Nothing
                ErrMsgs.Add("------------------------------------------------")
            End If
        Catch ex As Exception
            ' Returning -1 is what makes DoWork report the run as having errors.
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & ex.Message)
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' ﾌｧｲﾙの振り分け
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ArrangeInFolder() As Integer
        ' Sorts the current folder's files, ignoring case. "index.txt" becomes the index,
        ' "SearchLinkList.txt" the search list, and "Error.txt" (the run log) is skipped. A .txt
        ' ending in _LINKLIST.txt is a link list, and any other .txt is a page. Non-.txt files are
        ' ignored. For example, "A01.txt" becomes a page and "A01_LINKLIST.txt" its link list.
        Try
            Dim wPLCount As Integer
            Dim wLLCount As Integer
            wPLCount = 0
            wLLCount = 0
            ' Resetting everything first keeps the previous book's files from carrying into this
            ' one.
            IndexFile = Nothing
            PLFI = New System.IO.FileInfo() {}
            LLFI = Nothing
            SearchListFile = Nothing
            Dim wFI As System.IO.FileInfo
            Dim wPara As String
            For Each wFI In wInDI.GetFiles
                If wFI.Name.ToLower = "index.txt" Then
                    IndexFile = wFI
                ElseIf wFI.Name.ToUpper = "SEARCHLINKLIST.TXT" Then
                    SearchListFile = wFI
                Else
                    If wFI.Extension.ToLower = ".txt" Then
                        If wFI.Name.ToUpper = "ERROR.TXT" Then
                            Continue For
                        End If
                        ' Right returns the whole name when it is shorter than the 13-character
                        ' suffix, so short names simply fail to match.
                        wPara = Microsoft.VisualBasic.Right(wFI.Name, LLPara.Length).ToUpper
                        If wPara.ToUpper = LLPara.ToUpper Then
                            ' Each array grows by one slot per file with ReDim Preserve. The
                            ' counters hold the next free index.
                            ReDim Preserve LLFI(wLLCount)
                            LLFI(wLLCount) = wFI
                            wLLCount += 1
                        Else
                            ReDim Preserve PLFI(wPLCount)
                            PLFI(wPLCount) = wFI
                            wPLCount += 1

                        End If
                    End If
                End If
            Next
            Return 0
        Catch ex As Exception
            ErrMsgs.Add("ｴﾗｰ:部品表ﾌｧｲﾙ、ﾘﾝｸﾘｽﾄﾌｧｲﾙ取得中に次のｴﾗｰが発生しました。確認してください。")
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' リンクリストファイルを取得する
    ''' </summary>
    ''' <param name="wPLFI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLinkListFile(wPLFI As System.IO.FileInfo) As System.IO.FileInfo
        Try
            Dim wsplit As String()
            ' The page's base name is the text before its first dot. For example, "A01.txt" gives
            ' "A01", and so does "A01.v2.txt".
            wsplit = Split(wPLFI.Name, ".")

            If LLFI Is Nothing Then
                Return Nothing
            End If
            Dim wLLPLFI As System.IO.FileInfo
            Dim wLeft As String
            Dim wRight As String
            For Each wLLPLFI In LLFI
                ' Every LLFI entry already ends with the suffix, so removing 13 characters leaves
                ' its base name. The first case-insensitive match is returned.
                wLeft = Microsoft.VisualBasic.Left(wLLPLFI.Name, wLLPLFI.Name.Length - LLPara.Length)
                wRight = Microsoft.VisualBasic.Right(wLLPLFI.Name, LLPara.Length)
                If wRight.ToUpper = LLPara.ToUpper And wLeft.ToUpper = wsplit(0).ToUpper Then
                    'リンクリストファイル発見
                    Return wLLPLFI
                End If
            Next

            Return Nothing
        Catch ex As Exception
            ' Any failure is treated as "no link list", so the page is built without one.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' 最初ののログを書き込む
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddFirstMessages(wCount As Integer, wAll As Integer) As Integer
        ' Logs the per-book settings block. The book counter matches DoWork's progress numbers,
        ' and the illustration folders are numbered from 1.
        Try
            Dim wHotConfig As HotLinkConfiguration
            wHotConfig = HotLinkConfig
            ErrMsgs.Add("")
            ErrMsgs.Add("")
            ErrMsgs.Add("(" & wCount.ToString & "/" & wAll.ToString & ")ﾌﾞｯｸ" & "-----------------------------------------------------------------")
            ErrMsgs.Add("  ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞ：" & wInDI.FullName.ToString)
            ErrMsgs.Add("  出力先ﾌｫﾙﾀﾞ：" & BookDI.FullName.ToString)
            ErrMsgs.Add("  項目定義ﾌｧｲﾙ：" & wHotConfig.PLDefinitionXML)
            ErrMsgs.Add("  ｲﾗｽﾄﾌｧｲﾙﾌｫﾙﾀﾞ：")
            Dim i As Integer
            For i = 0 To wHotConfig.IllustFolderList.Length - 1
                ErrMsgs.Add("    No." & (i + 1).ToString & " " & wHotConfig.IllustFolderList(i))
            Next
            ErrMsgs.Add("")
            ErrMsgs.Add("  HotLink設定")
            ErrMsgs.Add("    有効文字列：" & wHotConfig.OKCharacters)
            ErrMsgs.Add("    文字列範囲：" & "[" & wHotConfig.MinLength.ToString & "-" & wHotConfig.MaxLength.ToString & "]")
            If wHotConfig.Marge = True Then
                ErrMsgs.Add("    結合の有無：有")
            Else
                ErrMsgs.Add("    結合の有無：なし")
            End If
            If wHotConfig.DelimiterCharacters.Trim.Length > 0 Then
                ErrMsgs.Add("    分割文字列：" & wHotConfig.DelimiterCharacters.ToString)
            Else
                ErrMsgs.Add("    分割文字列：設定なし")
            End If
            If wHotConfig.NGCharacters.Trim.Length > 0 Then
                ErrMsgs.Add("    定義外文字列：" & wHotConfig.NGCharacters.ToString)
            Else
                ErrMsgs.Add("    定義外文字列：設定なし")
            End If
            If wHotConfig.NoParts = True Then
                ErrMsgs.Add("    部品がない部品表の処理：処理する")
            Else
                ErrMsgs.Add("    部品がない部品表の処理：処理しない")
            End If
            ErrMsgs.Add("")
            ErrMsgs.Add("------------------------------------------------------------")
            wHotConfig = Nothing
            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' ｴﾗｰﾒｯｾｰｼﾞの取得
    ''' </summary>
    ''' <param name="wErrMsg">ｴﾗｰｸﾗｽ</param>
    ''' <returns>0:正常 -1:異常 -2:本処理でｴﾗｰなし</returns>
    ''' <remarks></remarks>
    Private Function GetErrorMsgs(wErrMsg As ErrMessages) As Integer
        ' Returns -2 when the source has no message array. CreateBook uses that value to log the
        ' "no errors" line.
        Try
            Dim i As Integer
            Dim wStringsArray() As String
            wStringsArray = wErrMsg.GetErrMessages
            If wStringsArray Is Nothing Then
                Return -2
            End If
            For i = 0 To wStringsArray.Length - 1
                ErrMsgs.Add(wStringsArray(i))
            Next

            Return 0
        Catch ex As Exception
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' ｴﾗｰﾛｸﾞを作成する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CreateErrorLog() As Integer
        Try
            Dim i As Integer
            Dim sw As System.IO.StreamWriter
            ' FileMode.Create replaces any existing Error.txt, so each run's log replaces the
            ' last. The system default encoding matches the encoding index.txt is read with.
            sw = New System.IO.StreamWriter(New System.IO.FileStream(InDI.FullName & "\Error.txt", System.IO.FileMode.Create), System.Text.Encoding.Default)
            Dim wStringsArray() As String
            wStringsArray = ErrMsgs.GetErrMessages
            If wStringsArray Is Nothing Then
                Return -1
            End If
            For i = 0 To wStringsArray.Length - 1
                sw.WriteLine(wStringsArray(i))
            Next
            sw.Close()
            Return 0
        Catch ex As Exception
            'エラーロクはエラーにならない
            Return -1
        End Try
    End Function
    ''' <summary>
    ''' ﾌｫﾙﾀﾞ内の全ファイルを削除する
    ''' </summary>
    ''' <param name="wDI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function RemoveAllFiles(wDI As System.IO.DirectoryInfo) As Integer
        ' Deletes only generated types (.svg, .js, .xml, .swf, .txt, .pdf), ignoring case, and
        ' leaves subfolders alone. A file-in-use IOException stops at that file, logs the folder
        ' and returns -1. On success the function ends without a Return and yields 0.
        Dim wFI As System.IO.FileInfo
        Try
            For Each wFI In wDI.GetFiles
                If wFI.Extension.ToUpper = ".SVG" Or wFI.Extension.ToUpper = ".JS" Or wFI.Extension.ToUpper = ".XML" Or wFI.Extension.ToUpper = ".SWF" Or wFI.Extension.ToUpper = ".TXT" Or wFI.Extension.ToUpper = ".PDF" Then
                    wFI.Delete()
                End If
            Next
        Catch ex As System.IO.IOException
            ErrMsgs.Add("確認：出力先ﾌﾞｯｸﾌｫﾙﾀﾞ「" & wDI.FullName & "」は使用中です。確認してください。")
            Return -1

        Catch ex As Exception
            Return -1
        End Try

    End Function

    Private Sub ButtonGetSrcDir_Click(sender As Object, e As EventArgs) Handles ButtonGetSrcDir.Click
        '実行時フォルダー設定
        Dim wDI As System.IO.DirectoryInfo
        Dim wStr As String
        Dim foldok As Boolean

        foldok = True
        ' With a wildcard, the dialog starts at the text before "*". For example, "C:\src\*" opens
        ' at "C:\src\". A picked folder replaces the whole text, which drops the "*" and so
        ' switches back to single-book mode.
        If InStr(Trim(TextBoxInFolder.Text), "*") > 0 Then
            wStr = Mid(Trim(TextBoxInFolder.Text), 1, InStr(Trim(TextBoxInFolder.Text), "*") - 1)
        Else
            wStr = Trim(TextBoxInFolder.Text)
            foldok = False
        End If
        If TextBoxInFolder.Text.Trim.Length > 0 Then
            wDI = New System.IO.DirectoryInfo(wStr)
        Else
            wDI = Nothing

        End If

        With FolderBrowserDialog
            .Description = "ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞの設定"
            If wDI IsNot Nothing Then
                .SelectedPath = wDI.FullName
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBoxInFolder.Text = .SelectedPath
            End If
            TextBoxInFolder.Focus()

        End With
    End Sub

    ''' <summary>
    ''' Opens the dialog at the typed output path, if any, and writes the chosen folder back to the
    ''' text box.
    ''' </summary>
    Private Sub ButtonGetOutputDir_Click(sender As Object, e As EventArgs) Handles ButtonGetOutputDir.Click
        Dim wDI As System.IO.DirectoryInfo
        If TextBoxOutFolder.Text.Trim.Length > 0 Then
            wDI = New System.IO.DirectoryInfo(TextBoxOutFolder.Text)
        Else
            wDI = Nothing

        End If
        With FolderBrowserDialog
            .Description = "出力先ﾌｫﾙﾀﾞの設定"
            If wDI IsNot Nothing Then
                .SelectedPath = wDI.FullName
            End If
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBoxOutFolder.Text = .SelectedPath
            End If
            TextBoxOutFolder.Focus()

        End With
    End Sub

    Private Sub LabelOutFolder_Click(sender As Object, e As EventArgs) Handles LabelOutFolder.Click

    End Sub
End Class
