' Validates and saves the hot-link settings dialog. The OK handler checks the length fields first,
' then the margin fields when merging is on, then the connection fields when either database box
' is checked. Only then does it copy every control into HotLinkConfig through
' SetHotLinkConfigration and write the file with UpdateINIFile. A failed check sets DialogResult
' back to None, so the modal dialog stays open with focus on the field that failed. After either
' database check box changes, the two boxes keep each other consistent, so the connection fields
' and the test button are enabled exactly when the index check is on, while the other handlers
' test a connection or fill a path box from a picker.
Option Explicit On
Imports System.IO
Imports System.Text
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic

Partial Public Class frmHotLinkSet
    Inherits Form

    ''' <summary>
    ''' Validation stops at the first failure, in a fixed order: lengths, then margins, then
    ''' connection fields. Only after every check passes is the form copied and written, so a
    ''' rejected entry never reaches the settings file.
    ''' </summary>
    Private Sub ButtonHotLinkSet_Click(sender As Object, e As EventArgs) Handles ButtonHotLinkSet.Click
        Try
            ' CheckItemLength shows its own message and sets focus, so this handler only has to
            ' keep the dialog open.
            If Me.CheckItemLength() = False Then
                ' Setting DialogResult back to None stops the modal dialog from closing, and the
                ' user's edits stay in place for correction.
                Me.DialogResult = System.Windows.Forms.DialogResult.None
                Exit Sub
            End If
            ' Margins are validated only when merging is on. SetHotLinkConfigration converts them
            ' in every case, so with merging off a bad margin is reported through the Catch below.
            If Me.CheckBoxMarge.Checked Then
                If Me.CheckMargeRange() = False Then
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            End If
            'Windows®認証をチェックした場合に入力されていない
            If CheckBoxUseOption.Checked = True Then
                ' With the option box checked, all four connection fields must be non-blank after
                ' trimming. The computer name has its own message and the other three share
                ' frmHotLink_002.
                If Me.TextBoxComputerName.Text.Trim().Length = 0 Then
                    MessageBox.Show(My.Resources.frmHotLink_001, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                If Me.TextBoxInstanceCode.Text.Trim().Length = 0 Then
                    MessageBox.Show(My.Resources.frmHotLink_002, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                If Me.TextBoxLoginID.Text.Trim().Length = 0 Then
                    MessageBox.Show(My.Resources.frmHotLink_002, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If
                If Me.TextBoxPassword.Text.Trim().Length = 0 Then
                    MessageBox.Show(My.Resources.frmHotLink_002, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = System.Windows.Forms.DialogResult.None
                    Exit Sub
                End If
            Else
                'SQLServer認証をチェックして、指標をチェックした場合に入力されていない
                If CheckBoxIndexCheck.Checked = True Then
                    ' With only the index check on, the same four fields are required and reported
                    ' with frmHotLink_003 and frmHotLink_004. With neither box checked, no
                    ' connection field is required.
                    If Me.TextBoxComputerName.Text.Trim().Length = 0 Then
                        MessageBox.Show(My.Resources.frmHotLink_003, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                    If Me.TextBoxInstanceCode.Text.Trim().Length = 0 Then
                        MessageBox.Show(My.Resources.frmHotLink_004, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                    If Me.TextBoxLoginID.Text.Trim().Length = 0 Then
                        MessageBox.Show(My.Resources.frmHotLink_004, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                    If Me.TextBoxPassword.Text.Trim().Length = 0 Then
                        MessageBox.Show(My.Resources.frmHotLink_004, My.Resources.Resources.AP_SettingError, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Me.DialogResult = System.Windows.Forms.DialogResult.None
                        Exit Sub
                    End If
                End If
            End If
            ' SetHotLinkConfigration must run before UpdateINIFile, because the write uses
            ' whatever HotLinkConfig holds at that moment.
            Dim ret As Integer
            ret = Me.SetHotLinkConfigration()
            'INIファイル更新
            ret = Me.HotLinkConfig.UpdateINIFile()
            ' A non-None result closes the modal dialog, and OK is only reached after the file
            ' write returned without an exception.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            ' An exception from a conversion or from the file write keeps the dialog open and
            ' appends the error description to the message, so the user can correct the value and
            ' press OK again.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            MsgBox(My.Resources.frmHotLink_005 & Err.Description, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
        End Try
    End Sub
    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        ' The whole settings file is read with Encoding.Default, but only to test whether it has
        ' any non-blank content.
        Dim sr As StreamReader = New StreamReader(basPublisher.BrideliaINIFile, Encoding.Default)
        Dim BrideliaConfig = sr.ReadToEnd()
        sr.Close()
        Dim ret As Integer
        ' If the settings file is empty, the current form values are written even on cancel, so
        ' the file is not left without link settings. A value that does not convert is reported
        ' as on OK, and the dialog still closes.
        If BrideliaConfig.Trim().Length = 0 Then
            Try
                ret = Me.SetHotLinkConfigration()
                ret = Me.HotLinkConfig.UpdateINIFile()
            Catch ex As Exception
                MsgBox(My.Resources.frmHotLink_005 & Err.Description, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
            End Try
        End If
        ' The configuration reference is dropped before closing, whether or not it was written
        ' above.
        Me.HotLinkConfig = Nothing
        Me.Close()
    End Sub
    ''' <summary>
    ''' Returns True only when wStr passes IsNumeric and every character is a digit, or a digit or
    ''' period when SetCamma is True. For example, "12" passes, but "-1", " 5" and "1,000" fail on
    ''' the sign, space and comma even though IsNumeric accepts them, and "1.5" passes only with
    ''' SetCamma. An empty string fails IsNumeric.
    ''' </summary>
    Private Function CheckNumeric(wStr As String, SetCamma As Boolean
                                  ) As Boolean
        ' Any runtime error during the check jumps to errPrc, which turns it into False.
        On Error GoTo errPrc
        Dim ret As Boolean
        Dim i As Integer
        Dim pattern As String
        ret = True
        If IsNumeric(wStr) Then
            If SetCamma Then
                pattern = "[0-9.]"
            Else
                pattern = "[0-9]"
            End If
            For i = 1 To wStr.Length()
                If Not (VB.Mid(wStr, i, 1) Like pattern) Then
                    Return False
                End If
            Next
        Else
            Return False
        End If
        Return ret
errPrc:
        If Err.Number <> 0 Then
            ret = False
            Err.Clear()
        End If
        Return ret
    End Function
    'areamin,areamax
    Private Function CheckItemLength() As Boolean
        ' The only True result comes from the Return at the end of the max-length branch. Every
        ' message path either leaves by Exit Function, which returns the default False, or falls
        ' through into errPrc, which also returns False. On success the two texts are also stored
        ' in HotLinkConfig.
        On Error GoTo errPrc
        Dim ret As Boolean
        ret = True
        ' Comparing Text with Nothing is a VB string comparison, so an empty box matches here too.
        If Me.TextBoxMINLength.Text = Nothing Then
            MsgBox(My.Resources.frmHotLink_006, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
            Me.TextBoxMINLength.Focus()
        Else
            ' Passing False allows digits only, so signs and decimals are rejected before CInt
            ' runs. A "0" passes this test and is then caught by the less-than-1 test.
            If CheckNumeric(Me.TextBoxMINLength.Text, False) Then
                If CInt(Me.TextBoxMINLength.Text) < 1 Then
                    If CInt(Me.TextBoxMINLength.Text) < 1 Then
                        MsgBox(My.Resources.frmHotLink_007, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                        Me.TextBoxMINLength.Focus()
                        Exit Function
                    End If
                End If
            Else
                MsgBox(My.Resources.frmHotLink_008, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                Me.TextBoxMINLength.Focus()
                Exit Function
            End If
            If Me.TextBoxMaxLength.Text = Nothing Then
                MsgBox(My.Resources.frmHotLink_009, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                Me.TextBoxMaxLength.Focus()
            Else
                If CheckNumeric(Me.TextBoxMaxLength.Text, False) Then
                    If CInt(Me.TextBoxMINLength.Text) < 1 Then
                        MsgBox(My.Resources.frmHotLink_010, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                        Me.TextBoxMaxLength.Focus()
                        Exit Function
                    End If
                Else
                    MsgBox(My.Resources.frmHotLink_011, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                    Me.TextBoxMaxLength.Focus()
                    Exit Function
                End If
                '最小の文字数〜最大の文字数の範囲が正しいとする
                If CInt(Me.TextBoxMINLength.Text) <= CInt(Me.TextBoxMaxLength.Text) Then
                    ' Reached when min is less than or equal to max as integers, not as text. For
                    ' example, min "9" with max "10" is accepted although "9" sorts after "10" as
                    ' a string. Equal values such as 5 and 5 are allowed.
                    Me.HotLinkConfig.MinLength = Me.TextBoxMINLength.Text
                    Me.HotLinkConfig.MaxLength = Me.TextBoxMaxLength.Text
                Else
                    MsgBox(My.Resources.frmHotLink_012, MsgBoxStyle.Exclamation, My.Resources.Ap_HotLinkSetting)
                    Me.TextBoxMaxLength.Focus()
                    Exit Function
                End If
                Return ret
            End If
        End If
' Reached either by a runtime error or by falling through after an empty-box message, and in both
' cases the check fails.
errPrc:
        If Err.Number <> 0 Then
            Err.Clear()
            Return False
        Else
            Return False
        End If
    End Function
    'マージンエリア
    Private Function CheckMargeRange() As Boolean
        ' Each margin must be digits with optional periods, so "2.5" is accepted. "1.2.3" and an
        ' empty box fail IsNumeric and get the not-numeric message. The first box that fails gets
        ' focus.
        On Error GoTo errPrc
        Dim ret As Boolean
        Dim y As Double
        ret = True
        If Me.CheckNumeric(Me.TextBoxMargeRangeX.Text, True) Then
            y = CDbl(Me.TextBoxMargeRangeX.Text)
            If y < 0.0# Then
                MsgBox(My.Resources.frmHotLink_013, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                ret = False
                Me.TextBoxMargeRangeX.Focus()
                Exit Function
            End If
        Else
            MsgBox(My.Resources.frmHotLink_014, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
            Me.TextBoxMargeRangeX.Focus()
            ret = False
            Exit Function
        End If
        If Me.CheckNumeric(Me.TextBoxMargeRangeY.Text, True) Then
            y = CDbl(Me.TextBoxMargeRangeY.Text)
            If y < 0.0# Then
                MsgBox(My.Resources.frmHotLink_015, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
                Me.TextBoxMargeRangeY.Focus()
                ret = False
                Exit Function
            End If
        Else
            MsgBox(My.Resources.frmHotLink_016, MsgBoxStyle.Exclamation, My.Resources.AP_Error)
            Me.TextBoxMargeRangeY.Focus()
            ret = False
            Exit Function
        End If
        Return ret
' errPrc reports failure for any runtime error raised by the CDbl conversions.
errPrc:
        If Err.Number <> 0 Then
            Err.Clear()
            Return False
        Else
            Return False
        End If
    End Function
    'frmHotLinkSetデータをHotlinkConfigration構造体にセットする
    Private Function SetHotLinkConfigration() As Integer
        ' Copies every control into HotLinkConfig without validating it. The CSng margin
        ' conversions below can throw, and the caller's Catch reports that. The function always
        ' returns 0.
        With Me.HotLinkConfig
            .MinLength = Me.TextBoxMINLength.Text
            .MaxLength = Me.TextBoxMaxLength.Text
            If CheckBoxMarge.Checked Then
                .Marge = True
            Else
                .Marge = False
            End If
            ' Both margins are converted even when CheckBoxMarge is off. A non-numeric entry
            ' throws here, and the OK and Cancel handlers' Catch reports it.
            .MargeRangeX = CSng(Me.TextBoxMargeRangeX.Text) 'ミリ
            .MargeRangeY = CSng(Me.TextBoxMargeRangeY.Text) 'ミリ
            .DelimiterCharacters = Me.TextBoxDelimiterCharacters.Text
            .NGCharacters = Me.TextBoxNGCharacters.Text
            .OKCharacters = Me.TextBoxOKCharacters.Text
            .PLDefinitionXML = Me.TextBoxPLDefinitionXML.Text
            'コールアウト項目
            .CallOutColor = Me.LabelSetCallOutColor.BackColor
            Dim wCnt As Integer
            Dim i As Integer
            ' Reset first, as for SWFFolderList, so that an empty list box saves an empty list.
            ReDim .IllustFolderList(0)
            ' Each pass runs ReDim Preserve to index i, so the array ends exactly Items.Count
            ' long; three folders give indices 0 to 2. wCnt always equals i in this loop.
            wCnt = 0
            For i = 0 To Me.ListBoxIllustFolder.Items.Count - 1
                ReDim Preserve .IllustFolderList(i)
                .IllustFolderList(wCnt) = Me.ListBoxIllustFolder.Items(i)
                wCnt += 1
            Next
            ' Only the checked font types are stored. Each pass runs ReDim Preserve to wCnt, which
            ' trims any longer array left from an earlier save, so two checked items give exactly
            ' two entries.
            If Me.CheckedListBoxFontType.CheckedItems.Count > 0 Then
                With HotLinkConfig
                    For wCnt = 0 To Me.CheckedListBoxFontType.CheckedItems.Count - 1
                        ReDim Preserve .ExceptFontType(wCnt)
                        .ExceptFontType(wCnt) = Me.CheckedListBoxFontType.CheckedItems(wCnt)
                    Next
                End With
            Else
                ' With nothing checked, the array is cut to one element holding an empty string
                ' rather than becoming empty.
                ReDim Preserve .ExceptFontType(0)
                .ExceptFontType(0) = ""
            End If
            ' Checked font sizes are trimmed as they are copied, so an item " 10" is stored as
            ' "10".
            If Me.CheckedListBoxFontSize.CheckedItems.Count > 0 Then
                With Me.HotLinkConfig
                    For wCnt = 0 To Me.CheckedListBoxFontSize.CheckedItems.Count - 1
                        ReDim Preserve .ExceptFontSize(wCnt)
                        .ExceptFontSize(wCnt) = Trim(Me.CheckedListBoxFontSize.CheckedItems(wCnt))
                    Next
                End With
            Else
                ReDim Preserve .ExceptFontSize(0)
                .ExceptFontSize(0) = ""
            End If
            'すべてのレイヤーの例外フォント
            If Me.CheckedListBoxFontType.Items.Count > 0 Then
                ' Unlike ExceptFontType, this list takes every item in the box, checked or not. An
                ' empty box again leaves a single empty-string entry.
                With Me.HotLinkConfig
                    For wCnt = 0 To Me.CheckedListBoxFontType.Items.Count - 1
                        ReDim Preserve .ExceptAllFontType(wCnt)
                        .ExceptAllFontType(wCnt) = Me.CheckedListBoxFontType.Items(wCnt)
                    Next
                End With
            Else
                ReDim Preserve .ExceptAllFontType(0)
                .ExceptAllFontType(0) = ""
            End If
            ' Every size item is stored, trimmed, whatever its check state, with the same
            ' single-empty-entry rule for an empty box.
            If Me.CheckedListBoxFontSize.Items.Count > 0 Then
                For wCnt = 0 To Me.CheckedListBoxFontSize.Items.Count - 1
                    ReDim Preserve .ExceptAllFontSize(wCnt)
                    .ExceptAllFontSize(wCnt) = Trim(Me.CheckedListBoxFontSize.Items(wCnt))
                Next
            Else
                ReDim Preserve .ExceptAllFontSize(0)
                .ExceptAllFontSize(0) = ""
            End If
            .PLDefinitionXML = Me.TextBoxPLDefinitionXML.Text
            .PLFolder = Me.TextBoxPLFolder.Text
            .IndexFolder = Me.TextBoxIndexFolder.Text
            .BookFolder = Me.TextBoxBookFolder.Text
            ' The connection fields are copied as typed, untrimmed, even when both database boxes
            ' are off.
            .ComputerName = Me.TextBoxComputerName.Text
            .InstanceCode = Me.TextBoxInstanceCode.Text
            .SQLServerLoginID = Me.TextBoxLoginID.Text
            .SQLServerPassword = Me.TextBoxPassword.Text
            .BatFile = Me.TextBoxBatchDefFile.Text
            .DefaultCRMode = Me.ComboBoxDefaultCRMode.Text
            If Me.CheckBoxNoParts.Checked Then
                .NoParts = True
            Else
                .NoParts = False
            End If
            If Me.CheckBoxNoUpdatePage.Checked Then
                .NoUpdatePage = True
            Else
                .NoUpdatePage = False
            End If
            If Me.CheckBoxInsertMODFile.Checked Then
                .InsertMODFile = True
            Else
                .InsertMODFile = False
            End If
            If Me.CheckBoxCreateHotLinkErrLog.Checked Then
                .CreateHotLinkErrLog = True
            Else
                .CreateHotLinkErrLog = False
            End If
            If Me.CheckBoxUseOption.Checked Then
                .UserOption = True
            Else
                .UserOption = False
            End If
            If Me.CheckBoxIndexCheck.Checked Then
                .CheckIndex = True
            Else
                .CheckIndex = False
            End If
            If Me.CheckBoxConvNarrowCase.Checked Then
                .ConvNarrowCase = True
            Else
                .ConvNarrowCase = False
            End If
            If Me.CheckBoxAddIDPage.Checked Then
                .AddIDPage = True
            Else
                .AddIDPage = False
            End If
            ' If neither link radio button is checked, "PNum" is used, the same as the first
            ' button.
            If Me.RadioButtonLinkItem1.Checked Then
                .LinkItem = "PNum"
            ElseIf Me.RadioButtonLinkItem2.Checked Then
                .LinkItem = "LINK"
            Else
                .LinkItem = "PNum"
            End If
            If Me.CheckBoxDblClickToSC.Checked Then
                .DblClickToSC = True
            Else
                .DblClickToSC = False
            End If
            If Me.CheckBoxTspanDivide.Checked Then
                .TspanDivide = True
            Else
                .TspanDivide = False
            End If
            If Me.CheckBoxAddFontfamily.Checked Then
                .AddFontfamily = True
            Else
                .AddFontfamily = False
            End If
            If Me.CheckBoxUseLocalDTD.Checked Then
                .UseLocalDTD = True
            Else
                .UseLocalDTD = False
            End If
            If CheckBoxNoIllust.Checked Then
                .NoIllust = True
            Else
                .NoIllust = False
            End If
            If CheckBoxLostIllust.Checked Then
                .LostIllust = True
            Else
                .LostIllust = False
            End If
            .NoImageFileName = Me.TextBoxNoImageFileName.Text
            If Me.CheckBoxNoDatePLFolder.Checked Then
                .NoDatePLFolder = True
            Else
                .NoDatePLFolder = False
            End If
            If CheckBoxNoDateINDEXFolder.Checked Then
                .NoDateINDEXFolder = True
            Else
                .NoDateINDEXFolder = False
            End If
            If SetLinkIllustNo.Checked Then
                .SetLinkIllustNo = True
            Else
                .SetLinkIllustNo = False
            End If
            If CheckBoxEncodeUTF8.Checked Then
                .SetEncodeUTF8 = True
            Else
                .SetEncodeUTF8 = False
            End If
            ' OPTIONItem follows the same rule as LinkItem: "PNum" unless the second button is
            ' checked.
            If RadioButtonOptionItem1.Checked Then
                .OPTIONItem = "PNum"
            ElseIf RadioButtonOptionItem2.Checked Then
                .OPTIONItem = "LINK"
            Else
                .OPTIONItem = "PNum"
            End If
            ' The SWF list is reset before its copy loop, so no earlier entry survives. An empty
            ' box leaves one element at its default value.
            ReDim .SWFFolderList(0)
            If Me.CheckBoxCopySWF.Checked Then
                .SetCopySWF = True
            Else
                .SetCopySWF = False
            End If
            wCnt = 0
            For i = 0 To Me.ListBoxSWFFolder.Items.Count - 1
                ReDim Preserve .SWFFolderList(i)
                .SWFFolderList(wCnt) = Me.ListBoxSWFFolder.Items(i)
                wCnt += 1
            Next
            ' The PDF list is rebuilt the same way, with one ReDim Preserve per item so its length
            ' matches the list box.
            ReDim .PDFFolderList(0)
            wCnt = 0
            For i = 0 To Me.ListBoxPDFFolder.Items.Count - 1
                ReDim Preserve .PDFFolderList(i)
                .PDFFolderList(wCnt) = Me.ListBoxPDFFolder.Items(i)
                wCnt += 1
            Next
            If Me.CheckBoxZip.Checked Then
                .SetZip = True
            Else
                .SetZip = False
            End If
            If CheckBoxIDCategory.Checked Then
                .SetIDCATEGORY = True
            Else
                .SetIDCATEGORY = False
            End If
            ' The category text is saved even when the category box is unchecked.
            .IDCATEGORYtext = Me.TextBoxIDCategory.Text
            .IndexAddFolder = Me.TextBoxIndexAddFolder.Text
        End With
        Return 0
    End Function
    ''' <summary>
    ''' Checking this box forces the index check on. If that box was off, this also raises its
    ''' CheckedChanged handler, which enables the same controls, so the result is the same either
    ''' way.
    ''' </summary>
    Private Sub CheckBoxUseOption_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxUseOption.CheckedChanged
        If CheckBoxUseOption.Checked Then
            'Windows認証チェックオンなら常に「指標チェックON」。またデータベースタグを有効にする
            CheckBoxIndexCheck.Checked = True
            Me.TextBoxComputerName.Enabled = True
            Me.TextBoxInstanceCode.Enabled = True
            Me.TextBoxLoginID.Enabled = True
            Me.TextBoxPassword.Enabled = True
            ButtonCheckConnectDB.Enabled = True
        Else
            'Windows認証チェックオフなら指標チェックにより使用を決める
            CheckBoxUseOption.Checked = False
            ' Once this box is off, the index check alone decides whether the connection fields
            ' and the test button are usable.
            If CheckBoxIndexCheck.Checked Then
                Me.TextBoxComputerName.Enabled = True
                Me.TextBoxInstanceCode.Enabled = True
                Me.TextBoxLoginID.Enabled = True
                Me.TextBoxPassword.Enabled = True
                ButtonCheckConnectDB.Enabled = True
            Else
                Me.TextBoxComputerName.Enabled = False
                Me.TextBoxInstanceCode.Enabled = False
                Me.TextBoxLoginID.Enabled = False
                Me.TextBoxPassword.Enabled = False
                ButtonCheckConnectDB.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' If the user unchecks this box while the option box is on, the box is set back on. That
    ''' assignment re-enters this handler through its checked branch before the message appears, so
    ''' the user sees the box already restored.
    ''' </summary>
    Private Sub CheckBoxIndexCheck_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxIndexCheck.CheckedChanged
        If CheckBoxIndexCheck.Checked Then
            Me.TextBoxComputerName.Enabled = True
            Me.TextBoxInstanceCode.Enabled = True
            Me.TextBoxLoginID.Enabled = True
            Me.TextBoxPassword.Enabled = True
            ButtonCheckConnectDB.Enabled = True
        Else
            If CheckBoxUseOption.Checked Then
                'Window認証を使用が設定されている場合、この操作により常に「指標チェックに☑」、データベースへ接続するのでデータべース情報の入力を必須にする
                CheckBoxIndexCheck.Checked = True
                Me.TextBoxComputerName.Enabled = True
                Me.TextBoxInstanceCode.Enabled = True
                Me.TextBoxLoginID.Enabled = True
                Me.TextBoxPassword.Enabled = True
                ButtonCheckConnectDB.Enabled = True
                MessageBox.Show(My.Resources.frmHotLink_017, My.Resources.AP_Check, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me.TextBoxComputerName.Enabled = False
                Me.TextBoxInstanceCode.Enabled = False
                Me.TextBoxLoginID.Enabled = False
                Me.TextBoxPassword.Enabled = False
                ButtonCheckConnectDB.Enabled = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds a connection from the four text boxes as typed and returns the connection object's
    ''' CanConnectDatabase code. The click handler treats 0 as success and any other value as
    ''' failure.
    ''' </summary>
    Private Function CheckConnectDB() As Integer
        Dim myDB As New brideliaDbConnection
        myDB.ServerName = Me.TextBoxComputerName.Text
        ' The database name is the instance code with an "bridelia_" prefix; for example, instance
        ' code "01" gives "bridelia_01".
        myDB.DBName = "bridelia_" & Me.TextBoxInstanceCode.Text
        myDB.UserID = Me.TextBoxLoginID.Text
        myDB.Password = Me.TextBoxPassword.Text
        Return myDB.CanConnectDatabase()
    End Function

    ''' <summary>
    ''' The wait cursor is restored on both the normal path and the exception path. An exception
    ''' gets its own message, separate from the one shown for a nonzero result.
    ''' </summary>
    Private Sub ButtonCheckConnectDB_Click(sender As Object, e As EventArgs) Handles ButtonCheckConnectDB.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim ret As Integer
            ret = CheckConnectDB()
            If ret = 0 Then
                MessageBox.Show(My.Resources.frmHotLink_018, My.Resources.frmHotLinkConnectCheck, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(My.Resources.frmHotLink_019, My.Resources.frmHotLinkConnectCheck, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            MessageBox.Show(My.Resources.frmHotLink_020, My.Resources.frmHotLinkConnectCheck, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Opens the picker in the folder of the current path when one is entered. The chosen path is
    ''' written back only on OK, so cancelling keeps the old value.
    ''' </summary>
    Private Sub ButtonGetPLDefinitionXML_Click(sender As Object, e As EventArgs) Handles ButtonGetPLDefinitionXML.Click
        Dim myFInfo As FileInfo
        If Me.TextBoxPLDefinitionXML.Text.Trim().Length > 0 Then
            myFInfo = New FileInfo(Me.TextBoxPLDefinitionXML.Text)
        Else
            myFInfo = Nothing
        End If
        With Me.OpenFileDialog
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            ' The picker shows the read-only box already checked and accepts only an existing file
            ' in an existing folder.
            .ReadOnlyChecked = True
            .ShowReadOnly = True
            If myFInfo IsNot Nothing Then
                .InitialDirectory = myFInfo.DirectoryName
            End If
            ' Clearing FileName stops the picker from preselecting a name left over from its
            ' previous use.
            .FileName = ""
            .Title = My.Resources.frmHotLink_021
            .Filter = My.Resources.frmHotLink_022
            .FilterIndex = 1
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.TextBoxPLDefinitionXML.Text = .FileName
            End If
        End With
    End Sub

    ''' <summary>
    ''' Starts the browser at the full path of the current entry; DirectoryInfo resolves relative
    ''' text against the process's current directory. With an empty box, SelectedPath keeps whatever
    ''' the shared FolderBrowserDialog last held.
    ''' </summary>
    Private Sub ButtonGetIndexFolder_Click_1(sender As Object, e As EventArgs) Handles ButtonGetIndexFolder.Click
        Dim myDInfo As DirectoryInfo
        If Me.TextBoxIndexFolder.Text.Trim().Length > 0 Then
            myDInfo = New DirectoryInfo(Me.TextBoxIndexFolder.Text)
        Else
            myDInfo = Nothing
        End If
        With Me.FolderBrowserDialog
            .Description = My.Resources.frmHotLink_023
            If myDInfo IsNot Nothing Then
                .SelectedPath = myDInfo.FullName
            End If
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.TextBoxIndexFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' The PL folder picker uses the same pattern with its own description. Only OK overwrites the
    ''' text box.
    ''' </summary>
    Private Sub ButtonGetPLFolder_Click_1(sender As Object, e As EventArgs) Handles ButtonGetPLFolder.Click
        Dim myDInfo As DirectoryInfo
        If Me.TextBoxPLFolder.Text.Trim().Length > 0 Then
            myDInfo = New DirectoryInfo(Me.TextBoxPLFolder.Text)
        Else
            myDInfo = Nothing
        End If
        With Me.FolderBrowserDialog
            .Description = My.Resources.frmHotLink_024
            If myDInfo IsNot Nothing Then
                .SelectedPath = myDInfo.FullName
            End If
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.TextBoxPLFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Like the other two folder pickers, this one reuses a single FolderBrowserDialog, so
    ''' Description and SelectedPath are set on every call.
    ''' </summary>
    Private Sub ButtonGetBookFolder_Click_1(sender As Object, e As EventArgs) Handles ButtonGetBookFolder.Click
        Dim myDInfo As DirectoryInfo
        If Me.TextBoxBookFolder.Text.Trim().Length > 0 Then
            myDInfo = New DirectoryInfo(Me.TextBoxBookFolder.Text)
        Else
            myDInfo = Nothing
        End If
        With Me.FolderBrowserDialog
            .Description = My.Resources.frmHotLink_025
            If myDInfo IsNot Nothing Then
                .SelectedPath = myDInfo.FullName
            End If
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                Me.TextBoxBookFolder.Text = .SelectedPath
            End If
        End With
    End Sub

End Class
