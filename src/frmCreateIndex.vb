' Turns the index text files in the configured index folder into per-book index output under the
' book folder, or only checks them without writing output. Each button first tests the database
' connection when MultiPublisher is off, then starts a background worker. The worker runs CheckDF,
' which loads the definition file and starts a new message list, and then ArrangeIndexFiles, which
' moves or copies the index files into a new timestamped backup folder. It then runs CreateIndex
' or CheckIndexs, both of which read from that backup folder. The fields carry state between these
' steps in that order, and CFlg selects the create or check behaviour inside the shared helpers.
' Messages go to the log text box and into ErrMsgs, which is written to a text file that the user
' may then open in Notepad.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Public Class frmCreateIndex

    ''' <summary>
    ''' Settings read from the INI file; the settings dialog button replaces this instance with a
    ''' freshly loaded one.
    ''' </summary>
    Dim HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Timestamped folder inside the index folder, made by ArrangeIndexFiles. CreateIndex and
    ''' CheckIndexs read their input from it, and on the create path Error.txt is written into it.
    ''' </summary>
    Dim BackUpIdxDI As DirectoryInfo
    Dim IndexDoc As Xml.XmlDocument
    Dim RegDateAndTime As Date
    ''' <summary>
    ''' Snapshot of the top-level files in the index folder, taken before they are moved or copied;
    ''' CheckIndexs uses its length as the progress denominator.
    ''' </summary>
    Dim IdxFI() As FileInfo
    ''' <summary>
    ''' Files found in the backup folder, used both as the work list and to look up each book's
    ''' link-list files.
    ''' </summary>
    Dim BackupIdxFI() As FileInfo
    ''' <summary>
    ''' Definition file loaded by CheckDF and handed unchanged to every CreateIndex object of the
    ''' run.
    ''' </summary>
    Dim DeFXml As DefinitionXML
    ''' <summary>
    ''' Output folder for the run; when zipping is on it becomes the "work" subfolder that is zipped
    ''' and emptied in batches.
    ''' </summary>
    Dim BookDI As DirectoryInfo
    ''' <summary>
    ''' Message list for the current run. It is passed to every log-writing call, receives each
    ''' book's messages through GetErrorMsgs, and is saved by CreateErrorLog.
    ''' </summary>
    Dim ErrMsgs As ErrMessages
    ''' <summary>
    ''' True for a create run and False for a check run; ArrangeIndexFiles and CreateErrorLog branch
    ''' on it.
    ''' </summary>
    Dim CFlg As Boolean

    Private Sub frmCreateIndex_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim currentLang As String
        Dim ret As Integer

        currentLang = My.Application.Culture.Name
        ' Reapplies the current culture to the UI so that the My.Resources lookups below pick the
        ' matching language.
        My.Application.ChangeUICulture(currentLang)

        '   INIファイルのロード

        HotLinkConfig.INIFileName = BrideliaINIFile
        ' The return code is not checked; the folder text boxes below simply show whatever the
        ' configuration holds after loading.
        ret = HotLinkConfig.LoadINIFile()

        '   コントロールサイズ固定

        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' A fixed 3D border with maximize and minimize removed keeps the form at its designed
        ' size.
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D

        '   Resourceから文字列取得

        Me.Text = My.Resources.frmCreateIndexTitle
        LabelIndexFolder.Text = My.Resources.frmCreateIndexLabelIndexFolder
        LabelBookFolder.Text = My.Resources.frmCreateIndexLabelBookFolder
        ButtonCreateIndexBook.Text = My.Resources.frmCreateIndexButtonCreateIndexBook
        ButtonSetHotLink.Text = My.Resources.frmCreateIndexButtonSetHotLink
        ButtonCheckIndex.Text = My.Resources.frmCreateIndexButtonCheckIndex
        ButtonCreateIndexEnd.Text = My.Resources.AP_Exit

        TextBoxIndexFolder.Text = HotLinkConfig.IndexFolder
        TextBoxBookFolder.Text = HotLinkConfig.BookFolder

        ' The log box starts empty; later runs only append to it through the shared log-writing
        ' helpers.
        SetText("", TextBoxLogMessage, Me)

        ' Creating indexes is offered only when MultiPublisher or UserOption is set; with both
        ' False the create button stays disabled, while the check button is always enabled.
        If HotLinkConfig.MultiPublisher = False Then
            If HotLinkConfig.UserOption = False Then
                ButtonCreateIndexBook.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' Releases the configuration object; the exit button does the same before closing.
    ''' </summary>
    Public Sub frmCreateIndexClose()

        HotLinkConfig = Nothing

    End Sub

    Private Sub ButtonCreateIndexEnd_Click(sender As Object, e As EventArgs) Handles ButtonCreateIndexEnd.Click

        HotLinkConfig = Nothing

        Me.Close()

    End Sub

    ''' <summary>
    ''' Starts a create run. CFlg is set first because ArrangeIndexFiles and CreateErrorLog, which
    ''' run later on the worker, read it.
    ''' </summary>
    Private Sub ButtonCreateIndexBook_Click(sender As Object, e As EventArgs) Handles ButtonCreateIndexBook.Click

        Try
            CFlg = True
            ' With MultiPublisher off the run depends on the database, so a failed connection test
            ' stops here before any file is touched.
            If HotLinkConfig.MultiPublisher = False Then
                Dim db As New brideliaDbConnection
                Dim ret As Integer
                ret = db.CanConnectDatabaseUsingBrideliaINI()
                If ret <> 0 Then
                    MessageBox.Show(My.Resources.frmCreateIndex_001, My.Resources.AP_DBConnectError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            Cursor = Cursors.WaitCursor
            ' Disabling the whole form blocks a second click while the worker runs, because
            ' RunWorkerAsync on a busy worker throws. RunWorkerCompleted enables the form again.
            Enabled = False
            BackgroundWorker1.RunWorkerAsync()
        Catch ex As Exception
            MessageBox.Show(My.Resources.frmCreateIndex_002, My.Resources.AP_Error, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Starts a check run. It follows the same sequence as the create run, but ArrangeIndexFiles
    ''' copies instead of moving, and the log goes to the temp folder.
    ''' </summary>
    Private Sub ButtonCheckIndex_Click(sender As Object, e As EventArgs) Handles ButtonCheckIndex.Click

        Try
            CFlg = False
            ' Only the backup folder that this test run makes is removed afterwards, never an
            ' earlier Execute's.
            BackUpIdxDI = Nothing
            If HotLinkConfig.MultiPublisher = False Then
                Dim db As New brideliaDbConnection
                Dim ret As Integer
                ret = db.CanConnectDatabaseUsingBrideliaINI()
                If ret <> 0 Then
                    MessageBox.Show(My.Resources.frmCreateIndex_003, My.Resources.AP_DBConnectError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
            End If

            ' Any check file left from an earlier run is removed first, so the file that Notepad
            ' later opens holds only this run's output.
            If File.Exists(Path.GetTempPath + "brideliaCheck.txt") Then
                File.Delete(Path.GetTempPath + "brideliaCheck.txt")
            End If

            Cursor = Cursors.WaitCursor
            Enabled = False
            BackgroundWorker2.RunWorkerAsync()

        Catch ex As Exception
            MessageBox.Show(My.Resources.frmCreateIndex_004, My.Resources.AP_Error, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Create-run worker. The steps must run in this order: CheckDF creates ErrMsgs and DeFXml, and
    ''' ArrangeIndexFiles sets BackUpIdxDI and RegDateAndTime, all of which CreateIndex relies on.
    ''' Either earlier step shows its own message and returns nonzero, and the run then ends
    ''' quietly.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try
            Dim ret As Integer
            Dim wRet As DialogResult

            ret = CheckDF()
            If ret <> 0 Then
                Exit Sub
            End If

            ret = ArrangeIndexFiles()
            If ret <> 0 Then
                Exit Sub
            End If

            ret = Me.CreateIndex()

            ' CreateIndex returns 0 unless its outer Catch fired, so _006 is shown only when the
            ' run was stopped by an exception; in both cases the user can choose to view the log.
            If ret = 0 Then
                wRet = MessageBox.Show(My.Resources.frmCreateIndex_005, _
                                                        My.Resources.AP_brideliaPublisher, _
                                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                wRet = MessageBox.Show(My.Resources.frmCreateIndex_006, _
                                        My.Resources.AP_brideliaPublisher, _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If wRet = DialogResult.Yes Then
                Dim oProcessStartInfo As New ProcessStartInfo
                oProcessStartInfo.FileName = "Notepad"
                ' Error.txt is the file CreateErrorLog wrote into the backup folder because CFlg
                ' is True on this path.
                oProcessStartInfo.Arguments = BackUpIdxDI.FullName + "\Error.txt"
                oProcessStartInfo.CreateNoWindow = True
                oProcessStartInfo.UseShellExecute = False
                oProcessStartInfo.ErrorDialog = True
                oProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                System.Diagnostics.Process.Start(oProcessStartInfo)
            End If

        Catch ex As Exception
            MsgBox(My.Resources.frmCreateIndex_007 + ex.Message, _
                                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Runs after DoWork finishes. It restores the cursor and enables the form again, whether or
    ''' not the run succeeded.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        Cursor = Cursors.Default
        SetText(My.Resources.AP_Done, TextBoxLogMessage, Me)
        Enabled = True
        SetText("", TextBoxLogMessage, Me)

    End Sub

    ''' <summary>
    ''' Check-run worker. It follows the create worker's sequence, but calls CheckIndexs, so nothing
    ''' is written to the book folder.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork

        Try
            Dim ret As Integer
            Dim wRet As DialogResult

            ret = CheckDF()
            If ret <> 0 Then
                Exit Sub
            End If

            ret = ArrangeIndexFiles()
            If ret <> 0 Then
                Exit Sub
            End If

            ' CheckIndexs has no explicit return on any path, so ret is 0 here and the _005 prompt
            ' is the one shown.
            ret = CheckIndexs()

            If ret = 0 Then
                wRet = MessageBox.Show(My.Resources.frmCreateIndex_005, _
                                                        My.Resources.AP_brideliaPublisher, _
                                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                wRet = MessageBox.Show(My.Resources.frmCreateIndex_006, _
                                        My.Resources.AP_brideliaPublisher, _
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If wRet = DialogResult.Yes Then
                Dim oProcessStartInfo As New ProcessStartInfo
                oProcessStartInfo.FileName = "Notepad"
                ' With CFlg False, CreateErrorLog wrote the check results to this file in the temp
                ' folder.
                oProcessStartInfo.Arguments = Path.GetTempPath + "brideliaCheck.txt"
                oProcessStartInfo.CreateNoWindow = True
                oProcessStartInfo.UseShellExecute = False
                oProcessStartInfo.ErrorDialog = True
                oProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                System.Diagnostics.Process.Start(oProcessStartInfo)
            End If

        Catch ex As Exception
            MsgBox(My.Resources.frmCreateIndex_007 + ex.Message, _
                                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
        End Try

    End Sub

    Private Sub BackgroundWorker2_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted

        Dim ret As Integer

        ' A check run copied the index files rather than moving them, so its backup folder is a
        ' duplicate and is deleted once the run ends. The return code is ignored.
        ret = RemoveBackUpPLDI()

        Cursor = Cursors.Default
        SetText(My.Resources.AP_Done, TextBoxLogMessage, Me)
        Enabled = True
        SetText("", TextBoxLogMessage, Me)

    End Sub

    ''' <summary>
    ''' Deletes the backup folder and everything in it. It returns -2 when the folder no longer
    ''' exists and -1 when the delete throws, including when BackUpIdxDI is Nothing because
    ''' ArrangeIndexFiles stopped before creating one. On success no Return runs, so the function
    ''' yields 0.
    ''' </summary>
    Private Function RemoveBackUpPLDI() As Integer

        Try
            If BackUpIdxDI.Exists Then
                BackUpIdxDI.Delete(True)
            Else
                Return (-2)
            End If
        Catch ex As Exception
            Return (-1)
        End Try

    End Function


    ''' <summary>
    ''' Loads the definition file named in the configuration and turns its status code into 0 to
    ''' continue or -1 to stop. Any code of 0 or above passes. -1 passes with a warning added to the
    ''' log. -2 stops only when the book or page item array exists but is empty. Any code below -2
    ''' stops.
    ''' </summary>
    Private Function CheckDF() As Integer

        Try
            Dim ret As Integer

            ' A fresh message list for each run, made before the definition warning is added.
            ErrMsgs = New ErrMessages
            DeFXml = New DefinitionXML
            DeFXml.DefinitionFileInfo = New FileInfo(HotLinkConfig.PLDefinitionXML)
            ret = DeFXml.LoadDefinitionFile()
            Select Case ret
                Case Is > -1
                    Return (0)
                Case -1
                    ErrMsgs.Add(My.Resources.AP_Check + My.Resources.AP_C + My.Resources.AP_InvalidExtraDefinition + My.Resources.AP_PleaseCheck)
                    Return (0)
                Case -2
                    ' For -2, when neither array is an empty array, no Return is reached and the
                    ' function yields its default 0, so the run continues.
                    If DeFXml.BookDefItems IsNot Nothing Then
                        If DeFXml.BookDefItems.Length = 0 Then
                            MsgBox(My.Resources.frmCreateIndex_008 + My.Resources.AP_PleaseCheck, _
                                    MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                    My.Resources.AP_Error)
                            Return (-1)
                        End If
                    End If
                    If DeFXml.PageDefitems IsNot Nothing Then
                        If DeFXml.PageDefitems.Length = 0 Then
                            MsgBox(My.Resources.frmCreateIndex_009 + My.Resources.AP_PleaseCheck, _
                                     MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                    My.Resources.AP_Error)
                            Return (-1)
                        End If
                    End If
                Case Is < -2
                    MsgBox(My.Resources.AP_DEFLoadError + My.Resources.AP_PleaseCheck, _
                                    MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                    My.Resources.AP_Error)
                    Return (-1)
            End Select
        Catch ex As Exception
            ' Exceptions raised while loading show a fixed message followed by the exception text,
            ' and the run stops.
            MsgBox("項目定義ﾌｧｲﾙのﾛｰﾄﾞで次のｴﾗｰが発生しました。" + ex.Message, _
                                                        MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
            Return (-1)
        End Try

    End Function

    ''' <summary>
    ''' Validates the folders and then moves (create run) or copies (check run) every top-level file
    ''' of the index folder into a new subfolder named by the run's timestamp. It returns 0 to
    ''' continue or -1 after showing a message. Because GetFiles lists only files, backup folders
    ''' left by earlier runs inside the index folder are not touched.
    ''' </summary>
    Private Function ArrangeIndexFiles() As Integer

        Try

            Dim ret As Integer
            Dim i As Integer

            With HotLinkConfig
                ' The book folder must exist before anything else is checked.
                ret = .CheckbookFolderExists()
                If ret <> 0 Then
                    MsgBox(My.Resources.frmCreateIndex_010 + _
                                                        My.Resources.AP_PleaseCheck, _
                                                        MsgBoxStyle.OkOnly _
                                                        + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
                    Return (-1)
                End If

                ret = .CheckIndexFolderExists()
                If ret = 0 Then

                    ' Results -2 and -3 from the index-add-folder check stop the run, each with
                    ' its own message; any other result lets the run continue.
                    ret = .CheckIndexAddFolderExists
                    If ret = -2 Then
                        MsgBox(My.Resources.frmCreateIndex_019, _
                                                        MsgBoxStyle.OkOnly _
                                                        + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
                        Return (-1)
                    ElseIf ret = -3 Then
                        MsgBox(My.Resources.frmCreateIndex_020, _
                                                        MsgBoxStyle.OkOnly _
                                                        + MsgBoxStyle.Exclamation, _
                                                        My.Resources.AP_Error)
                        Return (-1)
                    End If

                    Dim DII As New DirectoryInfo(.IndexFolder)

                    'DIIからFI[]配列を作成する
                    IdxFI = DII.GetFiles()
                    ' This one timestamp names the backup folder, which also gives the dated
                    ' output folder its name, and it is passed to each CreateIndex object as
                    ' RegDate, so all of them agree. Formatting it with "yyyyMMddHHmmss" gives a
                    ' 14-digit folder name.
                    RegDateAndTime = Date.Now
                    ' An empty index folder is reported and stops the run, so no empty backup
                    ' folder is created.
                    If IdxFI.Length > 0 Then
                        BackUpIdxDI = Directory.CreateDirectory(.IndexFolder _
                                                + "\" + Format(RegDateAndTime, "yyyyMMddHHmmss"))
                        ' The create run moves the files so that the index folder is emptied for
                        ' the next batch. The check run copies them, leaving the originals in
                        ' place, and its copy folder is removed when the run completes.
                        If CFlg = True Then
                            For i = 0 To IdxFI.Length - 1
                                Call File.Move(IdxFI(i).FullName, BackUpIdxDI.FullName + "\" _
                                                        + IdxFI(i).Name)
                            Next
                        Else
                            For i = 0 To IdxFI.Length - 1
                                Call File.Copy(IdxFI(i).FullName, BackUpIdxDI.FullName + "\" _
                                                        + IdxFI(i).Name)
                            Next
                        End If
                    Else
                        MsgBox(My.Resources.frmCreateIndex_011 + _
                                                                My.Resources.AP_PleaseCheck, _
                                                                MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                                My.Resources.AP_Error)
                        Return (-1)
                    End If

                Else
                    MsgBox(My.Resources.frmCreateIndex_012 + _
                                                            My.Resources.AP_PleaseCheck, _
                                                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                            My.Resources.AP_Error)
                    Return (-1)
                End If

            End With

        Catch ex As Exception

            MsgBox(My.Resources.frmCreateIndex_013 + _
                                                            My.Resources.AP_PleaseCheck, _
                                                            MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, _
                                                            My.Resources.AP_Error)
            Return (-1)

        End Try

    End Function

    ''' <summary>
    ''' Builds the output for each book index file in the backup folder and logs progress and errors
    ''' as it goes. A failing book is logged and skipped, and the loop continues. Only an exception
    ''' stops the whole run, and in that case the function returns -1 after saving the log.
    ''' Otherwise no Return runs and the function yields 0.
    ''' </summary>
    Private Function CreateIndex() As Integer

        Try

            Dim IFI As FileInfo
            Dim ret As Integer
            Dim i As Integer
            Dim IDX As CreateIndex
            Dim wBookKey As String
            Dim msg As String
            Dim PLDIFI As FileInfo
            Dim ilCnt As Integer
            Dim ZipFI As FileInfo
            Dim BookFolderDepth As Long
            ' Running total of index.xml sizes, in bytes, above which the work folder is zipped
            ' and emptied. Example: three books whose index.xml files are 100,000,000 bytes each
            ' reach 300,000,000 after the third book, which exceeds the limit, so UPFILE001.zip is
            ' written at that point.
            Dim BookFolderCnt As Long = 290000000
            Dim zf As Integer
            Dim Zipbase As String

            ' CheckDF made this run's message list, which AddFirstMessages writes into.
            'メッセージテキストボックスへ先頭メッセージをセット
            ret = AddFirstMessages()

            BookFolderDepth = 0
            zf = 0
            Dim BookFolderFlg As Boolean = False
            ' Input is read from the backup folder, because on a create run the index folder was
            ' emptied by the move.
            BackupIdxFI = BackUpIdxDI.GetFiles()

            Dim ILMax As Integer
            ILMax = 0
            Dim SFI As FileInfo
            ' ILMax is the progress denominator. It counts every backup file whose name lacks both
            ' link-list markers, whatever its extension. Example: A.txt, A_SEARCHLINKLIST.txt and
            ' B.txt give ILMax 2, so the log shows "(1/2) A.txt" and then "(2/2) B.txt".
            For Each SFI In BackupIdxFI
                If InStr(StrConv(SFI.Name, VbStrConv.Uppercase), "SEARCHLINKLIST") = 0 And InStr(StrConv(SFI.Name, VbStrConv.Uppercase), "ACCESSLINKLIST") = 0 Then
                    ILMax = ILMax + 1
                End If
            Next

            '書籍フォルダ作成フォルダがある場合・・・INDEXフォルダを削除
            If HotLinkConfig.NoDateINDEXFolder = True Then
                ' With the undated layout every run writes to the same INDEX folder, so the
                ' previous output is deleted before the loop starts.
                If Directory.Exists(HotLinkConfig.BookFolder + "\INDEX") = True Then
                    Directory.Delete(HotLinkConfig.BookFolder + "\INDEX", True)
                End If
            End If

            ilCnt = 1
            For Each IFI In BackupIdxFI
                ' Only .txt files are book indexes. Link-list files are skipped here because they
                ' are attached to the book whose ID they start with.
                If StrConv(IFI.Extension, VbStrConv.Lowercase) = ".txt" Then
                    If InStr(StrConv(IFI.Name, VbStrConv.Uppercase), "SEARCHLINKLIST") > 0 Then
                        '検索ワードリストのread/write InStrで検索ワードリストかどうか確認
                        Continue For
                    End If
                    If InStr(StrConv(IFI.Name, VbStrConv.Uppercase), "ACCESSLINKLIST") > 0 Then
                        'アクセスカテゴリーだった場合スキップする
                        Continue For
                    End If

                    msg = "(" + ilCnt.ToString + "/" + ILMax.ToString() + ") " + IFI.Name
                    WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
                    ' Each book gets a fresh CreateIndex object that shares the run's
                    ' configuration, timestamp and definition file; it is released after the
                    ' book's messages have been collected.
                    IDX = New CreateIndex
                    With IDX
                        .IndexFileInfo = IFI
                        .HotLinkConfig = HotLinkConfig
                        .RegDate = RegDateAndTime
                        .DefnitionXml = DeFXml
                        ret = .LoadIndexFile()
                        If ret = 0 Then
                            ' The book ID comes from the loaded index file, and the book's
                            ' optional link lists are looked up under that ID.
                            wBookKey = .GetBookID

                            '          Book IDにマッチしたSearchLinkLink.txtを検索し
                            '          Create Index Xmlに与えるFIオブジェクトを作成する
                            If CheckSearchItemList(wBookKey, BackupIdxFI) = True Then
                                ' The path is built from the book ID because CheckSearchItemList
                                ' matched the name case-insensitively. On file systems that ignore
                                ' case, this path still finds a file stored in a different case.
                                PLDIFI = New FileInfo( _
                                                BackUpIdxDI.FullName + "\" + wBookKey + "_SEARCHLINKLIST.txt")
                                .CheckSearchInfo = True
                                .SearchItemListFI = PLDIFI
                            Else
                                .CheckSearchInfo = False
                                .SearchItemListFI = Nothing
                            End If
                            'アクセスカテゴリーが存在した場合は読み込む
                            If CheckAccessCategoryList(wBookKey, BackupIdxFI) = True Then
                                Dim AccessFI As FileInfo
                                AccessFI = New FileInfo(
                                                BackUpIdxDI.FullName + "\" + wBookKey + "_ACCESSLINKLIST.txt")
                                .CheckAccessInfo = True
                                .AccessListFI = AccessFI
                            Else
                                .CheckAccessInfo = False
                                .AccessListFI = Nothing
                            End If
                            ret = .CreateIndexXml()


                            If ret = 0 Then         'Xmlcreateに成功した場合・・・
                                ' The output folder is created only after the first book succeeds,
                                ' so a run in which every book fails leaves no dated output
                                ' folder. BookFolderFlg keeps the creation to that once.
                                If BookFolderFlg = False Then
                                    If HotLinkConfig.NoDateINDEXFolder = True Then
                                        If Not Directory.Exists(HotLinkConfig.BookFolder + "\INDEX") Then
                                            BookDI = Directory.CreateDirectory(HotLinkConfig.BookFolder + "\INDEX")
                                        End If
                                    Else
                                        ' The dated layout names the output folder after the
                                        ' backup folder, for example "<timestamp>_Index" in the
                                        ' book folder, so each run's output is kept separately.
                                        If Not Directory.Exists(HotLinkConfig.BookFolder + "\" + BackUpIdxDI.Name + "_Index") Then
                                            BookDI = Directory.CreateDirectory(HotLinkConfig.BookFolder + "\" + BackUpIdxDI.Name + "_Index")
                                        End If
                                    End If

                                    'zipファイルの場合・・・・・
                                    If HotLinkConfig.SetZip = True Then
                                        If Not Directory.Exists(BookDI.FullName + "\work") Then
                                            BookDI = Directory.CreateDirectory(BookDI.FullName + "\work")
                                        End If
                                    End If
                                    BookFolderFlg = True
                                End If
                                .BookDirectoryInfo = BookDI
                                ret = .SaveIndexBook()                  'Xmlファイルの出力
                                ' A failed save is logged, but the later steps for this book still
                                ' run and the loop goes on to the next file.
                                If ret <> 0 Then
                                    msg = My.Resources.AP_Error + My.Resources.AP_C + My.Resources.frmCreateIndex_014 _
                                                        + My.Resources.AP_PleaseCheck
                                    WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
                                End If
                                If HotLinkConfig.InsertMODFile Then
                                    ret = .SaveModFile()
                                    If ret <> 0 Then
                                        msg = My.Resources.AP_Error + My.Resources.AP_C + My.Resources.frmCreateIndex_015 _
                                                            + My.Resources.AP_PleaseCheck
                                        WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
                                    End If
                                End If

                                If HotLinkConfig.IndexAddFolder.Trim.Length > 0 Then
                                    Dim fl As String()
                                    fl = Directory.GetFiles(HotLinkConfig.IndexAddFolder.Trim, "*", SearchOption.TopDirectoryOnly)
                                    Dim sfl As String
                                    For Each sfl In fl
                                        ' Added files go into each book's own subfolder. File.Copy
                                        ' does not overwrite, so an existing file of the same name
                                        ' throws here; the outer Catch logs it and stops the run.
                                        File.Copy(sfl, BookDI.FullName & "\" & wBookKey & "\" & Path.GetFileName(sfl))
                                    Next
                                End If

                                'zipファイルのとき・・・
                                If HotLinkConfig.SetZip = True Then
                                    ' The size of this book's index.xml, read after it was saved,
                                    ' is added to the running total that decides when to zip.
                                    ZipFI = New FileInfo(BookDI.FullName + "\" + wBookKey + "\index.xml")
                                    BookFolderDepth = BookFolderDepth + ZipFI.Length
                                    If BookFolderDepth > BookFolderCnt Then
                                        BookFolderDepth = 0
                                        zf = zf + 1
                                        ' Removing the last 5 characters strips "\work", so the
                                        ' zip files go into the parent output folder. For example,
                                        ' "C:\B\X_Index\work" gives "C:\B\X_Index".
                                        Zipbase = Strings.Left(BookDI.FullName(), BookDI.FullName.Length - 5)
                                        ' The archive is numbered from the batch counter with
                                        ' three digits: zf 1 gives "UPFILE001.zip" and zf 12 gives
                                        ' "UPFILE012.zip". Entry names are relative to the work
                                        ' folder and are encoded as Shift-JIS. The work folder is
                                        ' then deleted and recreated empty for the next batch.
                                        ZipFile.CreateFromDirectory(BookDI.FullName, Zipbase + "\UPFILE" + Strings.Right("000" + zf.ToString(), 3) + ".zip", CompressionLevel.Optimal, False, Encoding.GetEncoding("sjis"))
                                        DeleteDirectory(BookDI.FullName)
                                        Directory.CreateDirectory(BookDI.FullName)
                                    End If

                                    ZipFI = Nothing
                                End If

                            End If
                            ' Messages reported by the book are collected whether or not its XML
                            ' was created. When the book reported no messages at all, -2 comes
                            ' back and an info line is logged instead.
                            ret = GetErrorMsgs(.GetErrMessages)
                            If ret = -2 Then
                                msg = My.Resources.AP_Info + My.Resources.AP_C + My.Resources.frmCreateIndex_016
                                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
                            End If
                        Else
                            msg = My.Resources.AP_Error + My.Resources.AP_C + My.Resources.frmCreateIndex_018 _
                                                        + My.Resources.AP_PleaseCheck
                            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

                        End If
                    End With
                    IDX = Nothing
                    ilCnt = ilCnt + 1
                    WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)
                End If
            Next


            'zipした分もあるかもしれないので、最後にあたる部分をzip化する・・・・
            If HotLinkConfig.SetZip = True Then
                Dim SDIList As String()
                SDIList = Directory.GetDirectories(BookDI.FullName, "*", SearchOption.TopDirectoryOnly)
                If SDIList.Length > 0 Then              '最後に残ったディレクトリがある場合は最後のzip化処理を行う・・・
                    Dim Zbase As String
                    Zbase = Strings.Left(BookDI.FullName(), BookDI.FullName.Length - 5)
                    zf = zf + 1
                    BookFolderDepth = 0
                    ZipFile.CreateFromDirectory(BookDI.FullName, Zbase + "\UPFILE" + Strings.Right("000" + zf.ToString(), 3) + ".zip", CompressionLevel.Optimal, False, Encoding.GetEncoding("sjis"))
                    DeleteDirectory(BookDI.FullName)
                End If
            End If

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            msg = "  " + My.Resources.AP_EndTime + My.Resources.AP_C + Date.Now.ToString
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            ' The whole message list, including the header block and the per-book messages, is
            ' saved to the log file before it is cleared for the next run.
            ret = CreateErrorLog()

            ret = ErrMsgs.Clear
        Catch ex As Exception
            ' The exception text goes into the log, and the messages gathered so far are saved, so
            ' the user can still open a partial log.
            WriteMessageToLogAndScreen(My.Resources.AP_Error + My.Resources.AP_C + ex.Message, TextBoxLogMessage, Me, ErrMsgs)
            CreateErrorLog()
            Return (-1)
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the list holds a file named exactly "&lt;BookID&gt;_SEARCHLINKLIST.TXT",
    ''' compared without regard to case. Example: BookID "B01" matches "b01_SearchLinkList.txt" but
    ''' not "B01_SEARCHLINKLIST_OLD.txt". An exception yields False.
    ''' </summary>
    Private Function CheckSearchItemList(ByVal BookID As String, _
                                ByVal FIList() As FileInfo) As Boolean

        Try
            Dim FI As FileInfo

            For Each FI In FIList
                If FI.Name.ToUpper = (BookID + "_SEARCHLINKLIST.TXT").ToUpper Then
                    Return (True)
                End If
            Next

            Return (False)

        Catch ex As Exception
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Same exact, case-insensitive name test as CheckSearchItemList, but for
    ''' "&lt;BookID&gt;_ACCESSLINKLIST.TXT".
    ''' </summary>
    Private Function CheckAccessCategoryList(ByVal BookID As String, _
                                ByVal FIList() As FileInfo) As Boolean

        Try
            Dim FI As FileInfo

            For Each FI In FIList
                If FI.Name.ToUpper = (BookID + "_ACCESSLINKLIST.TXT").ToUpper Then
                    Return (True)
                End If
            Next

            Return (False)

        Catch ex As Exception
            Return (False)
        End Try

    End Function

    ''' <summary>
    ''' Check-only counterpart of CreateIndex. Each book index file in the backup folder is passed
    ''' to CheckIndex and its messages are collected, but nothing is saved, zipped or copied. Any
    ''' exception is written to the log box, and the error log is not saved on that path.
    ''' </summary>
    Private Function CheckIndexs() As Integer

        Try
            Dim IFI As FileInfo
            Dim ret As Integer
            Dim i As Integer
            Dim IDX As CreateIndex
            Dim wBookKey As String
            Dim PLDIFI As FileInfo
            Dim msg As String

            ret = AddFirstMessages()

            BackupIdxFI = BackUpIdxDI.GetFiles()

            '2017/09/07
            i = 1
            For Each IFI In BackupIdxFI

                '2017/09/07
                msg = "(" + i.ToString + "/" + IdxFI.Length.ToString() + ") " + IFI.Name
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

                If StrConv(IFI.Extension, VbStrConv.Lowercase) = ".txt" Then

                    If InStr(StrConv(IFI.Name, VbStrConv.Uppercase), "SEARCHLINKLIST") > 0 Then
                        '検索ワードリストのread/write InStrで検索ワードリストかどうか確認
                        Continue For
                    End If

                    If InStr(StrConv(IFI.Name, VbStrConv.Uppercase), "ACCESSLINKLIST") > 0 Then
                        'アクセスカテゴリーがあればスキップ
                        Continue For
                    End If

                    IDX = New CreateIndex
                    With IDX
                        .IndexFileInfo = IFI
                        .RegDate = RegDateAndTime
                        .DefnitionXml = DeFXml
                        ' The result of CheckIndex is not used; whatever it found reaches the log
                        ' only through the messages collected next.
                        ret = .CheckIndex

                        ret = GetErrorMsgs(.GetErrMessages)
                        If ret = -2 Then
                            msg = My.Resources.AP_Info + My.Resources.AP_C + My.Resources.frmCreateIndex_016
                            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
                        End If
                    End With

                    IDX = Nothing
                    i = i + 1
                    WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)
                End If
            Next

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)
            msg = "  " + My.Resources.AP_EndTime + My.Resources.AP_C + Date.Now.ToString
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            ret = CreateErrorLog()

            ret = ErrMsgs.Clear

        Catch ex As Exception

            WriteMessageToLogAndScreen(ex.Message, TextBoxLogMessage, Me, ErrMsgs)

        End Try

    End Function

    ''' <summary>
    ''' Writes the header block of a run to the log box and the message list: the title with its
    ''' start time, the index and book folders, the definition file path, the zip and IDCATEGORY
    ''' settings, and the add folder. ErrMsgs must already exist, so CheckDF has to run first.
    ''' Exceptions are swallowed, and the function yields 0.
    ''' </summary>
    Private Function AddFirstMessages() As Integer

        Try
            Dim ep As Integer
            Dim HLIni As HotLinkConfiguration


            'メッセージテキストボックスへ先頭メッセージをセット
            HLIni = HotLinkConfig

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            Dim msg As String
            msg = My.Resources.AP_LeftDecoration + My.Resources.AP_StartCreateTOC _
                                                           + My.Resources.AP_RightDecoration
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            msg = "  " + My.Resources.frmCreateIndexTitle + "　" + My.Resources.AP_StartTime _
                                + My.Resources.AP_C + Date.Now.ToString()
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            msg = "  " + My.Resources.frmCreateIndexLabelIndexFolder + My.Resources.AP_C + HLIni.IndexFolder
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            msg = "  " + My.Resources.frmCreateIndexLabelBookFolder + My.Resources.AP_C + HLIni.BookFolder
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            msg = "  " + My.Resources.ap_PLDefinitionXML + My.Resources.AP_C + HLIni.PLDefinitionXML
            WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            If HLIni.SetZip Then
                msg = "  " + My.Resources.frmHotLinkZip + My.Resources.AP_C + My.Resources.AP_Handle
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            Else
                msg = "  " + My.Resources.frmHotLinkZip + My.Resources.AP_C + My.Resources.AP_NotHandle
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            End If

            ' When IDCATEGORY handling is on, the configured text is shown in brackets after the
            ' setting.
            If HLIni.SetIDCATEGORY Then
                msg = "  " + My.Resources.frmHotLinkCheckBoxIDCATEGORY _
                                    + My.Resources.AP_C + My.Resources.AP_Handle + _
                                    "(" + HLIni.IDCATEGORYtext + ")"
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            Else
                msg = "  " + My.Resources.frmHotLinkCheckBoxIDCATEGORY _
                                    + My.Resources.AP_C + My.Resources.AP_NotHandle
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            End If

            ' An empty add-folder setting is logged as not set rather than as an empty path.
            If HLIni.IndexAddFolder <> "" Then
                msg = "  " + My.Resources.frmHotLinkLabelIndexAddFolder _
            + My.Resources.AP_C + HLIni.IndexAddFolder
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)
            Else
                msg = "  " + My.Resources.frmHotLinkLabelIndexAddFolder _
                        + My.Resources.AP_C + My.Resources.AP_NotSet
                WriteMessageToLogAndScreen(msg, TextBoxLogMessage, Me, ErrMsgs)

            End If

            WriteBLANKToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

            HLIni = Nothing

        Catch ex As Exception

        End Try

    End Function

    ''' <summary>
    ''' Copies one book's messages onto the end of the run's ErrMsgs, keeping their order. It
    ''' returns -2 when the book returned Nothing, 0 when the copy finished (an empty array adds
    ''' nothing), and -1 when an exception occurred.
    ''' </summary>
    Private Function GetErrorMsgs(ByVal wErrMsg As ErrMessages) As Integer

        Try

            Dim i As Integer

            Dim ErMsgs() As String

            ErMsgs = wErrMsg.GetErrMessages

            If ErMsgs Is Nothing Then
                Return (-2)
            End If

            For i = 0 To ErMsgs.Length - 1
                ErrMsgs.Add(ErMsgs(i))
            Next

            Return (0)

        Catch ex As Exception
            Return (-1)
        End Try

    End Function

    ''' <summary>
    ''' Writes each message in ErrMsgs as one line, in order. It returns 0 when the file was
    ''' written, and -1 when the list is Nothing or writing fails.
    ''' </summary>
    Private Function CreateErrorLog() As Integer

        Try

            Dim SW As StreamWriter
            Dim i As Integer

            ' Execute writes Error.txt into the backup folder, and Test writes brideliaCheck.txt in
            ' the temp folder. Both files are overwritten, in the system ANSI code page.
            If CFlg = True Then
                SW = New StreamWriter(New FileStream(BackUpIdxDI.FullName + "\Error.txt", FileMode.Create), _
                                                                System.Text.Encoding.Default)
            Else
                SW = New StreamWriter(New FileStream(Path.GetTempPath + "brideliaCheck.txt", FileMode.Create), _
                                                                System.Text.Encoding.Default)
            End If
            Dim ErMsgs() As String

            ErMsgs = ErrMsgs.GetErrMessages

            If ErMsgs Is Nothing Then
                Return (-1)
            End If

            For i = 0 To ErMsgs.Length - 1
                SW.WriteLine(ErMsgs(i))
            Next

            SW.Close()

            Return (0)

        Catch ex As Exception
            Return (-1)
        End Try

    End Function

    ''' <summary>
    ''' Opens the settings dialog modally and then reloads the configuration from the INI file, so
    ''' the next run uses any changes the dialog saved. The folder text boxes are refreshed from the
    ''' new settings.
    ''' </summary>
    Private Sub ButtonSetHotLink_Click(sender As Object, e As EventArgs) Handles ButtonSetHotLink.Click

        Try
            '   項目定義ﾌｧｲﾙ設定ダイアログオープン
            Dim fhs As New frmHotLinkSet
            fhs.ShowDialog()

            fhs = Nothing
            '   Hotlinkコンフィグ　再ロード
            HotLinkConfig = New HotLinkConfiguration
            HotLinkConfig.INIFileName = BrideliaINIFile
            Dim ret As Integer
            ret = HotLinkConfig.LoadINIFile()

            '   その後再設定
            TextBoxIndexFolder.Text = HotLinkConfig.IndexFolder
            TextBoxBookFolder.Text = HotLinkConfig.BookFolder

        Catch ex As Exception
            MessageBox.Show(My.Resources.frmCreateIndex_017, _
                                                My.Resources.AP_Error, _
                                                MessageBoxButtons.OK, _
                                                MessageBoxIcon.Error)
        End Try

    End Sub

    Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' The following four handlers are wired to designer events and return without doing anything.
    ''' </summary>
    Private Sub TextBoxBookFolder_TextChanged(sender As Object, e As EventArgs) _
                                                        Handles TextBoxBookFolder.TextChanged
        Exit Sub
    End Sub

    Private Sub LabelBookFolder_Click(sender As Object, e As EventArgs) _
                                                        Handles LabelBookFolder.Click
        Exit Sub
    End Sub

    Private Sub TextBoxIndexFolder_TextChanged(sender As Object, e As EventArgs) _
                                                        Handles TextBoxIndexFolder.TextChanged
        Exit Sub
    End Sub

    Private Sub LabelIndexFolder_Click(sender As Object, e As EventArgs) _
                                                        Handles LabelIndexFolder.Click
        Exit Sub
    End Sub

    ''' <summary>
    ''' Deletes a folder tree after clearing read-only flags, because a recursive
    ''' DirectoryInfo.Delete fails when it meets a read-only file.
    ''' </summary>
    Private Sub DeleteDirectory(dir As String)
        Dim Info As New DirectoryInfo(dir)
        RemoveReadonlyAttribute(Info)
        Info.Delete(True)
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and sets read-only folders and files to Normal. This clears every
    ''' other attribute on those items as well, such as Hidden.
    ''' </summary>
    Private Sub RemoveReadonlyAttribute(dirInfo As System.IO.DirectoryInfo)
        If (dirInfo.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
            dirInfo.Attributes = FileAttributes.Normal
        End If

        ' foreach(ファイルの場合)
        For Each f As FileInfo In dirInfo.GetFiles()
            ' ReadOnlyを解除
            If (f.Attributes And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                f.Attributes = FileAttributes.Normal
            End If
        Next

        ' foreach(ディレクトリの場合)
        For Each d As DirectoryInfo In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(d)
        Next
    End Sub

End Class
