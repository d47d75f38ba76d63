' Prepares the hot-link settings dialog when it loads. First it obtains HotLinkConfig: from the
' existing INI file named by BrideliaINIFile, or, if that file is missing, by creating an empty
' INI file and keeping a fresh configuration object. Next it sets every caption from the localized
' resources. Last, inside a With block, it copies each configuration value into its control and
' sets the enabled and visible states that depend on those values. The captions and values are
' reached only if the Try block succeeds, because any exception there shows a message and leaves
' the handler.
Imports System.Drawing.Color
Imports System.IO
Imports System.ComponentModel

Partial Public Class frmHotLinkSet
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads, before the user sees it. The order matters: culture first,
    ''' then configuration, then captions, then values. The captions must come before the values
    ''' because some caption steps overwrite Text properties that the value steps set again, such as
    ''' TabPage3 and TextBoxBatchDefFile.
    ''' </summary>
    Private Sub frmHotLinkSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer
        Dim n As Integer

        Dim CultureInfoName As String

        Dim m As Integer
        Dim q As Integer
        ' Declared As Object, so the Close call on it is late-bound; that is why the lower-case
        ' "close" still resolves at run time.
        Dim objWriter As Object

        Dim arrData() As String     'コンボボックスデータ格納用配列

        '言語リソースのカルチャ名
        CultureInfoName = My.Application.Culture.Name

        'カルチャを設定
        My.Application.ChangeUICulture(CultureInfoName)

        Try
            ' This is the only branch that calls LoadINIFile. In the Else branch the form shows
            ' whatever values a newly constructed HotLinkConfiguration holds.
            If File.Exists(BrideliaINIFile) Then   ' INIファイルがある場合
                HotLinkConfig = New HotLinkConfiguration()
                HotLinkConfig.INIFileName() = BrideliaINIFile

                ' LoadINIFile fills the configuration properties that the With block below reads
                ' into the controls.
                n = HotLinkConfig.LoadINIFile()

            Else
                'INIファイルを作る。
                objWriter = New StreamWriter(Application.CommonAppDataPath & "\bridelia.ini", False, System.Text.Encoding.Default)        'SJIS
                ' The file is opened with append set to False and closed at once, which leaves it
                ' empty on disk. It is written in the system default encoding, as the SJIS note
                ' says.
                objWriter.close()

                HotLinkConfig = New HotLinkConfiguration()
                HotLinkConfig.INIFileName() = BrideliaINIFile

            End If

        Catch ex As Exception
            ' The error text is a resource prefix followed by the exception message. After Exit
            ' Sub the form stays open with designer captions and no values, because everything
            ' below is skipped.
            MsgBox(My.Resources.Resources.frmHotLink_000 & ex.Message, MsgBoxStyle.Critical, My.Resources.Resources.AP_Error)
            Exit Sub
        End Try

        'リサイズ不可に
        MaximizeBox = False
        MinimizeBox = False
        ' Fixed3D stops the user from dragging the border to resize. Together with the disabled
        ' maximize and minimize buttons, this keeps the layout at its designed size while the
        ' title-bar icon stays visible.
        FormBorderStyle = FormBorderStyle.Fixed3D       'タイトルバー左上のアイコン表示

        'フォームの初期化値の設定
        Text = My.Resources.Resources.frmHotLinkTitle
        GroupBoxLength.Text = My.Resources.Resources.frmHotLinkGroupBoxLength
        LabelMinLength.Text = My.Resources.Resources.frmHotLinkLabelMinLength
        LabelMaxLength.Text = My.Resources.Resources.frmHotLinkLabelMaxLength
        GroupBoxMarge.Text = My.Resources.Resources.frmHotLinkGroupBoxMarge
        CheckBoxMarge.Text = My.Resources.Resources.frmHotLinkCheckBoxMarge
        LabelMargeRangeX.Text = My.Resources.Resources.frmHotLinkLabelMargeRangeX
        LabelMargeRangeY.Text = My.Resources.Resources.frmHotLinkLabelMargeRangeY
        LabelDelimiterCharacters.Text = My.Resources.Resources.frmHotLinkLabelDelimiterCharacters
        LabelOKCharacters.Text = My.Resources.Resources.frmHotLinkLabelOKCharacters
        LabelOKCComment.Text = My.Resources.Resources.frmHotLinkLabelOKCComment
        LabelNGCharacters.Text = My.Resources.Resources.frmHotLinkLabelNGCharacters
        LabelNGCComment.Text = My.Resources.Resources.frmHotLinkLabelNGCComment
        LabelDefaultCRMode.Text = My.Resources.Resources.frmHotLinkLabelDefaultCRMode
        LabelPLDefinitionXML.Text = My.Resources.Resources.ap_PLDefinitionXML
        LabelPLFolder.Text = My.Resources.Resources.frmHotLinkLabelPLFolder
        LabelIndexFolder.Text = My.Resources.Resources.frmHotLinkLabelIndexFolder
        LabelBookFolder.Text = My.Resources.Resources.frmHotLinkLabelBookFolder
        LabelSetCallOutColor.Text = My.Resources.Resources.frmHotLinkLabelSetCallOutColor
        LabelIllustFolderList.Text = My.Resources.Resources.frmHotLinkLabelIllustFolderList
        LabelComputerName.Text = My.Resources.Resources.frmHotLinkLabelComputerName
        LabelInstanceCode.Text = My.Resources.Resources.frmHotLinkLabelInstanceCode

        ' This group box gets an empty caption instead of a resource string.
        GroupBoxCheckItems.Text = ""
        CheckBoxNoParts.Text = My.Resources.Resources.frmHotLinkCheckBoxNoParts
        CheckBoxNoUpdatePage.Text = My.Resources.Resources.frmHotLinkCheckBoxNoUpdatePage
        CheckBoxInsertMODFile.Text = My.Resources.Resources.frmHotLinkCheckBoxInsertMODFile
        CheckBoxCreateHotLinkErrLog.Text = My.Resources.Resources.frmHotLinkCheckBoxCreateHotLinkErrLog
        CheckBoxAddIDPage.Text = My.Resources.Resources.frmHotLinkCheckBoxAddIDPage

        ButtonSetCallOutColor.Text = My.Resources.Resources.frmHotLinkButtonSetCallOutColor
        ButtonUpIllustFolder.Text = My.Resources.Resources.frmHotLinkButtonUpIllustFolder
        ButtonDownIllustFolder.Text = My.Resources.Resources.frmHotLinkButtonDownIllustFolder
        ButtonAddIllustFolder.Text = My.Resources.Resources.frmHotLinkButtonAddIllustFolder
        ButtonRemoveIllustFolder.Text = My.Resources.Resources.frmHotLinkButtonRemoveIllustFolder
        ' The four browse buttons share the single AP_Ref caption.
        ButtonGetPLDefinitionXML.Text = My.Resources.Resources.AP_Ref
        ButtonGetPLFolder.Text = My.Resources.Resources.AP_Ref
        ButtonGetBookFolder.Text = My.Resources.Resources.AP_Ref
        ButtonGetIndexFolder.Text = My.Resources.Resources.AP_Ref
        ButtonHotLinkSet.Text = My.Resources.Resources.AP_OK_Button
        ButtonCancel.Text = My.Resources.Resources.AP_Cancel_Button
        ButtonCheckConnectDB.Text = My.Resources.Resources.frmHotLinkButtonCheckConnectDB

        CheckBoxUseOption.Text = My.Resources.Resources.frmHotLinkCheckBoxUseOption
        CheckBoxIndexCheck.Text = My.Resources.Resources.frmHotLinkCheckBoxIndexCheck
        CheckBoxConvNarrowCase.Text = My.Resources.Resources.frmHotLinkCheckBoxConvNarrowCase

        TabPage1.Text = My.Resources.Resources.frmHotLinkTabPage1
        TabPage2.Text = My.Resources.Resources.frmHotLinkTabPage2
        TabPage3.Text = My.Resources.Resources.frmHotLinkTabPage3

        GroupBoxLinkItem.Text = My.Resources.Resources.frmHotLinkGroupBoxLinkItem
        RadioButtonLinkItem1.Text = My.Resources.Resources.frmHotLinkRadioButtonLinkItem1
        RadioButtonLinkItem2.Text = My.Resources.Resources.frmHotLinkRadioButtonLinkItem2
        CheckBoxDblClickToSC.Text = My.Resources.Resources.frmHotLinkDblClickToSC
        CheckBoxTspanDivide.Text = My.Resources.Resources.frmHotLinkTspanDivide
        CheckBoxAddFontfamily.Text = My.Resources.Resources.frmHotLinkAddFontfamily
        CheckBoxUseLocalDTD.Text = My.Resources.Resources.frmHotLinkUseLocalDTD
        ' The font-type and font-size edit buttons share one caption resource.
        ButtonFontTypeEdit.Text = My.Resources.Resources.frmHotLinkButtonExceptFontEdit
        ButtonFontSizeEdit.Text = My.Resources.Resources.frmHotLinkButtonExceptFontEdit
        LabelExceptFontType.Text = My.Resources.Resources.frmHotLinkLabelExceptFontType
        LabelExceptFontSize.Text = My.Resources.Resources.frmHotLinkLabelExceptFontSize

        LabelIndexAddFolder.Text = My.Resources.Resources.frmHotLinkLabelIndexAddFolder
        ButtonGetIndexAddFolder.Text = My.Resources.Resources.AP_Ref

        ButtonGetNoImageFile.Text = My.Resources.Resources.AP_Ref
        LabelNoImageFile.Text = My.Resources.Resources.frmHotLinkLabelNoImageFileName
        CheckBoxLostIllust.Text = My.Resources.Resources.frmHotLinkLabelCheckLostIllust
        CheckBoxNoIllust.Text = My.Resources.Resources.frmHotLinkLabelCheckNoIllust
        CheckBoxNoDatePLFolder.Text = My.Resources.Resources.frmHotLinkLabelCheckNoDatePLFolder
        CheckBoxNoDateINDEXFolder.Text = My.Resources.Resources.frmHotLinkLabelCheckNoDateINDEXFolder

        SetLinkIllustNo.Text = My.Resources.Resources.frmHotLinkSetLinkIllustNo
        ButtonSrcAdjust.Text = My.Resources.Resources.frmHotLinkSetLinkSrcAdjust
        CheckBoxEncodeUTF8.Text = My.Resources.Resources.frmHotLinkEncodeUTF8

        LabelBatchDefFile.Text = My.Resources.Resources.frmHotLinkLabelBatchDefFile
        ButtonGetBatchDefFile.Text = My.Resources.Resources.frmHotLinkButtonBatchDefFile
        ' Cleared here, then overwritten with the configured BatFile value further down.
        TextBoxBatchDefFile.Text = ""

        'SVGファイル設定, swf配布設定

        GroupBoxOptionItem.Text = My.Resources.Resources.frmHotLinkGroupBoxOptionItem

        RadioButtonOptionItem1.Text = My.Resources.Resources.frmHotLinkRadioButtonOptionItem1
        RadioButtonOptionItem2.Text = My.Resources.Resources.frmHotLinkRadioButtonOptionItem2

        CheckBoxCopySWF.Text = My.Resources.Resources.frmHotLinkCopySWF

        LabelSWFFolderList.Text = My.Resources.Resources.frmHotLinkLabelSWFFolderList
        ButtonAddSWFFolder.Text = My.Resources.Resources.frmHotLinkButtonAddSWFFolder
        ButtonUpSWFFolder.Text = My.Resources.Resources.frmHotLinkButtonUpSWFFolder
        ButtonDownSWFFolder.Text = My.Resources.Resources.frmHotLinkButtonDownSWFFolder
        ButtonRemoveSWFFolder.Text = My.Resources.Resources.frmHotLinkButtonRemoveSWFFolder

        LabelPDFFolderList.Text = My.Resources.Resources.frmHotLinkLabelPDFFolderList
        ' The PDF list buttons reuse the SWF-folder button captions, so both lists show the same
        ' button labels.
        ButtonAddPDFFolder.Text = My.Resources.Resources.frmHotLinkButtonAddSWFFolder
        ButtonUpPDFFolder.Text = My.Resources.Resources.frmHotLinkButtonUpSWFFolder
        ButtonDownPDFFolder.Text = My.Resources.Resources.frmHotLinkButtonDownSWFFolder
        ButtonRemovePDFFolder.Text = My.Resources.Resources.frmHotLinkButtonRemoveSWFFolder

        CheckBoxZip.Text = My.Resources.Resources.frmHotLinkZip

        CheckBoxIDCategory.Text = My.Resources.Resources.frmHotLinkCheckBoxIDCATEGORY

        'プロパティ設定値
        With HotLinkConfig
            ' MinLength and MaxLength go straight into Text through implicit conversion. The two
            ' merge ranges are converted explicitly with CStr.
            TextBoxMINLength.Text = .MinLength
            TextBoxMaxLength.Text = .MaxLength
            TextBoxMargeRangeX.Text = CStr(.MargeRangeX)
            TextBoxMargeRangeY.Text = CStr(.MargeRangeY)
            ' The two range boxes can be edited only when merging is on. When it is off they are
            ' disabled and greyed, but they still show the configured numbers.
            If .Marge Then
                CheckBoxMarge.Checked = True
                TextBoxMargeRangeX.BackColor = Color.White
                TextBoxMargeRangeY.BackColor = Color.White
                TextBoxMargeRangeX.Enabled = True
                TextBoxMargeRangeY.Enabled = True
            Else
                CheckBoxMarge.Checked = False
                TextBoxMargeRangeX.BackColor = Color.LightGray
                TextBoxMargeRangeY.BackColor = Color.LightGray
                TextBoxMargeRangeX.Enabled = False
                TextBoxMargeRangeY.Enabled = False
            End If
            TextBoxDelimiterCharacters.Text = .DelimiterCharacters
            TextBoxNGCharacters.Text = .NGCharacters
            TextBoxOKCharacters.Text = .OKCharacters
            TextBoxPLDefinitionXML.Text = .PLDefinitionXML

            ' An empty first element means there are no font types to list. The check reads index
            ' 0, so it needs the array to hold at least one element.
            If .ExceptAllFontType(0) <> "" Then
                For i = 0 To .ExceptAllFontType.Length - 1
                    CheckedListBoxFontType.Items.Add(.ExceptAllFontType(i))
                    For m = 0 To .ExceptFontType.Length - 1
                        If .ExceptAllFontType(i) = .ExceptFontType(m) Then
                            ' The list box starts empty and items are added in array order, so
                            ' item index i matches ExceptAllFontType(i). Example: all =
                            ' {"A","B","C"} and excluded = {"C"} gives three items with only index
                            ' 2 checked.
                            CheckedListBoxFontType.SetItemChecked(i, True)
                            Exit For
                        End If
                    Next
                Next
            End If

            If .ExceptAllFontSize(0) <> "" Then
                For i = 0 To .ExceptAllFontSize.Length - 1
                    ' InStr is 1-based and returns 0 when there is no colon. The padding moves the
                    ' colon to the sixth character of the displayed text, so the entries line up.
                    ' A colon at position 4 gets two spaces (4+2=6), position 5 gets one (5+1=6),
                    ' and position 1 gets five (1+5=6). Any other position, including 0, is added
                    ' unpadded.
                    q = InStr(.ExceptAllFontSize(i), ":")
                    If q = 4 Then
                        CheckedListBoxFontSize.Items.Add("  " & .ExceptAllFontSize(i))
                    ElseIf q = 5 Then
                        CheckedListBoxFontSize.Items.Add(" " & .ExceptAllFontSize(i))
                    ElseIf q = 1 Then
                        CheckedListBoxFontSize.Items.Add("     " & .ExceptAllFontSize(i))
                    Else
                        CheckedListBoxFontSize.Items.Add(.ExceptAllFontSize(i))
                    End If
                    For m = 0 To .ExceptFontSize.Length - 1
                        ' The match uses the unpadded array value, not the padded display text.
                        ' Item index i still equals the array index, so SetItemChecked(i) targets
                        ' the right entry.
                        If .ExceptAllFontSize(i) = .ExceptFontSize(m) Then
                            CheckedListBoxFontSize.SetItemChecked(i, True)
                            Exit For
                        End If
                    Next
                Next
            End If

            ' DropDownList lets the user choose only the two bound entries and stops free typing.
            ' Binding through DataSource fixes the index order as "C" at 0 and "R" at 1.
            ComboBoxDefaultCRMode.DropDownStyle = ComboBoxStyle.DropDownList
            arrData = New String() {"C", "R"}
            ComboBoxDefaultCRMode.DataSource = arrData
            ' Any value other than "C" or "R", including an empty one, falls back to "C" at index
            ' 0.
            Select Case .DefaultCRMode
                Case "C"
                    ComboBoxDefaultCRMode.SelectedIndex = 0
                Case "R"
                    ComboBoxDefaultCRMode.SelectedIndex = 1
                Case Else
                    ComboBoxDefaultCRMode.SelectedIndex = 0
            End Select

            ' The label serves as a colour swatch: its caption is cleared so only the background
            ' colour shows.
            LabelSetCallOutColor.Text = ""
            LabelSetCallOutColor.BackColor = .CallOutColor
            ' Example: a call-out colour with components 255, 128, 0 displays as "R=255 G=128
            ' B=0". The box is read-only, so the colour can be changed only through the set-colour
            ' button.
            TextBoxSetCallOutColor.Text = "R=" & .CallOutColor.R.ToString() & " G=" & .CallOutColor.G.ToString() & " B=" & .CallOutColor.B.ToString()
            TextBoxSetCallOutColor.ReadOnly = True

            ListBoxIllustFolder.SelectionMode = SelectionMode.One
            If .IllustFolderList IsNot Nothing Then
                ' A single element equal to Nothing counts as an empty list. VB string equality
                ' treats Nothing and "" as equal, so a lone empty string also counts. In that case
                ' the move and remove buttons are disabled. If the array itself is Nothing, the
                ' buttons keep their designer state.
                If .IllustFolderList.Length = 1 And .IllustFolderList(0) = Nothing Then
                    ButtonUpIllustFolder.Enabled = False
                    ButtonDownIllustFolder.Enabled = False
                    ButtonRemoveIllustFolder.Enabled = False
                Else
                    For i = 0 To .IllustFolderList.Length - 1
                        ListBoxIllustFolder.Items.Add(.IllustFolderList(i))
                    Next
                    ButtonUpIllustFolder.Enabled = True
                    ButtonDownIllustFolder.Enabled = True
                    ButtonRemoveIllustFolder.Enabled = True
                    ' Selecting the first entry gives Up, Down and Remove a target as soon as they
                    ' are enabled.
                    ListBoxIllustFolder.SelectedIndex = 0
                End If
            End If

            ' This assigns the same value already set from PLDefinitionXML above.
            TextBoxPLDefinitionXML.Text = .PLDefinitionXML
            TextBoxIndexFolder.Text = .IndexFolder
            TextBoxPLFolder.Text = .PLFolder
            TextBoxBookFolder.Text = .BookFolder
            TextBoxComputerName.Text = .ComputerName
            TextBoxInstanceCode.Text = .InstanceCode
            TextBoxLoginID.Text = .SQLServerLoginID
            TextBoxPassword.Text = .SQLServerPassword
            TextBoxBatchDefFile.Text = .BatFile

            If .NoParts Then
                CheckBoxNoParts.Checked = True
            Else
                CheckBoxNoParts.Checked = False
            End If
            If .NoUpdatePage Then
                CheckBoxNoUpdatePage.Checked = True
            Else
                CheckBoxNoUpdatePage.Checked = False
            End If
            If .InsertMODFile Then
                CheckBoxInsertMODFile.Checked = True
            Else
                CheckBoxInsertMODFile.Checked = False
            End If
            If .CreateHotLinkErrLog Then
                CheckBoxCreateHotLinkErrLog.Checked = True
            Else
                CheckBoxCreateHotLinkErrLog.Checked = False
            End If
            If .ConvNarrowCase Then
                CheckBoxConvNarrowCase.Checked = True
            Else
                CheckBoxConvNarrowCase.Checked = False
            End If
            If .AddIDPage Then
                CheckBoxAddIDPage.Checked = True
            Else
                CheckBoxAddIDPage.Checked = False
            End If

            ' In multi-publisher mode, every database and index-check control is disabled and
            ' hidden, and tab 3 gets a different caption. Otherwise the option and index-check
            ' boxes are always checked, whatever the configuration holds, and the connection
            ' fields are enabled.
            If HotLinkConfig.MultiPublisher Then
                TabPage3.Text = My.Resources.Resources.frmHotLinkTabPage3NoService
                CheckBoxUseOption.Enabled = False
                CheckBoxIndexCheck.Enabled = False
                TextBoxComputerName.Enabled = False
                TextBoxInstanceCode.Enabled = False
                TextBoxLoginID.Enabled = False
                TextBoxPassword.Enabled = False
                ButtonCheckConnectDB.Enabled = False
                CheckBoxUseOption.Visible = False
                CheckBoxIndexCheck.Visible = False
                TextBoxComputerName.Visible = False
                TextBoxInstanceCode.Visible = False
                TextBoxLoginID.Visible = False
                TextBoxPassword.Visible = False
                ButtonCheckConnectDB.Visible = False
                LabelComputerName.Visible = False
                LabelInstanceCode.Visible = False
                LabelLoginID.Visible = False
                LabelPassword.Visible = False
            Else
                CheckBoxUseOption.Checked = True
                CheckBoxIndexCheck.Checked = True
                TextBoxComputerName.Enabled = True
                TextBoxInstanceCode.Enabled = True
                TextBoxLoginID.Enabled = True
                TextBoxPassword.Enabled = True
                ButtonCheckConnectDB.Enabled = True
            End If

            ' "PNum" selects the first link-item radio button and "LINK" selects the second. Any
            ' other value falls back to the first, so one of the two is always checked.
            Select Case .LinkItem
                Case "PNum"
                    RadioButtonLinkItem1.Checked = True
                Case "LINK"
                    RadioButtonLinkItem2.Checked = True
                Case Else
                    RadioButtonLinkItem1.Checked = True
            End Select

            If .DblClickToSC Then
                CheckBoxDblClickToSC.Checked = True
            Else
                CheckBoxDblClickToSC.Checked = False
            End If
            If .TspanDivide Then
                CheckBoxTspanDivide.Checked = True
            Else
                CheckBoxTspanDivide.Checked = False
            End If
            If .AddFontfamily Then
                CheckBoxAddFontfamily.Checked = True
            Else
                CheckBoxAddFontfamily.Checked = False
            End If
            If .UseLocalDTD Then
                CheckBoxUseLocalDTD.Checked = True
            Else
                CheckBoxUseLocalDTD.Checked = False
            End If
            If .NoIllust Then
                CheckBoxNoIllust.Checked = True
            Else
                CheckBoxNoIllust.Checked = False
            End If
            If .LostIllust Then
                CheckBoxLostIllust.Checked = True
            Else
                CheckBoxLostIllust.Checked = False
            End If
            ' The placeholder image file name is filled in whether or not the missing-illustration
            ' boxes are checked.
            TextBoxNoImageFileName.Text = .NoImageFileName
            If .NoDatePLFolder Then
                CheckBoxNoDatePLFolder.Checked = True
            Else
                CheckBoxNoDatePLFolder.Checked = False
            End If
            If .NoDateINDEXFolder Then
                CheckBoxNoDateINDEXFolder.Checked = True
            Else
                CheckBoxNoDateINDEXFolder.Checked = False
            End If
            If .SetLinkIllustNo Then
                SetLinkIllustNo.Checked = True
            Else
                SetLinkIllustNo.Checked = False
            End If
            If .SetEncodeUTF8 Then
                CheckBoxEncodeUTF8.Checked = True
            Else
                CheckBoxEncodeUTF8.Checked = False
            End If

            ' Uses the same mapping as LinkItem: "PNum" selects the first option radio, "LINK" the
            ' second, and anything else the first.
            Select Case .OPTIONItem
                Case "PNum"
                    RadioButtonOptionItem1.Checked = True
                Case "LINK"
                    RadioButtonOptionItem2.Checked = True
                Case Else
                    RadioButtonOptionItem1.Checked = True
            End Select

            ' This only controls whether the SWF folder list and its buttons are visible. Whether
            ' they are enabled is decided separately below from the list contents, so hidden
            ' buttons can still be enabled.
            If .SetCopySWF Then
                CheckBoxCopySWF.Checked = True
                LabelSWFFolderList.Visible = True
                ListBoxSWFFolder.Visible = True
                ButtonAddSWFFolder.Visible = True
                ButtonUpSWFFolder.Visible = True
                ButtonDownSWFFolder.Visible = True
                ButtonRemoveSWFFolder.Visible = True
            Else
                CheckBoxCopySWF.Checked = False
                LabelSWFFolderList.Visible = False
                ListBoxSWFFolder.Visible = False
                ButtonAddSWFFolder.Visible = False
                ButtonUpSWFFolder.Visible = False
                ButtonDownSWFFolder.Visible = False
                ButtonRemoveSWFFolder.Visible = False
            End If

            ' Follows the same pattern as the illustration list: a lone Nothing or empty entry
            ' disables the move and remove buttons. Otherwise every folder is listed and the first
            ' one is selected.
            ListBoxSWFFolder.SelectionMode = SelectionMode.One
            If .SWFFolderList IsNot Nothing Then
                If .SWFFolderList.Length = 1 And .SWFFolderList(0) = Nothing Then
                    ButtonUpSWFFolder.Enabled = False
                    ButtonDownSWFFolder.Enabled = False
                    ButtonRemoveSWFFolder.Enabled = False
                Else
                    For i = 0 To .SWFFolderList.Length - 1
                        ListBoxSWFFolder.Items.Add(.SWFFolderList(i))
                    Next
                    ButtonUpSWFFolder.Enabled = True
                    ButtonDownSWFFolder.Enabled = True
                    ButtonRemoveSWFFolder.Enabled = True
                    ListBoxSWFFolder.SelectedIndex = 0
                End If
            End If

            ' The PDF list uses the same empty-list rule and first-item selection as the SWF and
            ' illustration lists. It has no visibility switch, so it is always shown.
            ListBoxPDFFolder.SelectionMode = SelectionMode.One
            If .PDFFolderList IsNot Nothing Then
                If .PDFFolderList.Length = 1 And .PDFFolderList(0) = Nothing Then
                    ButtonUpPDFFolder.Enabled = False
                    ButtonDownPDFFolder.Enabled = False
                    ButtonRemovePDFFolder.Enabled = False
                Else
                    For i = 0 To .PDFFolderList.Length - 1
                        ListBoxPDFFolder.Items.Add(.PDFFolderList(i))
                    Next
                    ButtonUpPDFFolder.Enabled = True
                    ButtonDownPDFFolder.Enabled = True
                    ButtonRemovePDFFolder.Enabled = True
                    ListBoxPDFFolder.SelectedIndex = 0
                End If
            End If

            If .SetZip Then
                CheckBoxZip.Checked = True
            Else
                CheckBoxZip.Checked = False
            End If
            If .SetIDCATEGORY Then
                CheckBoxIDCategory.Checked = True
            Else
                CheckBoxIDCategory.Checked = False
            End If
            ' The ID category text is loaded whatever the state of the ID category checkbox.
            TextBoxIDCategory.Text = .IDCATEGORYtext
            TextBoxIndexAddFolder.Text = .IndexAddFolder
        End With

    End Sub

End Class
