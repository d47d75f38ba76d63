' Handles the settings dialog's controls for choosing folders, files, a colour and font filters.
' Three ordered folder lists (illustration, SWF, PDF) grow through FolderBrowserDialog, are
' reordered by swapping neighbours and shrink by removal, while their up, down and remove buttons
' are enabled or disabled to follow each list's contents. Other handlers pick a callout colour,
' toggle the merge range boxes, fill text boxes from file dialogs and derive PL, TOC, Book and SVG
' folders from the definition XML's directory. The font buttons publish this form through the
' shared frmHotLinkInstance property before opening their dialogs, then rebuild their checked
' lists from HotLinkConfig. FolderBrowserDialog and OpenFileDialog are shared by several handlers,
' so each one sets every option it relies on before showing them.
Partial Public Class frmHotLinkSet
    Inherits System.Windows.Forms.Form

#Region "イラストフォルダ選択処理"

    ''' <summary>
    ''' Appends a folder chosen by the user to the illustration list and selects the new last entry,
    ''' so a following up or down click acts on it.
    ''' </summary>
    Private Sub ButtonAddIllustFolder_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddIllustFolder.Click
        Dim fi As System.IO.DirectoryInfo
        ' The browser opens at the currently selected folder if there is one; otherwise
        ' SelectedPath keeps whatever an earlier handler left in the shared dialog.
        If ListBoxIllustFolder.SelectedItems.Count > 0 Then
            fi = New System.IO.DirectoryInfo(CStr(ListBoxIllustFolder.SelectedItem))
        Else
            fi = Nothing
        End If

        With FolderBrowserDialog
            .Description = My.Resources.frmHotLink_026
            If fi IsNot Nothing Then .SelectedPath = fi.FullName

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                ' The path is added even if it is already in the list.
                ListBoxIllustFolder.Items.Add(.SelectedPath)
                ' Enabling the three buttons here undoes the disabling done by the remove handler
                ' when the list was emptied.
                If ListBoxIllustFolder.Items.Count > 0 Then
                    ButtonUpIllustFolder.Enabled = True
                    ButtonDownIllustFolder.Enabled = True
                    ButtonRemoveIllustFolder.Enabled = True
                    ListBoxIllustFolder.SelectedIndex = ListBoxIllustFolder.Items.Count - 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes the selected illustration folder, or warns and changes nothing when no entry is
    ''' selected.
    ''' </summary>
    Private Sub ButtonRemoveIllustFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveIllustFolder.Click

        If ListBoxIllustFolder.SelectedIndex = -1 Then
            MsgBox(My.Resources.frmHotLink_027, vbExclamation + vbOKOnly, "ｴﾗｰ")
            Exit Sub
        End If

        ListBoxIllustFolder.Items.RemoveAt(ListBoxIllustFolder.SelectedIndex)
        ' The buttons are disabled only once the list is empty; with entries left they stay
        ' enabled and rely on the -1 checks in each handler.
        If ListBoxIllustFolder.Items.Count = 0 Then
            ButtonUpIllustFolder.Enabled = False
            ButtonDownIllustFolder.Enabled = False
            ButtonRemoveIllustFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected illustration folder one place up by swapping it with the entry above,
    ''' then moves the selection with it so repeated clicks keep moving the same folder.
    ''' </summary>
    Private Sub ButtonUpIllustFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpIllustFolder.Click

        With ListBoxIllustFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_028, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            ' Nothing happens for a single entry or when the first entry is selected, so index 0
            ' is never decremented.
            If .Items.Count > 1 Then
                If .SelectedIndex > 0 Then
                    ' The neighbour is saved first because the next line overwrites its slot; for
                    ' items A,B,C with B selected (index 1) the list becomes B,A,C and the
                    ' selection goes to index 0.
                    Dim tmpStr As String = .Items.Item(.SelectedIndex - 1)
                    .Items.Item(.SelectedIndex - 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex - 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Mirror of the up handler: swaps the selected illustration folder with the one below and
    ''' follows it with the selection.
    ''' </summary>
    Private Sub ButtonDownIllustFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownIllustFolder.Click

        With ListBoxIllustFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_029, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            If .Items.Count > 1 Then
                ' The last entry cannot move down, which keeps SelectedIndex + 1 inside the list.
                If .SelectedIndex < .Items.Count - 1 Then
                    ' With A,B,C and A selected (index 0), B is saved, A is written to index 1, B
                    ' to index 0, giving B,A,C with index 1 selected.
                    Dim tmpStr As String = .Items.Item(.SelectedIndex + 1)
                    .Items.Item(.SelectedIndex + 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex + 1
                End If
            End If
        End With
    End Sub

#End Region

#Region "CallOut表示色設定"

    ''' <summary>
    ''' Lets the user pick a solid callout colour, shows it as the label's background and writes its
    ''' components into the text box.
    ''' </summary>
    Private Sub ButtonSetCallOutColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSetCallOutColor.Click
        With ColorDialog
            .SolidColorOnly = True
            .AllowFullOpen = True
            .ShowHelp = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                LabelSetCallOutColor.BackColor = .Color
                ' The text takes the form "R=255 G=0 B=0", one decimal value per channel from 0 to
                ' 255.
                TextBoxSetCallOutColor.Text = "R=" & .Color.R.ToString & " G=" & .Color.G.ToString & " B=" & .Color.B.ToString
                ' Debug.Print output appears only in builds where the DEBUG constant is defined.
                Debug.Print(.Color.ToString)
                Debug.Print(.Color.Name)
            End If
        End With
    End Sub

#End Region

#Region "CallOutマージ設定"

    ''' <summary>
    ''' Ties the merge range inputs to the check box: when checked they are editable with a white
    ''' background, when unchecked they are disabled and greyed, and their text is left unchanged
    ''' either way.
    ''' </summary>
    Private Sub CheckBoxMarge_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxMarge.CheckedChanged
        If CheckBoxMarge.Checked Then
            TextBoxMargeRangeX.BackColor = Color.White
            TextBoxMargeRangeY.BackColor = Color.White
            TextBoxMargeRangeX.Enabled = True
            TextBoxMargeRangeY.Enabled = True
        Else
            TextBoxMargeRangeX.BackColor = Color.LightGray
            TextBoxMargeRangeY.BackColor = Color.LightGray
            TextBoxMargeRangeX.Enabled = False
            TextBoxMargeRangeY.Enabled = False
        End If
    End Sub

#End Region


    Private Sub GroupBoxCheckItems_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxCheckItems.Enter

    End Sub


    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabPage2.Click

    End Sub

#Region "Font Type"
    ''' <summary>
    ''' Opens the font type dialog and then reloads the checked list from
    ''' HotLinkConfig.ExceptAllFontType.
    ''' </summary>
    Private Sub ButtonFontTypeEdit_Click(sender As Object, e As EventArgs) Handles ButtonFontTypeEdit.Click

        ' The shared property is set before ShowDialog so that anything reading it while the
        ' dialog is open gets this form.
        frmHotLinkInstance = Me

        ' Only a result of None skips the reload; any other result, Cancel included, rebuilds the
        ' list.
        If frmFontType.ShowDialog = DialogResult.None Then Exit Sub

        With HotLinkConfig
            Dim icnt As Integer
            ' The list is cleared first so the reload replaces the old entries instead of adding
            ' to them.
            CheckedListBoxFontType.Items.Clear()
            ' An empty first element is taken to mean there are no entries, and the list is left
            ' empty.
            If Not .ExceptAllFontType(0) = "" Then
                For icnt = 0 To .ExceptAllFontType.Length - 1
                    CheckedListBoxFontType.Items.Add(.ExceptAllFontType(icnt))
                Next
            End If
        End With

    End Sub


#End Region

#Region "Font Size"
    ''' <summary>
    ''' Opens the font size dialog and reloads the checked list from
    ''' HotLinkConfig.ExceptAllFontSize, padding each entry with leading spaces that depend on where
    ''' its colon falls.
    ''' </summary>
    Private Sub ButtonFontSizeEdit_Click(sender As Object, e As EventArgs) Handles ButtonFontSizeEdit.Click

        frmHotLinkInstance = Me

        If frmFontSize.ShowDialog = DialogResult.None Then Exit Sub

        With HotLinkConfig
            Dim icnt As Integer
            Dim idx As Integer
            CheckedListBoxFontSize.Items.Clear()
            If Not .ExceptAllFontSize(0) = "" Then
                For icnt = 0 To .ExceptAllFontSize.Length - 1
                    ' InStr is 1-based and returns 0 when there is no colon, so idx is the colon's
                    ' position counted from 1.
                    idx = InStr(.ExceptAllFontSize(icnt), ":")
                    ' The colon at position 4 (three characters before it, as in "9.5:") gets two
                    ' spaces, position 5 (as in "10.5:") gets one, and position 1 gets five; every
                    ' other position, including no colon, is added unchanged.
                    If idx = 4 Then
                        CheckedListBoxFontSize.Items.Add("  " & .ExceptAllFontSize(icnt))
                    ElseIf idx = 5 Then
                        CheckedListBoxFontSize.Items.Add(" " & .ExceptAllFontSize(icnt))
                    ElseIf idx = 1 Then
                        CheckedListBoxFontSize.Items.Add("     " & .ExceptAllFontSize(icnt))
                    Else
                        CheckedListBoxFontSize.Items.Add(.ExceptAllFontSize(icnt))
                    End If
                Next
            End If
        End With

    End Sub
#End Region

#Region "HotLink設定ダイアログインスタンス Shared"

    ''' <summary>
    ''' Shared, so one value serves every instance of the form; it holds whichever form last opened
    ''' the font type or font size dialog.
    ''' </summary>
    Public Shared Property frmHotLinkInstance() As frmHotLinkSet
        Get
            Return _frmHotLinkInstance
        End Get
        Set(value As frmHotLinkSet)
            _frmHotLinkInstance = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Exposes the HotLinkConfig field of this form for getting and replacing from outside.
    ''' </summary>
    Public Property HotLinkCfg() As HotLinkConfiguration
        Get
            Return Me.HotLinkConfig
        End Get
        Set(ByVal Value As HotLinkConfiguration)
            Me.HotLinkConfig = Value
        End Set
    End Property


    ''' <summary>
    ''' Lets the user choose an existing file for the no-image setting and writes its full path into
    ''' the text box.
    ''' </summary>
    Private Sub ButtonGetNoImageFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetNoImageFile.Click
        Dim tFile As System.IO.FileInfo
        ' A blank or whitespace-only text leaves the dialog's start folder unset; otherwise it
        ' starts in the folder of the current path.
        If TextBoxNoImageFileName.Text.Trim.Length > 0 Then
            tFile = New System.IO.FileInfo(TextBoxNoImageFileName.Text)
        Else
            tFile = Nothing
        End If
        With OpenFileDialog
            ' These options are set again on each call because the same OpenFileDialog is also
            ' configured by the batch definition handler.
            .CheckFileExists = True
            .CheckPathExists = True
            ' RestoreDirectory puts the process's current directory back after the dialog closes.
            .RestoreDirectory = True
            .ReadOnlyChecked = True
            .ShowReadOnly = True
            If tFile IsNot Nothing Then .InitialDirectory = tFile.DirectoryName
            ' Clearing FileName keeps an earlier choice from being offered as the default.
            .FileName = ""
            .Title = My.Resources.frmHotLink_031
            .Filter = My.Resources.frmHotLink_030
            .FilterIndex = 1
            ' On Cancel the text box keeps its previous value.
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBoxNoImageFileName.Text = .FileName
            End If
        End With
    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelLoginID.Click

    End Sub

    Private Sub CheckBoxNoIllust_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxNoIllust.CheckedChanged

    End Sub

    ''' <summary>
    ''' Fills the PL, TOC and, unless CheckBoxNoDatePLFolder is checked, Book folder boxes with
    ''' subfolders of the definition XML's directory, and appends its SVG subfolder to the
    ''' illustration list.
    ''' </summary>
    Private Sub ButtonSrcAdjust_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSrcAdjust.Click
        Try
            Dim tFI As System.IO.FileInfo
            If CheckBoxNoDatePLFolder.Checked Then
                ' For a definition at X\def.xml this gives X\PL, X\TOC, X\Book and X\SVG.
                tFI = New System.IO.FileInfo(TextBoxPLDefinitionXML.Text)
                TextBoxPLFolder.Text = tFI.DirectoryName & "\PL"
                TextBoxIndexFolder.Text = tFI.DirectoryName & "\TOC"
                ' The SVG path is added on each click, so a second click adds it again.
                ListBoxIllustFolder.Items.Add(tFI.DirectoryName & "\SVG")
            Else
                tFI = New System.IO.FileInfo(TextBoxPLDefinitionXML.Text)
                TextBoxPLFolder.Text = tFI.DirectoryName & "\PL"
                TextBoxIndexFolder.Text = tFI.DirectoryName & "\TOC"
                TextBoxBookFolder.Text = tFI.DirectoryName & "\Book"
                ListBoxIllustFolder.Items.Add(tFI.DirectoryName & "\SVG")
            End If
            ' The buttons are enabled because the list now holds at least one entry.
            ButtonUpIllustFolder.Enabled = True
            ButtonDownIllustFolder.Enabled = True
            ButtonRemoveIllustFolder.Enabled = True
        Catch ex As Exception
            MsgBox(ex.Message, vbExclamation + vbOKOnly, "ｴﾗｰ")
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the no-image picker, but for the batch definition file, with its own title and
    ''' filter.
    ''' </summary>
    Private Sub ButtonGetBatchDefFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetBatchDefFile.Click
        Dim tFile As System.IO.FileInfo

        If TextBoxBatchDefFile.Text.Trim.Length > 0 Then
            tFile = New System.IO.FileInfo(TextBoxBatchDefFile.Text)
        Else
            tFile = Nothing
        End If
        With OpenFileDialog
            .CheckFileExists = True
            .CheckPathExists = True
            .RestoreDirectory = True
            .ReadOnlyChecked = True
            .ShowReadOnly = True
            If tFile IsNot Nothing Then .InitialDirectory = tFile.DirectoryName
            .FileName = ""
            .Title = My.Resources.frmHotLink_033
            .Filter = My.Resources.frmHotLink_032
            .FilterIndex = 1
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBoxBatchDefFile.Text = .FileName
            End If
        End With

    End Sub

    ''' <summary>
    ''' Shows the SWF folder controls while copying is checked; unchecking hides them and clears the
    ''' list, so folders entered earlier are discarded.
    ''' </summary>
    Private Sub CheckBoxCopySWF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxCopySWF.CheckedChanged
        With Me
            If CheckBoxCopySWF.Checked Then
                LabelSWFFolderList.Visible = True
                ListBoxSWFFolder.Visible = True
                ButtonAddSWFFolder.Visible = True
                ButtonUpSWFFolder.Visible = True
                ButtonDownSWFFolder.Visible = True
                ButtonRemoveSWFFolder.Visible = True
            Else
                ListBoxSWFFolder.Items.Clear()
                LabelSWFFolderList.Visible = False
                ListBoxSWFFolder.Visible = False
                ButtonAddSWFFolder.Visible = False
                ButtonUpSWFFolder.Visible = False
                ButtonDownSWFFolder.Visible = False
                ButtonRemoveSWFFolder.Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same as the illustration add handler but for the SWF list: opens at the selected folder,
    ''' appends the choice, enables the buttons and selects the new last entry.
    ''' </summary>
    Private Sub ButtonAddSWFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddSWFFolder.Click
        Dim fi As System.IO.DirectoryInfo
        If ListBoxSWFFolder.SelectedItems.Count > 0 Then
            fi = New System.IO.DirectoryInfo(CStr(ListBoxSWFFolder.SelectedItem))
        Else
            fi = Nothing
        End If
        With FolderBrowserDialog
            .Description = My.Resources.frmHotLink_034
            If fi IsNot Nothing Then .SelectedPath = fi.FullName

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ListBoxSWFFolder.Items.Add(.SelectedPath)
                If ListBoxSWFFolder.Items.Count > 0 Then
                    ButtonUpSWFFolder.Enabled = True
                    ButtonDownSWFFolder.Enabled = True
                    ButtonRemoveSWFFolder.Enabled = True
                    ListBoxSWFFolder.SelectedIndex = ListBoxSWFFolder.Items.Count - 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps the selected SWF folder with the one above and follows it with the selection; index 0
    ''' and single-entry lists are left alone.
    ''' </summary>
    Private Sub ButtonUpSWFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpSWFFolder.Click
        With ListBoxSWFFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_036, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            If .Items.Count > 1 Then
                If .SelectedIndex > 0 Then
                    Dim tmpStr As String = .Items.Item(.SelectedIndex - 1)
                    .Items.Item(.SelectedIndex - 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex - 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Swaps the selected SWF folder with the one below and follows it; the last entry stays where
    ''' it is.
    ''' </summary>
    Private Sub ButtonDownSWFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownSWFFolder.Click

        With ListBoxSWFFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_036, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            If .Items.Count > 1 Then
                If .SelectedIndex < .Items.Count - 1 Then
                    Dim tmpStr As String = .Items.Item(.SelectedIndex + 1)
                    .Items.Item(.SelectedIndex + 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex + 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Removes the selected SWF folder and disables the up, down and remove buttons once the list
    ''' is empty.
    ''' </summary>
    Private Sub ButtonRemoveSWFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveSWFFolder.Click

        If ListBoxSWFFolder.SelectedIndex = -1 Then
            MsgBox(My.Resources.frmHotLink_035, vbExclamation + vbOKOnly, "ｴﾗｰ")
            Exit Sub
        End If

        ListBoxSWFFolder.Items.RemoveAt(ListBoxSWFFolder.SelectedIndex)
        If ListBoxSWFFolder.Items.Count = 0 Then
            ButtonUpSWFFolder.Enabled = False
            ButtonDownSWFFolder.Enabled = False
            ButtonRemoveSWFFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Picks the additional index folder, starting from the path already in the text box when it is
    ''' not blank, and replaces the text only on OK.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonGetIndexAddFolder.Click
        Dim fi As System.IO.DirectoryInfo
        If TextBoxIndexAddFolder.Text.Trim.Length > 0 Then
            fi = New System.IO.DirectoryInfo(TextBoxIndexAddFolder.Text)
        Else
            fi = Nothing
        End If
        With FolderBrowserDialog
            .Description = My.Resources.frmHotLink_037
            If fi IsNot Nothing Then .SelectedPath = fi.FullName

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TextBoxIndexAddFolder.Text = .SelectedPath
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends a chosen folder to the PDF list, starting from the selected entry, then enables the
    ''' buttons and selects the new entry.
    ''' </summary>
    Private Sub ButtonAddPDFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddPDFFolder.Click
        Dim fi As System.IO.DirectoryInfo
        If ListBoxPDFFolder.SelectedItems.Count > 0 Then
            fi = New System.IO.DirectoryInfo(CStr(ListBoxPDFFolder.SelectedItem))
        Else
            fi = Nothing
        End If
        With FolderBrowserDialog
            .Description = My.Resources.frmHotLink_038
            If fi IsNot Nothing Then .SelectedPath = fi.FullName

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ListBoxPDFFolder.Items.Add(.SelectedPath)
                If ListBoxPDFFolder.Items.Count > 0 Then
                    ButtonUpPDFFolder.Enabled = True
                    ButtonDownPDFFolder.Enabled = True
                    ButtonRemovePDFFolder.Enabled = True
                    ListBoxPDFFolder.SelectedIndex = ListBoxPDFFolder.Items.Count - 1
                End If
            End If
        End With
    End Sub


    ''' <summary>
    ''' Removes the selected PDF folder, warning when none is selected, and disables the buttons
    ''' when the list becomes empty.
    ''' </summary>
    Private Sub ButtonRemovePDFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemovePDFFolder.Click

        If ListBoxPDFFolder.SelectedIndex = -1 Then
            MsgBox(My.Resources.frmHotLink_039, vbExclamation + vbOKOnly, "ｴﾗｰ")
            Exit Sub
        End If

        ListBoxPDFFolder.Items.RemoveAt(ListBoxPDFFolder.SelectedIndex)
        If ListBoxPDFFolder.Items.Count = 0 Then
            ButtonUpPDFFolder.Enabled = False
            ButtonDownPDFFolder.Enabled = False
            ButtonRemovePDFFolder.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected PDF folder up one place by swapping it with its upper neighbour and
    ''' moving the selection along.
    ''' </summary>
    Private Sub ButtonUpPDFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonUpPDFFolder.Click
        With ListBoxPDFFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_040, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            If .Items.Count > 1 Then
                If .SelectedIndex > 0 Then
                    Dim tmpStr As String = .Items.Item(.SelectedIndex - 1)
                    .Items.Item(.SelectedIndex - 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex - 1
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Moves the selected PDF folder down one place; the bound check keeps the last entry from
    ''' being swapped past the end.
    ''' </summary>
    Private Sub ButtonDownPDFFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDownPDFFolder.Click

        With ListBoxPDFFolder
            If .SelectedIndex = -1 Then
                MsgBox(My.Resources.frmHotLink_040, vbExclamation + vbOKOnly, "ｴﾗｰ")
                Exit Sub
            End If

            If .Items.Count > 1 Then
                If .SelectedIndex < .Items.Count - 1 Then
                    Dim tmpStr As String = .Items.Item(.SelectedIndex + 1)
                    .Items.Item(.SelectedIndex + 1) = .Items.Item(.SelectedIndex)
                    .Items.Item(.SelectedIndex) = tmpStr
                    .SelectedIndex = .SelectedIndex + 1
                End If
            End If
        End With
    End Sub
End Class
