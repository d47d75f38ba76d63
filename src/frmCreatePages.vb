' Turns the .txt files in HotLinkConfig.PLFolder into page output under HotLinkConfig.BookFolder,
' or only checks them, from button handlers or from the command-line entry points. A run reloads
' HotLinkConfig, validates paths and loads DeFXml through CheckDF, then a BackgroundWorker calls
' CreatePages or CheckPages. Both begin with ArrangePLFiles, which moves or copies the input into
' a timestamped folder and sorts it into PLFI, LLFI and SNFI. Each PLFI file then goes through its
' own CreatePL together with its paired companion files. Messages gather in ErrMsgs until
' CreateErrorLog writes them, and CPFlg must be set before ArrangePLFiles runs.
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO
Imports System.IO.Compression

Public Class frmCreatePages
    ''' <summary>
    ''' Replaced wholesale by LoadBrideliaINIFile and ButtonSetHotLink_Click, edited in place by
    ''' CmdCreatePageList and CmdCreatePage, and set to Nothing after a command-line or list run.
    ''' Every check and every CreatePL object reads it, so it has to be reloaded before the next run
    ''' starts.
    ''' </summary>
    Dim HotLinkConfig As New HotLinkConfiguration

    ''' <summary>
    ''' Timestamped folder created inside PLFolder by ArrangePLFiles. The run reads its input from
    ''' here, create mode writes Error.txt here, and the check workflow deletes it afterwards
    ''' through RemoveBackUpPLDI.
    ''' </summary>
    Private BackUpPLDI As System.IO.DirectoryInfo
    ''' <summary>
    ''' Loaded by CheckDF and handed unchanged to every CreatePL, so CheckDF has to succeed before
    ''' CreatePages or CheckPages is started.
    ''' </summary>
    Private DeFXml As DefinitionXML
    ''' <summary>
    ''' Captured once per ArrangePLFiles call. The backup folder name, BookID and the registration
    ''' date given to CreateUpPageBookIndex and CreatePL all come from this one value, so they carry
    ''' the same timestamp.
    ''' </summary>
    Private RegDateAndTime As DateTime
    Private BookID As String
    ''' <summary>
    ''' Output folder for the current run, set in CreatePages. When SetZip is on, it points at the
    ''' +PAGE subfolder instead of the page folder itself.
    ''' </summary>
    Private BookDI As System.IO.DirectoryInfo
    Private PLDI As System.IO.DirectoryInfo
    ''' <summary>
    ''' Input lists filled by GetPLFI1 or GetPLFI. PLFI holds the files to process, while LLFI and
    ''' SNFI hold the companion files that GetLinkListFile and GetOptionListFile pair with them.
    ''' Each list is refilled from index 0 with ReDim Preserve, one slot per matching file.
    ''' </summary>
    Private PLFI() As System.IO.FileInfo
    Private BackPLFI() As System.IO.FileInfo
    Private LLFI() As System.IO.FileInfo
    Private SNFI() As System.IO.FileInfo

    ''' <summary>
    ''' Used as the For Each variable in CreatePages and CheckPages, so it holds the file currently
    ''' being processed and, after a loop, the last one.
    ''' </summary>
    Private wPLFI As System.IO.FileInfo
    Private ErrMsgs As ErrMessages

    ''' <summary>
    ''' Name suffixes matched case-insensitively at the end of a companion file name. For the input
    ''' file ABC.txt, GetLinkListFile accepts ABC_LINKLIST.txt: taking the 13-character suffix off
    ''' the 16-character name leaves ABC, which equals the part of ABC.txt before its first dot.
    ''' </summary>
    Private LLPara As String = "_LINKLIST.txt"
    Private SNPara As String = "_OPTION.txt"
    ''' <summary>
    ''' True for page creation and False for checking. ArrangePLFiles moves files when it is True
    ''' and copies them when it is False, and CreateErrorLog picks the log location from it.
    ''' </summary>
    Private CPFlg As Boolean

    ' ----------------------------------
    ' フォームロード時
    '
    Public Sub CreatePages_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Sets the UI culture, loads the INI settings into HotLinkConfig, creates ErrMsgs with its
        ' banner lines and labels the controls from resources. The creation button stays enabled
        ' unless both MultiPublisher and UserOption are False.
        Dim localkey As String
        Dim wresult2 As Integer
        'Multilanguage Setting
        localkey = My.Application.Culture.Name
        ' Applying the current culture name makes the My.Resources lookups below resolve for that
        ' culture.
        My.Application.ChangeUICulture(localkey)
        HotLinkConfig.INIFileName = BrideliaINIFile
        wresult2 = HotLinkConfig.LoadINIFile()
        ' ErrMsgs is created once per form here. Runs append to it, and CreatePages and CheckPages
        ' clear it after writing their log, so the banner from AddHeaderMessages appears only
        ' ahead of the first run's messages.
        ErrMsgs = New ErrMessages
        wresult2 = AddHeaderMessages()
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.FormBorderStyle = FormBorderStyle.Fixed3D

        Me.Text = My.Resources.frmCreatePageTitle
        Me.LabelPLFolder.Text = My.Resources.frmCreatePageLabelPLFolder
        Me.LabelBookFolder.Text = My.Resources.frmCreatePageLabelBookFolder
        Me.ButtonCreatePages.Text = My.Resources.frmCreatePageButtonCreateIndexBook
        Me.ButtonSetHotLink.Text = My.Resources.frmCreatePageButtonSetHotLink
        Me.ButtonCheckPage.Text = My.Resources.frmCreatePageButtonCheckIndex
        Me.ButtonEndCreatePages.Text = My.Resources.AP_Exit

        Me.CheckBoxList.Text = My.Resources.frmCreatePageCheckBoxList


        Me.TextBoxPLFolder.Text = HotLinkConfig.PLFolder
        Me.TextBoxBookFolder.Text = HotLinkConfig.BookFolder
        If HotLinkConfig.MultiPublisher = False Then
            If HotLinkConfig.UserOption = False Then
                Me.ButtonCreatePages.Enabled = False
            End If
        End If
    End Sub

    ' ----------------------------------
    ' 終了
    '
    Private Sub ButtonEndCreatePages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEndCreatePages.Click

        ' Removes the temporary check log left by a check run before the form closes.
        If System.IO.File.Exists(System.IO.Path.GetTempPath + "brideliaCheck.txt") = True Then
            System.IO.File.Delete(System.IO.Path.GetTempPath + "brideliaCheck.txt")
        End If
        HotLinkConfig = Nothing
        Me.Close()
    End Sub

    ' ----------------------------------
    ' Config
    '
    Private Function LoadBrideliaINIFile() As Integer

        ' Reloads HotLinkConfig from BrideliaINIFile and reports problems either to ErrMsgs or in
        ' a dialog. It returns 0 on success and -1 when the file is missing, including the early
        ' exit when File.Exists fails, which shows no message. It returns -2 when the folder
        ' settings are absent, and passes any other LoadINIFile code back unchanged. Callers treat
        ' every nonzero result as a stop.
        Dim wresult As Integer

        Try
            If System.IO.File.Exists(BrideliaINIFile) = True Then
                'Load Bridelia.ini file
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                wresult = HotLinkConfig.LoadINIFile()

                Select Case wresult
                    ' Case 0 does not return. Control leaves the Select, and the function ends
                    ' with Integer's default value, 0.
                    Case 0                                      ''Correct

                    Case -1                                     'INI file not exist
                        ' CmdLine decides the reporting channel throughout this form: in
                        ' command-line runs, messages go to ErrMsgs for the log file, and
                        ' otherwise they appear in a message box.
                        If CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "INIﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININone & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -1                               '処理中止

                    Case -2                                     'Not define PLFolder and BookFolder in Bridelia.ini
                        If CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -2

                    Case Else                                   'ｴﾗｰ
                        If CmdLine Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & wresult.ToString)
                        Else
                            MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & wresult.ToString, MsgBoxStyle.Critical, My.Resources.AP_Error)
                        End If
                        Return wresult                          '処理中止
                End Select


            Else                                                'INI file not exist
                Return -1                                   '処理中止
            End If

        Catch ex As Exception
            If CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message)
            Else
                MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            Return Err.Number
        End Try
    End Function

    ' ----------------------------------
    ' Definition Fileが存在するか
    '
    Private Function CheckDefinitionXmlExists() As Integer
        ' Maps HotLinkConfig.CheckDefinitonFIleExists codes to messages. 0 continues, -1 means the
        ' definition file is absent, -2 means no file is configured, and other codes are returned
        ' unchanged. In command-line mode the logged message also names
        ' HotLinkConfig.PLDefinitionXML.
        Dim wresult As Integer

        Try
            wresult = HotLinkConfig.CheckDefinitonFIleExists()

            Select Case wresult
                Case 0                                      '正常
                    Return 0                                '処理続行

                Case -1                                     '定義ファイルが存在しない
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString)
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -1                               '処理中止

                Case -2
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString)
                    Else
                        MsgBox("項目定義ﾌｧｲﾙが未定義です、" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -2                               '処理中止

                Case Else                                       'ｴﾗｰ
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_FileName & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString & My.Resources.AP_ContentsOfError & ":" & Err.Description(wresult))
                    Else
                        MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & Err.Description(wresult), MsgBoxStyle.Critical, My.Resources.AP_Error)
                    End If
                    Return wresult                          '処理中止
            End Select

        Catch ex As Exception
            If CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。。ﾌｧｲﾙ名" & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML.ToString & My.Resources.AP_ContentsOfError & ":" & ex.Message)
            Else
                MsgBox("項目定義ﾌｧｲﾙのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            Return Err.Number
        End Try

    End Function


    ' ----------------------------------
    ' PLFolderが存在するか
    '
    Private Function CheckPLFolderExists() As Integer
        ' Same pattern for the input folder, with one extra code: -3 is reported when
        ' HotLinkConfig finds the folder but no input files in it. Any nonzero result makes the
        ' caller stop before a single file is moved.
        Dim wresult As Integer

        Try
            wresult = HotLinkConfig.CheckPLFolderExists()

            Select Case wresult
                Case 0                                      '正常
                    Return 0                                '処理続行

                Case -1                                     'フォルダが存在しない
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "部品表ﾌｧｲﾙﾌｫﾙﾀﾞが存在しません。" & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.PLFolder.ToString)
                    Else
                        MsgBox("部品表ﾌｧｲﾙﾌｫﾙﾀﾞが存在しません。" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -1                               '処理中止

                Case -2
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "部品表ﾌｧｲﾙﾌｫﾙﾀﾞが未定義です。" & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.PLFolder.ToString)
                    Else
                        MsgBox("部品表ﾌｧｲﾙﾌｫﾙﾀﾞが未定義です。" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -2                               '処理中止

                Case -3
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "部品表ﾌｧｲﾙﾌｫﾙﾀﾞに部品表ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.PLFolder.ToString)
                    Else
                        MsgBox("部品表ﾌｧｲﾙﾌｫﾙﾀﾞに部品表ﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -3                               '処理中止

                Case Else                                       'ｴﾗｰ
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "部品表ﾌｧｲﾙﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.PLFolder.ToString & "ｴﾗｰの内容" & My.Resources.AP_C & Err.Description(wresult))
                    Else
                        MsgBox("部品表ﾌｧｲﾙﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_ProcessStop & My.Resources.AP_C & Err.Description(wresult), MsgBoxStyle.Critical, My.Resources.AP_Error)
                    End If
                    Return wresult                          '処理中止
            End Select
        Catch ex As Exception
            If CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & "部品表ﾌｧｲﾙﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.PLFolder.ToString & My.Resources.AP_ContentsOfError & ":" & ex.Message)
            Else
                MsgBox("部品表ﾌｧｲﾙﾌｫﾙﾀﾞのﾁｪｯｸで次のｴﾗｰが発生しました。" & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If

            Return Err.Number
        End Try
    End Function

    ' ----------------------------------
    ' BookFolderが存在するか
    '
    Private Function CheckBookFolderExists() As Integer
        ' Same mapping for the output folder. It has codes for a missing folder (-1) and an
        ' undefined folder (-2), but no empty-folder code, because this folder only receives
        ' output.
        Dim wresult As Integer

        Try
            wresult = HotLinkConfig.CheckbookFolderExists()

            Select Case wresult
                Case 0                                      '正常
                    Return 0                                '処理続行

                Case -1                                     'フォルダが存在しない
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_BookFolderNone & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.BookFolder.ToString)
                    Else
                        MsgBox(My.Resources.AP_BookFolderNone & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -1                               '処理中止

                Case -2
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_BookFolderNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.BookFolder.ToString)
                    Else
                        MsgBox(My.Resources.AP_BookFolderNotDefined & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                    End If
                    Return -2                               '処理中止

                Case Else                                       'ｴﾗｰ
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_BookFolderLoadError & My.Resources.AP_ProcessStop & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.BookFolder.ToString & My.Resources.AP_ContentsOfError & ":" & Err.Description(wresult))
                    Else
                        MsgBox(My.Resources.AP_BookFolderLoadError & My.Resources.AP_ProcessStop & My.Resources.AP_C & Err.Description(wresult), MsgBoxStyle.Critical, My.Resources.AP_Error)
                    End If
                    Return wresult                          '処理中止
            End Select

        Catch ex As Exception
            If CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_BookFolderLoadError & My.Resources.AP_FolderName & My.Resources.AP_C & HotLinkConfig.BookFolder.ToString & My.Resources.AP_ContentsOfError & ":" & ex.Message)
            Else
                MsgBox(My.Resources.AP_BookFolderLoadError & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            Return Err.Number

        End Try

    End Function

    ''' <summary>
    ''' Shows a warning when MinLength or MaxLength is blank or exactly 0. The two tests are
    ''' independent, so both dialogs can appear. No Return is reached, so the result is the Integer
    ''' default 0 in every case.
    ''' </summary>
    Private Function CheckItemLength() As Integer

        With HotLinkConfig

            If .MinLength.Trim.Length = 0 _
                Or .MinLength = "0" Then
                MsgBox(My.Resources.frmCreatePage_001, MsgBoxStyle.Exclamation, My.Resources.AP_Check)

            End If
            If .MaxLength.Trim.Length = 0 _
                Or .MaxLength = "0" Then
                MsgBox(My.Resources.frmCreatePage_002, MsgBoxStyle.Exclamation, My.Resources.AP_Check)

            End If
        End With
    End Function

    ''' <summary>
    ''' Loads the file named by PLDefinitionXML into a new DeFXml and turns the LoadDefinitionFile
    ''' code into 0 (go on) or -1 (stop). A code of zero or above is success. -1 is only logged as a
    ''' check message and the run continues. -2 stops only on an empty item array. A code below -2
    ''' is a load failure.
    ''' </summary>
    Private Function CheckDF() As Integer

        Dim wresult As Integer

        Try
            DeFXml = New DefinitionXML
            DeFXml.DefinitionFileInfo = New System.IO.FileInfo(HotLinkConfig.PLDefinitionXML)
            wresult = DeFXml.LoadDefinitionFile()

            Select Case wresult
                Case Is > -1
                    Return 0
                Case -1
                    ' Written to ErrMsgs even outside command-line mode, so the user sees this
                    ' message in the log and not in a dialog.
                    ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_InvalidExtraDefinition & My.Resources.AP_PleaseCheck)
                    Return 0

                ' An item array that is Nothing passes its test; only an array that exists with
                ' zero items stops the run. When all three arrays pass, control falls out of the
                ' Select and the function returns 0.
                Case -2
                    'Check Definition file defined Index item
                    If Not DeFXml.BookDefItems Is Nothing Then
                        If DeFXml.BookDefItems.Length = 0 Then
                            If CmdLine Then
                                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFBookItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                            Else
                                MsgBox(My.Resources.AP_DEFBookItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            End If
                            Return -1
                        End If
                    End If

                    If Not DeFXml.PageDefitems Is Nothing Then
                        If DeFXml.PageDefitems.Length = 0 Then
                            If CmdLine Then
                                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFPageItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                            Else
                                MsgBox(My.Resources.AP_DEFPageItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            End If
                            Return -1
                        End If
                    End If

                    'Check Definition file defined Parts item
                    If Not DeFXml.PartsDefItems Is Nothing Then
                        If DeFXml.PartsDefItems.Length = 0 Then
                            If CmdLine Then
                                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFPLItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                            Else
                                MsgBox(My.Resources.AP_DEFPLItemNotDefined & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                            End If
                            Return -1
                        End If
                    End If

                Case Is < -2
                    If CmdLine Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop)
                    Else
                        MsgBox(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_PleaseCheck & My.Resources.AP_ProcessStop, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                    End If

                    Return -1
            End Select


        Catch ex As Exception
            If CmdLine Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_ProcessStop)
            Else
                MsgBox(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_DEFLoadError & My.Resources.AP_ProcessStop & ex.Message, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
            End If
            Return -1

        End Try

    End Function

    ''' <summary>
    ''' Creates PLFolder\yyyyMMddHHmmss and moves (create mode) or copies (check mode) each file
    ''' directly in PLFolder into it. It then classifies the new folder's contents with GetPLFI1.
    ''' Subfolders, including earlier backup folders, stay where they are because GetFiles lists
    ''' files only. Returns -1 with a dialog when a move or copy throws; files moved before that
    ''' point remain in the backup folder.
    ''' </summary>
    Private Function ArrangePLFiles() As Integer


        Dim wresult As Integer
        Dim wresult2 As Integer
        Dim linfo() As FileInfo

        Try

            With HotLinkConfig

                PLDI = New DirectoryInfo(.PLFolder)
                ' The file list is a fixed array taken before the backup folder exists, so the
                ' moves below do not disturb the loop.
                linfo = PLDI.GetFiles()

                'Create Backup Folder under PartsLIst Folder
                RegDateAndTime = Date.Now

                ' Two runs within the same second get the same folder name. CreateDirectory then
                ' returns the existing folder, and Move or Copy throws on the first name already
                ' present, which leads to the -1 path.
                BackUpPLDI = System.IO.Directory.CreateDirectory(.PLFolder & "\" & Format(RegDateAndTime, "yyyyMMddHHmmss"))

                ' Same format applied to the same value, so BookID equals the backup folder's
                ' name.
                BookID = Format(RegDateAndTime, "yyyyMMddHHmmss")

                'Move to PartsList to Backup Folder
                If CPFlg = True Then

                    ' Moving empties PLFolder, so the next creation run does not pick up the same
                    ' files again. Copying in check mode keeps the originals, and the copies are
                    ' deleted afterwards by BackgroundWorker2_RunWorkerCompleted.
                    For wresult = 0 To linfo.Length - 1
                        System.IO.File.Move(linfo(wresult).FullName, BackUpPLDI.FullName & "\" & linfo(wresult).Name)
                    Next wresult

                Else
                    For wresult = 0 To linfo.Length - 1
                        System.IO.File.Copy(linfo(wresult).FullName, BackUpPLDI.FullName & "\" & linfo(wresult).Name)
                    Next wresult
                End If
                wresult2 = GetPLFI1(BackUpPLDI)

            End With
        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_003 & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Deletes the backup folder and everything in it. Returns -2 when the folder no longer exists
    ''' and -1 when deletion throws, which includes the case where BackUpPLDI was never set.
    ''' Otherwise it reaches the end and returns the default 0.
    ''' </summary>
    Private Function RemoveBackUpPLDI() As Integer

        Try
            If BackUpPLDI.Exists = True Then
                BackUpPLDI.Delete(True)
            Else
                Return -2
            End If

        Catch ex As Exception
            Return -1
        End Try

    End Function


    ''' <summary>
    ''' Classifies the .txt files in PLDI by the last underscore-separated part of the name before
    ''' its first dot. LINKLIST goes to LLFI, SN to SNFI and anything else to PLFI. Returns 0 when
    ''' PLFI has entries. If PLFI was never filled, reading its Length throws, and the Catch returns
    ''' -1 as well.
    ''' </summary>
    Private Function GetPLFI() As Integer
        Dim wFI As System.IO.FileInfo
        Dim wFIS() As System.IO.FileInfo
        Dim wFIC As Integer = 0
        Dim LLFIC As Integer = 0
        Dim SNFIC As Integer = 0
        Dim SplitS() As String
        Dim SplitS1() As String
        Dim wLLPara As String
        Dim wSNPara As String
        Dim wlaststring As String

        Try

            'Get PartsList files under PartsList Folder
            wFIS = PLDI.GetFiles()
            For Each wFI In wFIS
                ' The extension is lower-cased first, so .TXT and .Txt are accepted too.
                If StrConv(wFI.Extension, vbLowerCase) = ".txt" Then
                    ' Example: A_B_LINKLIST.txt splits at the dots into A_B_LINKLIST, then at the
                    ' underscores into A, B and LINKLIST. The last part, upper-cased, selects the
                    ' list. A name with no underscore, such as ABC.txt, yields ABC and lands in
                    ' PLFI.
                    SplitS1 = Split(wFI.Name, ".")
                    SplitS = Split(SplitS1(0), "_")
                    wlaststring = StrConv(SplitS(UBound(SplitS)), vbUpperCase)
                    Select Case wlaststring
                        Case "LINKLIST"
                            ReDim Preserve LLFI(LLFIC)
                            LLFI(LLFIC) = wFI
                            LLFIC += 1

                        Case "SN"
                            ReDim Preserve SNFI(SNFIC)
                            SNFI(SNFIC) = wFI
                            SNFIC += 1

                        Case Else
                            ReDim Preserve PLFI(wFIC)
                            PLFI(wFIC) = wFI
                            wFIC += 1
                    End Select
                End If
            Next wFI

            If PLFI.Length > 0 Then

                Return 0
            End If
            Return -1

        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Same classification as GetPLFI, except that it reads the folder passed in and sends names
    ''' ending in OPTION, not SN, to SNFI, which matches SNPara. ArrangePLFiles calls it on the
    ''' backup folder, so PLFI points at the moved or copied files rather than at PLFolder.
    ''' </summary>
    Private Function GetPLFI1(ByVal wDI As DirectoryInfo) As Integer
        Dim wFI As System.IO.FileInfo
        Dim wFIS() As System.IO.FileInfo
        Dim wFIC As Integer = 0
        Dim LLFIC As Integer = 0
        Dim SNFIC As Integer = 0
        Dim SplitS() As String
        Dim SplitS1() As String
        Dim wLLPara As String
        Dim wSNPara As String
        Dim wlaststring As String

        Try

            'Get PartsList files under PartsList Folder
            wFIS = wDI.GetFiles()
            For Each wFI In wFIS
                If StrConv(wFI.Extension, vbLowerCase) = ".txt" Then
                    SplitS1 = Split(wFI.Name, ".")
                    SplitS = Split(SplitS1(0), "_")
                    wlaststring = StrConv(SplitS(UBound(SplitS)), vbUpperCase)
                    Select Case wlaststring
                        Case "LINKLIST"
                            ReDim Preserve LLFI(LLFIC)
                            LLFI(LLFIC) = wFI
                            LLFIC += 1

                        Case "OPTION"
                            ReDim Preserve SNFI(SNFIC)
                            SNFI(SNFIC) = wFI
                            SNFIC += 1

                        Case Else
                            ReDim Preserve PLFI(wFIC)
                            PLFI(wFIC) = wFI
                            wFIC += 1
                    End Select
                End If
            Next wFI

            If PLFI.Length > 0 Then

                Return 0
            End If
            Return -1

        Catch ex As Exception
            Return -1
        End Try
    End Function


    ' ----------------------------------------
    ' Write Header Messages to Screen and File
    '
    Private Function AddHeaderMessages() As Integer

        ' Adds the banner, the start time and the before-check heading to ErrMsgs. It is called
        ' from the form's Load and from CmdCreatePage, each of which creates a new ErrMsgs first.
        Try

            'Write and show messages in ScreeoCreateErrorLog
            ErrMsgs.Add("<-------- bridelia Publisher Page Creator -------------------->")
            ErrMsgs.Add("")
            ErrMsgs.Add("  " & My.Resources.frmCreatePageTitle & "　" & My.Resources.AP_StartTime & My.Resources.AP_C & Date.Now.ToString)
            ErrMsgs.Add("")
            ErrMsgs.Add(My.Resources.AP_LeftDecoration & My.Resources.AP_CheckBefore & My.Resources.AP_RightDecoration)
            Return 0
        Catch ex As Exception
            Return -1
        End Try

    End Function


    ' ----------------------------------------
    ' Write First Messages to Screen and File
    '
    Private Function AddFirstMessages() As Integer

        ' Records the settings the run will use as log lines: folders, link options, font
        ' exclusions, and the SWF and zip switches. Each list is read through its Length, so a
        ' list that is Nothing throws. The remaining lines are then not written and -1 is
        ' returned.
        With HotLinkConfig
            Try

                'Write and show messages in Screen and ErrorLog
                ErrMsgs.Add("")
                ErrMsgs.Add("")
                ErrMsgs.Add(My.Resources.AP_LeftDecoration & My.Resources.AP_StartCreatePage & My.Resources.AP_RightDecoration)
                ErrMsgs.Add("  " & My.Resources.AP_PLFolder & My.Resources.AP_C & HotLinkConfig.PLFolder)
                ErrMsgs.Add("  " & My.Resources.AP_BookFolder & My.Resources.AP_C & HotLinkConfig.BookFolder)
                ErrMsgs.Add("  " & My.Resources.AP_DEF & My.Resources.AP_C & HotLinkConfig.PLDefinitionXML)

                ErrMsgs.Add("  " & My.Resources.AP_IllustFolder & My.Resources.AP_C)
                Dim wc As Integer

                For wc = 0 To .IllustFolderList.Length - 1
                    ErrMsgs.Add("    No." & (wc + 1).ToString & " " & HotLinkConfig.IllustFolderList(wc))
                Next wc

                ' The SWF folder list is written only when SetCopySWF is on.
                If .SetCopySWF = True Then
                    ErrMsgs.Add("  " & My.Resources.AP_SwfFolder & My.Resources.AP_C)
                    For wc = 0 To .SWFFolderList.Length - 1
                        ErrMsgs.Add("    No." & (wc + 1).ToString & " " & HotLinkConfig.SWFFolderList(wc))
                    Next wc
                End If


                ErrMsgs.Add("  " & My.Resources.AP_PDFFolder & My.Resources.AP_C)
                For wc = 0 To .PDFFolderList.Length - 1
                    ErrMsgs.Add("    No." & (wc + 1).ToString & " " & HotLinkConfig.PDFFolderList(wc))
                Next wc

                ErrMsgs.Add("")
                ErrMsgs.Add("  " & My.Resources.frmHotLinkTitle)
                ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelOKCharacters & My.Resources.AP_C & HotLinkConfig.OKCharacters)

                ' MinLength and MaxLength appear as a range, for example [3-10] when they hold 3
                ' and 10.
                ErrMsgs.Add("    " & My.Resources.frmHotLinkGroupBoxLength & ":" & "[" & .MinLength.ToString & "-" & .MaxLength.ToString & "]")

                If .Marge = True Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxMarge & My.Resources.AP_C & My.Resources.AP_Set)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxMarge & My.Resources.AP_C & My.Resources.AP_NotSet)
                End If

                If .DelimiterCharacters.Trim.Length > 0 Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelDelimiterCharacters & My.Resources.AP_C & .DelimiterCharacters.ToString)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelDelimiterCharacters & My.Resources.AP_C & My.Resources.AP_NotSet)
                End If

                If .NGCharacters.Trim.Length > 0 Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelNGCharacters & My.Resources.AP_C & .NGCharacters.ToString)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkLabelNGCharacters & My.Resources.AP_C & My.Resources.AP_NotSet)
                End If

                If .NoParts = True Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxNoParts & My.Resources.AP_C & My.Resources.AP_Handle)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxNoParts & My.Resources.AP_C & My.Resources.AP_NotHandle)
                End If

                If .InsertMODFile = True Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxInsertMODFile & My.Resources.AP_C & My.Resources.AP_Create)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCheckBoxInsertMODFile & My.Resources.AP_C & My.Resources.AP_NotCreate)
                End If


                For wc = 0 To .ExceptFontType.Length - 1
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkExceptFontType & My.Resources.AP_C & .ExceptFontType(wc))
                Next wc
                For wc = 0 To .ExceptFontSize.Length - 1
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkExceptFontSize & My.Resources.AP_C & .ExceptFontSize(wc))
                Next wc

                If .SetCopySWF = True Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCopySWF & My.Resources.AP_C & My.Resources.AP_Handle)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkCopySWF & My.Resources.AP_C & My.Resources.AP_NotHandle)
                End If

                If .SetZip = True Then
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkZip & My.Resources.AP_C & My.Resources.AP_Handle)
                Else
                    ErrMsgs.Add("    " & My.Resources.frmHotLinkZip & My.Resources.AP_C & My.Resources.AP_NotHandle)
                End If

                ErrMsgs.Add("")
                ErrMsgs.Add("------------------------------------------------------------")
                Return 0

            Catch ex As Exception
                Return -1
            End Try
        End With

    End Function


    ' ---------------------------
    ' Create pages
    '
    Private Function CreatePages() As Integer

        ' Creates pages for every file in PLFI. It arranges the input, prepares the output folder,
        ' and runs each file through its own CreatePL: creation, then saving the XML, hot-linked
        ' SVG and PDF output. Each page is then added to a CreateUpPageBookIndex, and the output
        ' can optionally be packed into numbered zip files. It ends by writing the log and
        ' clearing ErrMsgs, and returns -1 if an exception escapes.
        Dim wCounter As Integer
        Dim NoCounter As Integer
        Dim wresult As Integer

        Dim wCreatePL As CreatePL

        Dim ViewPages As Boolean
        ' Byte threshold compared with the running total of output file sizes. Once the total
        ' exceeds it, the output folder is zipped and emptied.
        Dim MaxSize As Long = 290000000
        Dim wsize As Long
        Dim FileCount As Integer
        Dim FS() As System.IO.FileInfo
        Dim GZFiles() As String
        Dim fsout As System.IO.FileStream

        Try
            wresult = ArrangePLFiles()
            ' A nonzero result from ArrangePLFiles skips all page creation and logging.
            If wresult Then

            Else
                'Show first messages
                wresult = AddFirstMessages()

                'Create Up files
                Dim wUPPB As New CreateUpPageBookIndex
                ' One index object collects the pages this run creates. It gets the same BookID
                ' and date as the backup folder, so both carry the run's timestamp.
                wUPPB.BookID = BookID
                wUPPB.RegDate = RegDateAndTime
                wUPPB.LoadUpPageBookIndexXml()
                ' With NoDatePLFolder set, output goes to BookFolder\PAGE, which is deleted with
                ' its contents and recreated, so each run replaces the previous output. Otherwise
                ' output goes to a new folder named after the backup folder plus _PAGE.
                If HotLinkConfig.NoDatePLFolder = True Then
                    If System.IO.Directory.Exists(HotLinkConfig.BookFolder & "\PAGE") Then
                        System.IO.Directory.Delete(HotLinkConfig.BookFolder & "\PAGE", True)
                        BookDI = System.IO.Directory.CreateDirectory(HotLinkConfig.BookFolder & "\PAGE")
                    Else
                        BookDI = System.IO.Directory.CreateDirectory(HotLinkConfig.BookFolder & "\PAGE")
                    End If
                Else
                    If System.IO.Directory.Exists(HotLinkConfig.BookFolder & "\" & BackUpPLDI.Name) Then
                    Else
                        BookDI = System.IO.Directory.CreateDirectory(HotLinkConfig.BookFolder & "\" & BackUpPLDI.Name & "_PAGE")
                    End If
                End If
                'make zip foldeer
                If HotLinkConfig.SetZip Then
                    ' With SetZip, BookDI is redirected to a +PAGE subfolder. Pages are written
                    ' there, and the zip files are created beside it in the parent folder.
                    If System.IO.Directory.Exists(BookDI.FullName & "\+PAGE") Then
                    Else

                        BookDI = System.IO.Directory.CreateDirectory(BookDI.FullName & "\+PAGE")
                    End If

                End If

                ' wsize and FileCount span the whole loop. wsize is the byte total since the last
                ' zip, and FileCount is the number of zips written so far.
                wsize = 0
                FileCount = 0

                'Create PL file list
                NoCounter = 1
                ViewPages = False
                For Each wPLFI In PLFI
                    WriteMessageToLogAndScreen("(" & NoCounter.ToString & "/" & PLFI.Length.ToString & ") " & wPLFI.Name, TextBoxLogMessage, Me, ErrMsgs)
                    DebugWriteCurrentTimeToScreen("POINT-1", TextBoxLogMessage, Me)

                    'Create PL
                    If StrConv(wPLFI.Extension, vbLowerCase) = ".txt" Then
                        'Create Cretepl object
                        wCreatePL = New CreatePL

                        wCreatePL.PLFileInfo = wPLFI            'Set BasePartlist fileinfo
                        wCreatePL.DefnitionXml = DeFXml         'Set Definition file
                        wCreatePL.HotLinkConfig = HotLinkConfig 'Set Config item
                        wCreatePL.RegDate = RegDateAndTime      'Set registration Date
                        wCreatePL.Create = CPFlg                'Set Create, copy flag

                        'Get LinkList file
                        Dim wFI As FileInfo = GetLinkListFile(wPLFI)
                        ' A missing companion file is allowed. LinkListFI and OptionListFI are set
                        ' only when a matching file exists in LLFI or SNFI.
                        If wFI Is Nothing = False Then
                            wCreatePL.LinkListFI = wFI
                        End If

                        'Get SetNumber file
                        Dim wFI2 As FileInfo = GetOptionListFile(wPLFI)
                        If wFI2 Is Nothing = False Then
                            wCreatePL.OptionListFI = wFI2
                        End If

                        DebugWriteCurrentTimeToScreen("POINT-2", TextBoxLogMessage, Me)
                        'Execute create page
                        wresult = wCreatePL.CreatePage()
                        ' A nonzero CreatePage result skips all saving and the index entry for
                        ' this file, but its messages are still collected further down.
                        If wresult Then
                        Else
                            'Save PL xml
                            DebugWriteCurrentTimeToScreen("POINT-3", TextBoxLogMessage, Me)
                            DebugWriteCurrentTimeToScreen("POINT-4", TextBoxLogMessage, Me)

                            ' All output goes to BookDI. The three save steps run in this order
                            ' whatever each one returns, and the page is then added to the index.
                            wCreatePL.PLXmlSaveDirectoryInfo = BookDI 'Set PartsIndex file save location
                            DebugWriteCurrentTimeToScreen("POINT-5", TextBoxLogMessage, Me)
                            wresult = wCreatePL.SavePLXml
                            DebugWriteCurrentTimeToScreen("POINT-6", TextBoxLogMessage, Me)
                            'Save Hotlink svg
                            wresult = wCreatePL.SaveHotLinkedSvgFiles()

                            'Save Pdf
                            wresult = wCreatePL.SavePdfFiles

                            DebugWriteCurrentTimeToScreen("POINT-7", TextBoxLogMessage, Me)
                            'Add Up file conetents
                            wresult = wUPPB.AddPageElement(wCreatePL)

                            ' Set once any file reaches this point; it gates AddPageInfoTable
                            ' after the loop.
                            ViewPages = True

                            If HotLinkConfig.SetZip Then
                                'Making zip every ZIP size
                                Dim wDI As New IO.DirectoryInfo(BookDI.FullName)
                                ' Adds up the sizes of output files whose names start with this
                                ' input file's name minus its 4-character extension; for ABC.txt
                                ' the pattern is ABC*. Earlier files' outputs were added in their
                                ' own passes, so wsize keeps the total since the last zip.
                                FS = wDI.GetFiles(Microsoft.VisualBasic.Left(wPLFI.Name, Len(wPLFI.Name) - 4) & "*", SearchOption.TopDirectoryOnly)
                                For Each foundFile As IO.FileInfo In FS
                                    wsize = wsize + foundFile.Length
                                Next foundFile
                                If wsize > MaxSize Then


                                    wsize = 0
                                    FileCount = FileCount + 1

                                    ' The empty .mod marker is written before zipping, so it ends
                                    ' up inside the archive.
                                    If HotLinkConfig.InsertMODFile Then
                                        wresult = SaveModFile(BookDI)
                                        If wresult Then
                                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 _
                               & My.Resources.AP_PleaseCheck)
                                        End If
                                    End If
                                    ' Dropping the last five characters removes +PAGE and leaves
                                    ' the parent folder path with its trailing backslash, so the
                                    ' zip lands beside the +PAGE folder. The number is zero-padded
                                    ' to three digits: FileCount 1 gives UPFILE001.zip and 12
                                    ' gives UPFILE012.zip.
                                    Dim wdirectory As String = Microsoft.VisualBasic.Left(BookDI.FullName, BookDI.FullName.Length - 5)
                                    ' includeBaseDirectory True puts the entries under a +PAGE
                                    ' folder inside the archive. Entry names are encoded with the
                                    ' sjis (Shift-JIS) encoding.
                                    ZipFile.CreateFromDirectory(BookDI.FullName, wdirectory & "\UPFILE" & Microsoft.VisualBasic.Right("000" & FileCount.ToString, 3) & ".zip", CompressionLevel.Optimal, True, System.Text.Encoding.GetEncoding("sjis"))
                                    ' The folder is deleted with its read-only flags cleared and
                                    ' then recreated empty, so the next files start a new archive.
                                    ' BookDI still refers to the same path.
                                    DeleteDirectory(BookDI.FullName)
                                    System.IO.Directory.CreateDirectory(BookDI.FullName)

                                End If
                            End If
                        End If
                        ' Moves this file's CreatePL messages into ErrMsgs, whether creation
                        ' succeeded or not.
                        wresult = GetErrorMsgs(wCreatePL.GetErrMessages())
                        wCreatePL = Nothing
                    Else
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_004 & My.Resources.AP_PleaseCheck)
                    End If
                    NoCounter = NoCounter + 1
                    ErrMsgs.Add("------------------------------------------------")
                Next wPLFI

                ' After the loop the marker is written again, either for the last batch or for the
                ' plain output folder when SetZip is off.
                If HotLinkConfig.InsertMODFile Then
                    wresult = SaveModFile(BookDI)
                    If wresult Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreateIndex_015 _
                           & My.Resources.AP_PleaseCheck)
                    End If
                End If
                ' Files left after the last threshold crossing become one more numbered zip, and
                ' the folder is then deleted without being recreated. Nothing is zipped when the
                ' folder is empty.
                If HotLinkConfig.SetZip Then
                    GZFiles = System.IO.Directory.GetFiles(BookDI.FullName, "*", System.IO.SearchOption.TopDirectoryOnly)
                    If GZFiles.Length > 0 Then
                        FileCount = FileCount + 1
                        Dim wdirectory As String
                        wdirectory = Microsoft.VisualBasic.Left(BookDI.FullName, BookDI.FullName.Length - 5)
                        ZipFile.CreateFromDirectory(BookDI.FullName, wdirectory & "\UPFILE" & Microsoft.VisualBasic.Right("000" & FileCount.ToString, 3) & ".zip", CompressionLevel.Optimal, True, System.Text.Encoding.GetEncoding("sjis"))
                        DeleteDirectory(BookDI.FullName)
                    End If
                End If

                'Create PageBook table
                If ViewPages = True Then
                    ' The page info table is added only in single-publisher mode, and only when at
                    ' least one page was saved.
                    If HotLinkConfig.MultiPublisher = False Then
                        wresult = wUPPB.AddPageInfoTable()
                        If wresult Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_005)
                        End If

                    End If
                End If

                'Show last messages
                ErrMsgs.Add("")
                ErrMsgs.Add("  " & My.Resources.AP_EndTime & My.Resources.AP_C & Date.Now.ToString)
                ErrMsgs.Add("------------------------------------------------")
                ' In create mode the log goes to Error.txt in the backup folder. Clearing ErrMsgs
                ' afterwards keeps these lines out of the next run's log.
                wresult = CreateErrorLog()
                wresult = ErrMsgs.Clear

                Return 0
            End If

        Catch ex As Exception
            Return -1
        End Try
    End Function

    ' ---------------------------
    ' Check pages
    '
    Private Function CheckPages() As Integer

        ' Check counterpart of CreatePages. CPFlg is False, so the input is copied, and each file
        ' gets CreatePL.CheckPage instead of CreatePage. Nothing is saved. Only a link-list file
        ' is paired; no option file or registration date is set. The log goes to the temporary
        ' brideliaCheck.txt.
        Dim wCounter As Integer
        Dim wresult As Integer

        Dim wCreatePL As CreatePL

        Try
            ' Any earlier check log is removed first, so the file Notepad opens afterwards holds
            ' only this run.
            If File.Exists(System.IO.Path.GetTempPath + "brideliaCheck.txt") = True Then
                File.Delete(System.IO.Path.GetTempPath + "brideliaCheck.txt")
            End If
            wresult = ArrangePLFiles()
            If wresult Then

            Else
                'Show first messages
                wresult = AddFirstMessages()

                'Get and search PartsList files
                wCounter = 1
                Dim ViewPages As Boolean = False
                For Each wPLFI In PLFI
                    ' Progress lines and separators go through WriteMessageToLogAndScreen and
                    ' WriteSeparatorToLogAndScreen, which are given both the log text box and
                    ' ErrMsgs.
                    WriteMessageToLogAndScreen("(" & wCounter.ToString & "/" & PLFI.Length.ToString & ") " & wPLFI.Name, TextBoxLogMessage, Me, ErrMsgs)

                    'Create PL
                    If StrConv(wPLFI.Extension, vbLowerCase) = ".txt" Then
                        wCreatePL = New CreatePL

                        wCreatePL.PLFileInfo = wPLFI
                        wCreatePL.DefnitionXml = DeFXml
                        wCreatePL.HotLinkConfig = HotLinkConfig
                        wCreatePL.Create = CPFlg

                        'Get LinkList file
                        Dim wFI As FileInfo = GetLinkListFile(wPLFI)
                        If wFI Is Nothing = False Then
                            wCreatePL.LinkListFI = wFI
                        End If

                        'Execute create page
                        wresult = wCreatePL.CheckPage()

                        wresult = GetErrorMsgs(wCreatePL.GetErrMessages())

                        wCreatePL = Nothing
                    Else
                        WriteMessageToLogAndScreen(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_004 & My.Resources.AP_PleaseCheck, TextBoxLogMessage, Me, ErrMsgs)
                    End If
                    wCounter = wCounter + 1
                    WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)
                Next wPLFI


                ErrMsgs.Add("")
                WriteMessageToLogAndScreen("  " & My.Resources.AP_EndTime & My.Resources.AP_C & Date.Now.ToString, TextBoxLogMessage, Me, ErrMsgs)

                WriteSeparatorToLogAndScreen(TextBoxLogMessage, Me, ErrMsgs)

                wresult = CreateErrorLog()
                wresult = ErrMsgs.Clear

                Return 0
            End If

        Catch ex As Exception
            Return -1
        End Try


    End Function

    ' ----------------------------------
    ' Get PL file Error Message
    '
    Private Function GetErrorMsgs(ByVal wErrMsg As ErrMessages) As Integer
        ' Appends every message of a CreatePL's ErrMessages to the form's ErrMsgs, keeping their
        ' order. Returns -1 when that collection has no message array, and 0 otherwise.
        Dim wc As Integer
        Dim wstr() As String

        Try


            wstr = wErrMsg.GetErrMessages
            If wstr Is Nothing Then
                Return -1
            End If
            For wc = 0 To wstr.Length - 1
                ErrMsgs.Add(wstr(wc))
            Next wc

            Return 0

        Catch ex As Exception
            Return -1
        End Try
    End Function

    ' ----------------------------------
    ' Create Error Log
    '
    Private Function CreateErrorLog() As Integer
        ' Writes every ErrMsgs line with Encoding.Default, overwriting any earlier file. The path
        ' depends on CPFlg: Error.txt in the backup folder for creation, brideliaCheck.txt in the
        ' temp folder for checking. Returns -1 without writing lines when ErrMsgs has no message
        ' array.
        Dim wc As Integer
        Dim wstr() As String
        Dim Wsw As StreamWriter

        Try
            If CPFlg Then
                Wsw = New StreamWriter(BackUpPLDI.FullName & "\Error.txt", False, System.Text.Encoding.Default)
            Else

                Wsw = New StreamWriter(IO.Path.GetTempPath & "brideliaCheck.txt", False, System.Text.Encoding.Default)
            End If

            wstr = ErrMsgs.GetErrMessages
            If wstr Is Nothing Then
                Return -1
            End If

            For wc = 0 To wstr.Length - 1
                Wsw.WriteLine(wstr(wc))
            Next wc
            Wsw.Close()
            Return 0

        Catch ex As Exception
            Return -1
        End Try
    End Function

    ' ----------------------------------
    ' Create Error Log
    '
    Private Function CreateErrorLogSetupError() As Integer
        ' Used by CmdCreatePage when setup fails. Writes ErrMsgs to
        ' yyyyMMddHHmmss_CommandLineError.txt under Application.CommonAppDataPath, so each failed
        ' start gets its own file.
        Dim wc As Integer
        Dim wstr() As String
        Dim Wsw As StreamWriter

        Try
            Wsw = New StreamWriter(Application.CommonAppDataPath & "\" & Format(Date.Now, "yyyyMMddHHmmss") & "_CommandLineError.txt", False, System.Text.Encoding.Default)
            wstr = ErrMsgs.GetErrMessages
            If wstr Is Nothing Then
                Return -1
            End If

            For wc = 0 To wstr.Length - 1
                Wsw.WriteLine(wstr(wc))
            Next wc
            Wsw.Close()
            Return 0

        Catch ex As Exception
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Finds the link-list file paired with an input file. The candidate must end with LLPara, and
    ''' the rest of its name must equal the input name up to its first dot, both compared
    ''' upper-cased. Returns Nothing when LLFI is Nothing or no match exists. A candidate name
    ''' shorter than the suffix makes Left throw, which also yields Nothing.
    ''' </summary>
    Private Function GetLinkListFile(ByVal wPLFI As IO.FileInfo) As IO.FileInfo
        Dim wFI As System.IO.FileInfo
        Dim wstr1, wstr2 As String
        Dim SplitS() As String

        Try
            ' Only the part before the first dot counts, so A.B.txt is paired with A_LINKLIST.txt.
            SplitS = Split(wPLFI.Name, ".")
            If LLFI Is Nothing Then
                Return Nothing
            End If


            For Each wFI In LLFI
                wstr1 = Microsoft.VisualBasic.Left(wFI.Name, wFI.Name.Length - LLPara.Length)
                wstr2 = Microsoft.VisualBasic.Right(wFI.Name, LLPara.Length)
                If wstr2.ToUpper = LLPara.ToUpper And wstr1.ToUpper = SplitS(0).ToUpper Then
                    Return wFI

                End If
            Next wFI
            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pairing as GetLinkListFile, but over SNFI and SNPara: for ABC.txt it returns
    ''' ABC_OPTION.txt when GetPLFI1 has placed that file in SNFI.
    ''' </summary>
    Private Function GetOptionListFile(ByVal wPLFI As IO.FileInfo) As IO.FileInfo
        Dim wFI As System.IO.FileInfo
        Dim wstr1, wstr2 As String
        Dim SplitS() As String

        Try
            SplitS = Split(wPLFI.Name, ".")
            If SNFI Is Nothing Then
                Return Nothing
            End If


            For Each wFI In SNFI
                wstr1 = Microsoft.VisualBasic.Left(wFI.Name, wFI.Name.Length - SNPara.Length)
                wstr2 = Microsoft.VisualBasic.Right(wFI.Name, SNPara.Length)
                If wstr2.ToUpper = SNPara.ToUpper And wstr1.ToUpper = SplitS(0).ToUpper Then
                    Return wFI

                End If
            Next wFI
            Return Nothing

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Runs on the worker thread after ButtonCreatePages_Click has validated the settings.
    ''' CheckBoxList chooses between the batch list in HotLinkConfig.BatFile and a single
    ''' CreatePages run. The result only selects which completion message appears; answering Yes
    ''' opens Error.txt from the backup folder in Notepad.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim wresult As Integer

        Try

            'if all necessary item is OK start BekgroundWorker
            'Do start cretae Page
            If CheckBoxList.Checked = True Then
                wresult = CmdCreatePageList()
            Else
                wresult = CreatePages()
            End If

            Dim RET As DialogResult
            If wresult = 0 Then
                RET = MessageBox.Show(My.Resources.frmCreatePage_006 _
                    & My.Resources.AP_ShowErrorLog1,
                    My.Resources.AP_brideliaPublisher,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                RET = MessageBox.Show(My.Resources.frmCreatePage_007 _
                    & My.Resources.AP_ShowErrorLog1,
                    My.Resources.AP_brideliaPublisher,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If RET = Windows.Forms.DialogResult.Yes Then
                Dim psi As New System.Diagnostics.ProcessStartInfo
                psi.FileName = "Notepad"
                ' BackUpPLDI is the folder from the most recent ArrangePLFiles call, so after a
                ' list run this opens the log of the last processed line.
                psi.Arguments = BackUpPLDI.FullName & "\Error.txt"
                psi.CreateNoWindow = True
                psi.UseShellExecute = False
                psi.ErrorDialog = True
                psi.WindowStyle = ProcessWindowStyle.Normal
                System.Diagnostics.Process.Start(psi)
            End If
        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
        End Try
    End Sub

    ''' <summary>
    ''' Runs after DoWork returns and undoes the wait cursor and the disabled form set by the button
    ''' handler. The log box briefly shows the done text and is then cleared.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        SetText(My.Resources.AP_Done, TextBoxLogMessage, Me)
        Me.Enabled = True
        SetText("", TextBoxLogMessage, Me)
    End Sub


    ''' <summary>
    ''' Check counterpart of BackgroundWorker1_DoWork: it runs CheckPages and offers to open the
    ''' temporary brideliaCheck.txt that CheckPages wrote.
    ''' </summary>
    Private Sub BackgroundWorker2_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker2.DoWork
        Dim wresult As Integer

        Try

            'if all necessary item is OK start BekgroundWorker
            'Do start cretae Page
            wresult = CheckPages()

            Dim RET As DialogResult
            If wresult = 0 Then
                RET = MessageBox.Show(My.Resources.frmCreatePage_006 _
                    & My.Resources.AP_ShowErrorLog1,
                    My.Resources.AP_brideliaPublisher,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                RET = MessageBox.Show(My.Resources.frmCreatePage_007 _
                    & My.Resources.AP_ShowErrorLog1,
                    My.Resources.AP_brideliaPublisher,
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If

            If RET = Windows.Forms.DialogResult.Yes Then
                Dim psi As New System.Diagnostics.ProcessStartInfo
                psi.FileName = "Notepad"
                psi.Arguments = Path.GetTempPath & "brideliaCheck.txt"
                psi.CreateNoWindow = True
                psi.UseShellExecute = False
                psi.ErrorDialog = True
                psi.WindowStyle = ProcessWindowStyle.Normal
                System.Diagnostics.Process.Start(psi)
            End If

        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, "ｴﾗｰ")
            MsgBox(Err.Number.ToString)
            MsgBox(Err.Description)
        End Try

    End Sub

    ''' <summary>
    ''' Check mode copied the input files, so the backup folder holding those copies is removed
    ''' here. The check log survives because it lives in the temp folder.
    ''' </summary>
    Private Sub BackgroundWorker2_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker2.RunWorkerCompleted
        Me.Cursor = Cursors.Default
        Dim wresult As Integer

        wresult = RemoveBackUpPLDI()
        SetText(My.Resources.AP_Done, TextBoxLogMessage, Me)
        Me.Enabled = True
        SetText("", TextBoxLogMessage, Me)
    End Sub


    ''' <summary>
    ''' Starts page creation. In list mode only the INI is loaded here, because CmdCreatePageList
    ''' applies each line's paths and runs the checks itself. Otherwise the definition file, both
    ''' folders and the definition contents are checked first. Single-publisher mode also requires a
    ''' database connection. The form is disabled before the worker starts and re-enabled in
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub ButtonCreatePages_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCreatePages.Click
        Dim wresult As Integer

        Try
            ' Must be set before ArrangePLFiles runs: it makes the input files move, and it makes
            ' CreateErrorLog write into the backup folder.
            CPFlg = True
            wresult = LoadBrideliaINIFile()
            If wresult Then
                Exit Sub
            End If
            'Check Pagedefinition file
            If CheckBoxList.Checked = False Then


                wresult = CheckDefinitionXmlExists()
                If wresult Then
                    Exit Sub
                End If

                'check PartsList folder
                wresult = CheckPLFolderExists()
                If wresult Then
                    Exit Sub
                End If

                'check Book folder
                wresult = CheckBookFolderExists()
                If wresult Then
                    Exit Sub
                End If

                wresult = CheckDF()
                If wresult Then
                    Exit Sub
                End If
            End If
            If HotLinkConfig.MultiPublisher = False Then
                Dim ach As New brideliaDbConnection
                wresult = ach.CanConnectDatabaseUsingBrideliaINI
                If wresult Then
                    System.Windows.Forms.MessageBox.Show(My.Resources.AP_DBConnectError & My.Resources.AP_PleaseCheck,
                        My.Resources.AP_DBConnectError,
                        MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            'Do start cretae Page
            BackgroundWorker1.RunWorkerAsync()

        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Processes the batch file named by HotLinkConfig.BatFile, one run per line. Fields are
    ''' separated by semicolons: definition XML, IndexFolder, PLFolder, BookFolder, then
    ''' illustration folders. A line with fewer than five fields is skipped. Returns -1 when the
    ''' batch file is missing or a line fails a check, which abandons the remaining lines, and 0
    ''' after the last line.
    ''' </summary>
    Public Function CmdCreatePageList() As Integer
        Dim PL() As String
        Dim counter, wresult, WC1, WC2 As Integer
        Dim wfile() As String
        Dim wline As String
        Dim wline2() As String

        Try
            ' PL starts with one slot, so an empty batch file leaves a single Nothing line. Split
            ' turns it into one empty field, the five-field test skips it, and the function
            ' returns 0.
            ReDim PL(0)
            If File.Exists(HotLinkConfig.BatFile) Then

                Dim wsr As StreamReader = New StreamReader(HotLinkConfig.BatFile, System.Text.Encoding.Default)
                counter = 0
                wline = wsr.ReadLine

                While (wline Is Nothing = False)
                    ReDim Preserve PL(counter)
                    PL(counter) = wline
                    counter = counter + 1
                    wline = wsr.ReadLine
                End While
                wsr.Close()
                If PL.Length > 0 Then

                    For counter = 0 To PL.Length - 1
                        wline2 = Split(PL(counter), ";")
                        If wline2.Length > 4 Then
                            Dim wPa As String = wline2(0)
                            Debug.Print("No." & counter + 1)
                            ' A path that does not exist is ignored, and the value from the INI or
                            ' from the previous line stays in force. Example: a;b;c;d;e;f gives
                            ' four path fields plus two illustration candidates, e and f.
                            If File.Exists(wPa) Then
                                HotLinkConfig.PLDefinitionXML = wline2(0)
                                Debug.Print("ItemDef=" & wline2(0))
                            End If
                            If Directory.Exists(wline2(1)) Then
                                HotLinkConfig.IndexFolder = wline2(1)
                                Debug.Print("TOC DIR=" & wline2(1))
                            End If
                            If Directory.Exists(wline2(2)) Then
                                HotLinkConfig.PLFolder = wline2(2)
                                Debug.Print("PL DIR" & wline2(2))
                            End If
                            If Directory.Exists(wline2(3)) Then
                                HotLinkConfig.BookFolder = wline2(3)
                                Debug.Print("BOOK DIR=" & wline2(3))
                            End If
                            WC2 = 0
                            ' The illustration list is rebuilt from index 0 with the folders that
                            ' exist, and ReDim Preserve to a smaller size drops entries left over
                            ' from a longer earlier list. If none of them exist, the earlier list
                            ' stays unchanged.
                            For WC1 = 4 To wline2.Length - 1
                                If Directory.Exists(wline2(WC1)) Then
                                    ReDim Preserve HotLinkConfig.IllustFolderList(WC2)
                                    HotLinkConfig.IllustFolderList(WC2) = wline2(WC1)
                                    Debug.Print("Illust Dir=" & wline2(WC1))
                                    WC2 += 1
                                End If
                            Next WC1
                            'check Pagedefinition file
                            wresult = CheckDefinitionXmlExists()
                            ' Any failed check returns -1 at once, so later lines are not run.
                            ' CheckDF reloads DeFXml from this line's definition path before the
                            ' run.
                            If wresult Then
                                Return -1
                            End If

                            'check PartsList folder
                            wresult = CheckPLFolderExists()
                            If wresult Then
                                Return -1
                            End If

                            'check Book folder
                            wresult = CheckBookFolderExists()
                            If wresult Then
                                Return -1
                            End If

                            wresult = CheckDF()
                            If wresult Then
                                Return -1
                            End If

                            ' Each CreatePages call writes its own Error.txt into that line's
                            ' backup folder and clears ErrMsgs before the next line.
                            wresult = CreatePages()
                        End If
                    Next counter
                    If File.Exists(System.IO.Path.GetTempPath + "brideliaCheck.txt") = True Then
                        File.Delete(System.IO.Path.GetTempPath + "brideliaCheck.txt")
                    End If
                    ' HotLinkConfig is released only after the whole list has run. The next button
                    ' press rebuilds it through LoadBrideliaINIFile.
                    HotLinkConfig = Nothing
                Else
                    Return -1
                End If

            Else
                Return -1
            End If
            Return 0
        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_008 & ex.Message)
        End Try

    End Function
    ''' <summary>
    ''' Command-line entry for a single run. It builds ErrMsgs and its banner itself, forces create
    ''' mode, reloads the INI and overlays the non-blank values from basPublisher.CLPara. It then
    ''' runs the checks plus the database check, followed by CreatePages. A failed check or database
    ''' connection ends at ErrExit and writes a CommandLineError file; a successful run returns
    ''' before that point.
    ''' </summary>
    Public Sub CmdCreatePage()
        Dim wpara As String
        Dim wcount As Integer
        Dim wresult As Integer

        Try
            HotLinkConfig.INIFileName = BrideliaINIFile
            wresult = HotLinkConfig.LoadINIFile()
            ErrMsgs = New ErrMessages
            wresult = AddHeaderMessages()

            'Change Command para
            CPFlg = True

            'Check Bridelia.ini Exists
            wresult = LoadBrideliaINIFile()
            If wresult Then
                GoTo ErrExit
            End If

            ' Command-line values are applied after LoadBrideliaINIFile because that call replaces
            ' HotLinkConfig with a freshly loaded one, so values set earlier would be lost. Blank
            ' values keep the INI setting.
            If basPublisher.CLPara.PLDefinitionXML.Trim.Length > 0 Then
                HotLinkConfig.PLDefinitionXML = basPublisher.CLPara.PLDefinitionXML
                Console.WriteLine(HotLinkConfig.PLDefinitionXML)
            End If
            If basPublisher.CLPara.PLFolder.Trim.Length > 0 Then
                HotLinkConfig.PLFolder = basPublisher.CLPara.PLFolder
                Console.WriteLine(HotLinkConfig.PLFolder)
            End If

            If basPublisher.CLPara.BookFolder.Trim.Length > 0 Then
                HotLinkConfig.BookFolder = basPublisher.CLPara.BookFolder
                Console.WriteLine(HotLinkConfig.BookFolder)
            End If

            If Not basPublisher.CLPara.IllustFolder Is Nothing Then
                If basPublisher.CLPara.IllustFolder.Length > 0 Then
                    wcount = 0
                    ' ReDim without Preserve first discards the INI's illustration list, so two
                    ' command-line folders produce a list with exactly those two entries.
                    ReDim HotLinkConfig.IllustFolderList(wcount)
                    For Each wpara In basPublisher.CLPara.IllustFolder
                        ReDim Preserve HotLinkConfig.IllustFolderList(wcount)
                        HotLinkConfig.IllustFolderList(wcount) = wpara
                        wcount = wcount + 1
                    Next wpara
                End If
            End If


            'check Pagedefinition file
            wresult = CheckDefinitionXmlExists()
            If wresult Then
                GoTo ErrExit
            End If

            'check PartsList folder
            wresult = CheckPLFolderExists()
            If wresult Then
                GoTo ErrExit
            End If

            'check Book folder
            wresult = CheckBookFolderExists()
            If wresult Then
                GoTo ErrExit
            End If

            wresult = CheckDF()
            If wresult Then
                GoTo ErrExit
            End If

            Dim ach As New brideliaDbConnection
            wresult = ach.CanConnectDatabaseUsingBrideliaINI
            ' A failed connection is logged, and control then falls through to ErrExit, so this
            ' case also ends in the CommandLineError file.
            If wresult Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C _
                    & My.Resources.AP_DBConnectError & My.Resources.AP_PleaseCheck _
                    & My.Resources.AP_PleaseCheck)
            Else
                wresult = CreatePages()

                If File.Exists(System.IO.Path.GetTempPath + "brideliaCheck.txt") = True Then
                    File.Delete(System.IO.Path.GetTempPath + "brideliaCheck.txt")
                End If
                HotLinkConfig = Nothing
                Exit Sub
            End If

ErrExit:
            ErrMsgs.Add("")
            ErrMsgs.Add("  " & My.Resources.AP_EndTime & My.Resources.AP_C & Date.Now.ToString)
            ErrMsgs.Add("------------------------------------------------")
            wresult = CreateErrorLogSetupError()


        Catch ex As Exception
            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.frmCreatePage_008 & ex.Message)

        End Try
    End Sub


    ''' <summary>
    ''' Starts a check-only run. CPFlg False makes ArrangePLFiles copy instead of move. The checks
    ''' are the same as for creation, except that no database connection is required.
    ''' </summary>
    Private Sub ButtonCheckPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCheckPage.Click
        Dim wresult As Integer

        Try
            CPFlg = False
            wresult = LoadBrideliaINIFile()
            If wresult Then
                Exit Sub
            End If
            'Check Pagedefinition file
            wresult = CheckDefinitionXmlExists()
            If wresult Then
                Exit Sub
            End If

            'check PartsList folder
            wresult = CheckPLFolderExists()
            If wresult Then
                Exit Sub
            End If

            'check Book folder
            wresult = CheckBookFolderExists()
            If wresult Then
                Exit Sub
            End If

            wresult = CheckDF()
            If wresult Then
                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            Me.Enabled = False

            'Do start cretae Page
            BackgroundWorker2.RunWorkerAsync()


        Catch ex As Exception
            MsgBox(My.Resources.frmCreatePage_008 & ex.Message, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the hot-link settings dialog modally, then rebuilds HotLinkConfig from
    ''' BrideliaINIFile. The folder text boxes then show the file's values as they stand after the
    ''' dialog closed.
    ''' </summary>
    Private Sub ButtonSetHotLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetHotLink.Click
        Try
            Dim frmHLS As frmHotLinkSet = New frmHotLinkSet
            frmHLS.ShowDialog()
            frmHLS = Nothing

            HotLinkConfig = New HotLinkConfiguration
            HotLinkConfig.INIFileName = BrideliaINIFile
            Dim wresult As Integer = HotLinkConfig.LoadINIFile()

            Me.TextBoxPLFolder.Text = HotLinkConfig.PLFolder
            Me.TextBoxBookFolder.Text = HotLinkConfig.BookFolder

        Catch ex As Exception
            MessageBox.Show(My.Resources.frmCreatePage_009,
                My.Resources.AP_brideliaPublisher,
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Creates an empty file named .mod in the given folder, replacing any existing one. Returns 0
    ''' on success, -2 when the folder is Nothing or does not exist, and -1 when creating the file
    ''' throws.
    ''' </summary>
    Function SaveModFile(ByVal wDI As DirectoryInfo) As Integer

        Dim r As Integer

        Try
            If wDI Is Nothing = False Then
                If wDI.Exists Then
                    Dim sw As StreamWriter = System.IO.File.CreateText(wDI.FullName & "\" & ".mod")
                    sw.Close()
                    r = 0
                Else
                    r = -2
                End If
            Else
                r = -2
            End If
        Catch ex As Exception
            r = -1
        End Try

        Return r
    End Function

    ''' <summary>
    ''' InitializeComponent creates the controls that CreatePages_Load and the handlers use, so it
    ''' has to run before anything else touches them.
    ''' </summary>
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub Splitter1_SplitterMoved(ByVal sender As System.Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles Splitter1.SplitterMoved

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    ''' <summary>
    ''' A recursive DirectoryInfo.Delete throws on read-only files, so the attributes are cleared
    ''' across the whole tree before deleting.
    ''' </summary>
    Private Sub DeleteDirectory(ByVal dir As String)
        Dim dirInfo As New IO.DirectoryInfo(dir)
        RemoveReadonlyAttribute(dirInfo)
        dirInfo.Delete(True)
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first: the folder itself, then its files, then each subfolder
    ''' recursively.
    ''' </summary>
    Private Sub RemoveReadonlyAttribute(ByVal dirInfo As System.IO.DirectoryInfo)
        '読み取り専用属性がある時は、読み取り専用属性を解除する
        If (dirInfo.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
            ' Assigning Normal clears every attribute, not only ReadOnly; DeleteDirectory deletes
            ' the tree right afterwards.
            dirInfo.Attributes = IO.FileAttributes.Normal
        End If

        'ディレクトリ内のすべてのファイルの読み取り専用属性を解除する
        Dim fi As IO.FileInfo
        For Each fi In dirInfo.GetFiles()
            If (fi.Attributes And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
                fi.Attributes = IO.FileAttributes.Normal
            End If
        Next

        'サブディレクトリに対して再帰的に呼び出す
        Dim di As IO.DirectoryInfo
        For Each di In dirInfo.GetDirectories()
            RemoveReadonlyAttribute(di)
        Next
    End Sub
End Class
