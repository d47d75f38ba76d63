' A Windows Forms dialog that splits text nodes in a folder of SVG files, using delimiter strings
' the user types, and saves the results to another folder. Folder paths and delimiters are loaded
' from the INI file on open and written back to it by the Exit button. The Go button reloads the
' INI file, checks every input, and then calls SVGDivideTextNode. That method loads, rearranges
' and saves each .svg file and gathers each file's messages into ErrMsgs. It writes them to a
' timestamped log file at the end.
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Imports System.Data.SqlClient

Public Class frmSVGDivideTextNode

    Private HotLinkConfig As New HotLinkConfiguration        'aftamaのINIファイルの管理クラスの宣言
    Private RegDateAndTime As Date              '登録日時
    Private DeFXml As DefinitionXML
    Private ErrMsgs As ErrMessages

    ''' <summary>
    ''' The w-prefixed fields are filled with trimmed text box values by the Go click, after
    ''' validation, and are then read by SVGDivideTextNode, so processing always runs on the values
    ''' that were checked.
    ''' </summary>
    Private wSVGInDir As String
    Private wSVGOutDir As String
    Private wLogDir As String
    Private wDivdeString As String
    Private wInDir As DirectoryInfo
    ''' <summary>
    ''' Filled from GetFiles on the input folder, so it holds every file there, not only SVG files;
    ''' SVGDivideTextNode filters by extension while looping.
    ''' </summary>
    Private wSVGFiles() As FileInfo
    Private wFI As FileInfo
    ''' <summary>
    ''' Set to a new SVG for each input file and cleared to Nothing once that file is saved or
    ''' skipped.
    ''' </summary>
    Dim SvgDoc As SVG


    ''' <summary>
    ''' Copies the four text boxes into HotLinkConfig and writes the INI file before closing, so the
    ''' next open shows the same folders and delimiters.
    ''' </summary>
    Private Sub ButtonSVGDivideTextNodeEnd_Click(sender As Object, e As EventArgs) Handles ButtonSVGDivideTextNodeEnd.Click
        Try
            Dim ret As Integer

            ret = SetHotLinkConfigration() '設定ファイルの値をクラス変数にセット
            ret = HotLinkConfig.UpdateINIFile() '設定ファイルを更新するメソッド
            HotLinkConfig = Nothing

            Me.Close()
            Exit Try
        Catch ex As Exception
            ' An exception before Me.Close leaves the form open; DialogResult is reset so the
            ' dialog does not report a result, and the error text is shown.
            Me.DialogResult = Windows.Forms.DialogResult.None
            MsgBox(My.Resources.frmHotLink_005 & Err.Description, vbExclamation, My.Resources.Ap_HotLinkSetting)
        End Try
    End Sub

    Private Sub frmSVGDivideTextNode_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Reapplies the application culture as the UI culture so the My.Resources captions below
        ' resolve in that language.
        Dim ci As System.Globalization.CultureInfo = My.Application.Culture
        Dim newCulture As String = ci.Name
        My.Application.ChangeUICulture(newCulture)
        Dim wErrNumber As Integer

        HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
        wErrNumber = HotLinkConfig.LoadINIFile()
        ErrMsgs = New ErrMessages()

        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

        HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
        wErrNumber = HotLinkConfig.LoadINIFile()
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D

        Me.Text = My.Resources.frmSVGDivideTextNodeTitle

        LabelSVGInDir.Text = My.Resources.frmSVGDivideTextNodeLabelSVGInDir
        LabelSVGOutDir.Text = My.Resources.frmSVGDivideTextNodeLabelSVGOutDir
        ButtonGetSVGInDir.Text = My.Resources.AP_Ref
        ButtonGetSVGOutDir.Text = My.Resources.AP_Ref
        ButtonSVGDivideTextNode.Text = My.Resources.AP_GO
        ButtonSVGDivideTextNodeEnd.Text = My.Resources.AP_Exit
        ButtonGetDivideTextNodeLogDir.Text = My.Resources.AP_Ref
        LabelDivideTextNodeLogDir.Text = My.Resources.frmSVGDivideTextNodeLabelLogDir
        LabelDivideTextNodeStrings.Text = My.Resources.frmSVGDivideTextNodeLabelDivideTextNodeStrings


        ' The text boxes show whatever the config holds after loading, untrimmed; blank values
        ' stay blank and are caught later by the Go click.
        TextBoxSVGInDir.Text = HotLinkConfig.SVGInDir
        TextBoxSVGOutDir.Text = HotLinkConfig.SVGOutDir
        TextBoxDivideTextNodeLogDir.Text = HotLinkConfig.DivideTextNodeLogDir
        TextBoxDivideTextNodeStrings.Text = HotLinkConfig.DivideTextNodeStrings


    End Sub

    ''' <summary>
    ''' Copies the text box values into HotLinkConfig exactly as typed, without trimming; it does
    ''' not write to disk, as UpdateINIFile does that.
    ''' </summary>
    Private Function SetHotLinkConfigration() As Integer

        With HotLinkConfig
            .SVGInDir = TextBoxSVGInDir.Text
            .SVGOutDir = TextBoxSVGOutDir.Text
            .DivideTextNodeLogDir = TextBoxDivideTextNodeLogDir.Text
            .DivideTextNodeStrings = TextBoxDivideTextNodeStrings.Text
        End With

    End Function

    ''' <summary>
    ''' Opens the folder picker at the folder already typed, if any; FullName resolves a relative
    ''' entry against the current directory. Cancelling leaves the text box unchanged.
    ''' </summary>
    Private Sub ButtonGetSVGInDir_Click(sender As Object, e As EventArgs) Handles ButtonGetSVGInDir.Click
        Dim wDir1 As DirectoryInfo
        If TextBoxSVGInDir.Text.Trim.Length > 0 Then
            wDir1 = New DirectoryInfo(TextBoxSVGInDir.Text)
        Else
            wDir1 = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmSVGDivideTextNode_001
            If wDir1 Is Nothing Then
            Else
                .SelectedPath = wDir1.FullName
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBoxSVGInDir.Text = .SelectedPath
            End If
        End With
    End Sub


    ''' <summary>
    ''' Same pattern as the input folder picker, for the output folder text box.
    ''' </summary>
    Private Sub ButtonGetSVGOutDir_Click(sender As Object, e As EventArgs) Handles ButtonGetSVGOutDir.Click
        Dim wDir1 As DirectoryInfo
        If TextBoxSVGOutDir.Text.Trim.Length > 0 Then
            wDir1 = New DirectoryInfo(TextBoxSVGOutDir.Text)
        Else
            wDir1 = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmSVGDivideTextNode_002
            If wDir1 Is Nothing Then
            Else
                .SelectedPath = wDir1.FullName
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBoxSVGOutDir.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Validation runs in a fixed order: input folder given, exists, not empty, then output folder,
    ''' log folder and delimiter. The first failure shows its message and leaves before anything is
    ''' processed or logged.
    ''' </summary>
    Private Sub ButtonSVGDivideTextNode_Click(sender As Object, e As EventArgs) Handles ButtonSVGDivideTextNode.Click

        Dim wErrNumber As Integer
        Dim wResult As MsgBoxResult

        Try

            ' This replaces HotLinkConfig with a new instance read from the settings file, so values
            ' such as UseLocalDTD come from the file. The delimiters typed on the screen are handed
            ' on to it below; the Close button writes them back to the file.
            wErrNumber = LoadBrideliaINIFile() '設定ファイルを読む
            ' LoadBrideliaINIFile has already shown its own message, so leave without another one.
            If wErrNumber <> 0 Then
                Exit Sub
            End If
            ' A fresh collection per run, with the header added first, so the log file starts with
            ' the title and start time and holds only this run's messages.
            ErrMsgs = New ErrMessages()
            wErrNumber = AddHeaderMessages()

            wSVGInDir = TextBoxSVGInDir.Text.Trim
            wSVGOutDir = TextBoxSVGOutDir.Text.Trim
            wLogDir = TextBoxDivideTextNodeLogDir.Text.Trim
            wDivdeString = TextBoxDivideTextNodeStrings.Text.Trim
            ' Copying the trimmed delimiter into the reloaded config is what makes it reach each
            ' SVG object, which is given this same HotLinkConfig before rearranging.
            HotLinkConfig.DivideTextNodeStrings = wDivdeString
            If wSVGInDir <> "" Then  'ディレクトリ名
                If Directory.Exists(wSVGInDir) Then
                    wInDir = New DirectoryInfo(wSVGInDir)
                    'ファイル一覧
                    If wInDir.GetFiles().Length = 0 Then
                        wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_008 & My.Resources.AP_PleaseCheck,
                                  My.Resources.AP_Check,
                              MessageBoxButtons.OK,
                              MessageBoxIcon.Asterisk)
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        Me.Enabled = True
                        Exit Sub
                    End If
                    ' The file list is captured here, at validation time, and SVGDivideTextNode
                    ' works on this array.
                    wSVGFiles = wInDir.GetFiles()
                    If wSVGFiles(0).Name.Trim.Length = 0 Then
                        wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_008 & My.Resources.AP_PleaseCheck,
                                  My.Resources.AP_Check,
                              MessageBoxButtons.OK,
                              MessageBoxIcon.Asterisk)
                        System.Windows.Forms.Cursor.Current = Cursors.Default
                        Me.Enabled = True
                        Exit Sub
                    End If


                Else
                    wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_004 & My.Resources.AP_PleaseCheck,
                                      My.Resources.AP_Check,
                                  MessageBoxButtons.OK,
                                  MessageBoxIcon.Asterisk)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Me.Enabled = True
                    Exit Sub
                End If
            Else
                wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_005 & My.Resources.AP_PleaseCheck,
                                      My.Resources.AP_Check,
                                  MessageBoxButtons.OK,
                                  MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            ' The output folder must already exist; it is never created.
            If wSVGOutDir <> "" Then  'ディレクトリ名
                If Not Directory.Exists(wSVGOutDir) Then
                    wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_006 & My.Resources.AP_PleaseCheck,
                              My.Resources.AP_Check,
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Asterisk)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Me.Enabled = True
                    Exit Sub
                Else
                End If
            Else
                wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_007 & My.Resources.AP_PleaseCheck,
                                      My.Resources.AP_Check,
                                  MessageBoxButtons.OK,
                                  MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            ' The log folder must already exist, because the log file is created there after all
            ' files are processed.
            If wLogDir <> "" Then  'ディレクトリ名
                If Not Directory.Exists(wLogDir) Then
                    wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_012 & My.Resources.AP_PleaseCheck,
                              My.Resources.AP_Check,
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Asterisk)
                    System.Windows.Forms.Cursor.Current = Cursors.Default
                    Me.Enabled = True
                    Exit Sub
                Else
                End If
            Else
                wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_013 & My.Resources.AP_PleaseCheck,
                                      My.Resources.AP_Check,
                                  MessageBoxButtons.OK,
                                  MessageBoxIcon.Asterisk)
                Exit Sub
            End If

            If wDivdeString = "" Then
                wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_014 & My.Resources.AP_PleaseCheck,
                          My.Resources.AP_Check,
                                   MessageBoxButtons.OK,
                                   MessageBoxIcon.Asterisk)
                System.Windows.Forms.Cursor.Current = Cursors.Default
                Me.Enabled = True
                Exit Sub
            End If

            ' Clears the previous run's screen log and disables the form so no button can start a
            ' second run while files are processed.
            TextBoxLogMessage.Text = ""
            Me.Cursor = Cursors.WaitCursor  '処理中カーソル
            Me.Enabled = False

            ' Its return value is not inspected; it shows its own message on an exception.
            wErrNumber = SVGDivideTextNode()

            Me.Cursor = Cursors.Default       '通常カーソル
            Me.Enabled = True

            ' Shown once SVGDivideTextNode returns, which it also does after reporting an
            ' exception.
            wResult = System.Windows.Forms.MessageBox.Show(My.Resources.frmSVGDivideTextNode_010,
                              My.Resources.AP_Info,
                          MessageBoxButtons.OK,
                          MessageBoxIcon.Asterisk)

        Catch ex As Exception
            MsgBox(My.Resources.frmSVGDivideTextNode_003 & ex.Message, vbExclamation, My.Resources.AP_Error)
        End Try
    End Sub

    ''' <summary>
    ''' Processes wSVGFiles in order, keeping wLoopCount as the 1-based position for progress
    ''' messages, and writes all collected messages to a log file at the end. Each path that skips a
    ''' file with Continue For must bump wLoopCount itself, because the increment at the bottom of
    ''' the loop is then bypassed.
    ''' </summary>
    Private Function SVGDivideTextNode() As Integer

        Try
            Dim wErrNumber As Integer
            Dim wLoopCount As Integer = 0
            Dim wLineCount As Long
            Dim stw As StreamWriter
            Dim wrec() As String

            '対象ファイル一覧
            wLoopCount = 1
            ' wFI is the form field, so after the loop it still refers to the last file handled.
            For Each wFI In wSVGFiles

                ' Progress line such as "(3/10) a.svg": position, then the total count of all
                ' files, SVG or not.
                UtilityFunctions.WriteMessageToLogAndScreen("(" & wLoopCount.ToString & "/" & wSVGFiles.Length.ToString & ") " & wFI.Name,
                         TextBoxLogMessage, Me, ErrMsgs)

                ' Lowercasing makes ".SVG" match too; a name like "a.svgz" does not match and is
                ' only logged as skipped.
                If wFI.Extension.ToLower = ".svg" Then
                    SvgDoc = New SVG
                    SvgDoc.SvgFileName = wFI
                    ' UseLocalDTD comes from the INI file reloaded by the Go click and picks the
                    ' matching load and save methods for the whole run.
                    If HotLinkConfig.UseLocalDTD Then
                        wErrNumber = SvgDoc.FileLoad_UseLocalDTD
                    Else
                        wErrNumber = SvgDoc.FileLoad
                    End If
                    If wErrNumber <> 0 Then
                        ' Codes -2 and -3 get a second attempt with FileLoad_More on a brand-new
                        ' SVG object. The first attempt's messages are copied out before it is
                        ' discarded, so they still reach the log. Any other nonzero code skips the
                        ' file.
                        If wErrNumber = -2 Or wErrNumber = -3 Then
                            wErrNumber = GetErrorMsgs(SvgDoc.GetErrMessages)
                            SvgDoc = Nothing
                            SvgDoc = New SVG
                            SvgDoc.SvgFileName = wFI
                            ' The retry uses FileLoad_More whatever UseLocalDTD says; if it also
                            ' fails, its messages are kept and the file is skipped.
                            wErrNumber = SvgDoc.FileLoad_More()
                            If wErrNumber <> 0 Then
                                wErrNumber = GetErrorMsgs(SvgDoc.GetErrMessages)
                                SvgDoc = Nothing
                                wLoopCount = wLoopCount + 1
                                Continue For
                            End If
                        Else
                            wErrNumber = GetErrorMsgs(SvgDoc.GetErrMessages)
                            SvgDoc = Nothing
                            wLoopCount = wLoopCount + 1
                            Continue For
                        End If
                    End If

                    ' Handing over the shared config passes the delimiter set by the Go click and
                    ' the DTD setting to the SVG object.
                    SvgDoc.HotLinkConfig = HotLinkConfig

                    ' Set before ArrageSVGDocForDivideNode so the rearrangement runs in dividing
                    ' mode.
                    SvgDoc.DivideStrings = True

                    wErrNumber = SvgDoc.ArrageSVGDocForDivideNode()
                    If HotLinkConfig.UseLocalDTD Then
                        ' The output keeps the input file name, placed in the output folder.
                        wErrNumber = SvgDoc.SaveFile_UseLocalDTD(wSVGOutDir & "\" & wFI.Name)
                    Else
                        wErrNumber = SvgDoc.SaveFile(wSVGOutDir & "\" & wFI.Name)
                    End If
                    ' Messages are gathered after the save, so any that the load, rearrange and
                    ' save steps left in the SVG object end up in the log.
                    wErrNumber = GetErrorMsgs(SvgDoc.GetErrMessages)
                    SvgDoc = Nothing
                Else
                    UtilityFunctions.WriteMessageToLogAndScreen("  " & My.Resources.frmSVGDivideTextNode_009,
                            TextBoxLogMessage, Me, ErrMsgs)
                End If
                ' Lets the screen log repaint between files while the form is disabled.
                Application.DoEvents()
                Me.Refresh()
                wLoopCount = wLoopCount + 1
            Next
            'ロングファイルに出力する
            stw = New StreamWriter(wLogDir & "\" &
                Format(Date.Now, "yyyyMMddHHmmss") & "_Errlog.txt",
                False, System.Text.Encoding.GetEncoding("shift_jis"))

            ' The log file was just opened in wLogDir with append off, named from the current time
            ' in yyyyMMddHHmmss form followed by "_Errlog.txt", and written in Shift_JIS encoding.
            wrec = ErrMsgs.GetErrMessages
            If wrec Is Nothing Then
                Return -1
            End If
            ' Writes every collected message in the order it was added: header first, then each
            ' file's messages.
            For wLineCount = 0 To wrec.Length - 1
                stw.WriteLine(wrec(wLineCount))
            Next
            stw.Close()
            stw.Dispose()
            stw = Nothing

            Exit Try
        Catch ex As Exception
            MsgBox(My.Resources.frmSVGDivideTextNode_003 & ex.Message, vbExclamation, My.Resources.AP_Error)
        End Try

    End Function


    ''' <summary>
    ''' Adds a fixed header to ErrMsgs: the title framed by arrows, a blank line, the start time, a
    ''' blank line and a dashed rule. Returns 0 on success and -1 if adding throws.
    ''' </summary>
    Private Function AddHeaderMessages() As Integer
        Try
            ErrMsgs.Add("<-------- " & My.Resources.frmSVGDivideTextNodeTitle & " -------------------->")
            ErrMsgs.Add("")
            ErrMsgs.Add("  " & My.Resources.AP_StartTime & My.Resources.AP_C & Date.Now.ToString)
            ErrMsgs.Add("")
            ErrMsgs.Add("------------------------------------------------------------")
            Return 0
            Exit Try
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Appends each message of an SVG object's ErrMessages to the form's ErrMsgs, keeping their
    ''' order. Returns -1 when the collection or its message array is Nothing, and 0 otherwise.
    ''' </summary>
    Private Function GetErrorMsgs(wErrMsg As ErrMessages) As Integer

        Try
            If wErrMsg Is Nothing Then
                Return -1
            End If

            Dim wMsgs() As String = wErrMsg.GetErrMessages
            If wMsgs Is Nothing Then
                Return -1
            End If
            Dim wCnt As Integer
            For wCnt = 0 To wMsgs.Length - 1
                ErrMsgs.Add(wMsgs(wCnt))
            Next

            Return 0

            Exit Try
        Catch ex As Exception
            Return -1
        End Try

    End Function
    ''' <summary>
    ''' Replaces HotLinkConfig with a new instance loaded from the INI file and returns
    ''' LoadINIFile's code. In command-line mode problems are added to ErrMsgs; otherwise they are
    ''' shown in a message box.
    ''' </summary>
    Private Function LoadBrideliaINIFile() As Integer

        Try
            Dim wErrNo As Integer

            '設定ファイルの読み込み
            If File.Exists(basPublisher.BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration()
                HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
                wErrNo = HotLinkConfig.LoadINIFile()
                ' 0 is success; -1 and -2 get their own check messages; any other code is reported
                ' with its number and returned unchanged.
                Select Case wErrNo
                    Case 0
                        Return 0
                    Case -1
                        If basPublisher.CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "INIﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININone & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                        End If
                        Return -1
                    Case -2
                        If basPublisher.CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                        End If
                        Return -2
                    Case Else
                        If basPublisher.CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & wErrNo.ToString)
                        Else
                            MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & wErrNo.ToString, vbCritical, My.Resources.AP_Error)
                        End If
                        Return wErrNo
                End Select
            End If
            ' Reached only when the INI file does not exist; nothing is shown or recorded, and
            ' HotLinkConfig keeps its previous instance.
            Return -1
            Exit Try
        Catch ex As Exception
            If basPublisher.CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message)
            Else
                MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message, vbCritical, My.Resources.AP_Error)
            End If
            ' In a Catch block the Err object holds the caught exception, so this returns that
            ' exception's error number.
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Asks HotLinkConfig whether the definition file exists and maps its code to a message: -1
    ''' when the file is missing, -2 when it is not set, other codes as errors. In command-line mode
    ''' the message also names PLDefinitionXML. The code from CheckDefinitonFIleExists is returned
    ''' as is.
    ''' </summary>
    Private Function CheckDefinitionXmlExists() As Integer
        Try
            Dim ret As Integer

            ret = HotLinkConfig.CheckDefinitonFIleExists()
            Select Case ret
                Case 0
                    Return 0
                Case -1
                    If basPublisher.CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString)
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                    End If
                    Return -1
                Case -2
                    If basPublisher.CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString)
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                    End If
                    Return -2
                Case Else
                    If basPublisher.CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString & My.Resources.AP_ContentsOfError & ":" & Err.Description(ret))
                    Else
                        MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & Err.Description(ret), vbCritical, My.Resources.AP_Error)
                    End If
                    Return ret
            End Select
        Catch ex As Exception
            If basPublisher.CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。。ﾌｧｲﾙ名" & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString & My.Resources.AP_ContentsOfError & ":" & ex.Message)
            Else
                MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & ex.Message, vbCritical, My.Resources.AP_Error)
            End If
            Return Err.Number
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as the other folder pickers, for the log folder text box.
    ''' </summary>
    Private Sub ButtonGetDivideTextNodeLogDir_Click(sender As Object, e As EventArgs) Handles ButtonGetDivideTextNodeLogDir.Click
        Dim wDir1 As DirectoryInfo
        If TextBoxDivideTextNodeLogDir.Text.Trim.Length > 0 Then
            wDir1 = New DirectoryInfo(TextBoxDivideTextNodeLogDir.Text)
        Else
            wDir1 = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmSVGDivideTextNode_015
            If wDir1 Is Nothing Then
            Else
                .SelectedPath = wDir1.FullName
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                TextBoxDivideTextNodeLogDir.Text = .SelectedPath
            End If
        End With
    End Sub
End Class
