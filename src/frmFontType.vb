''' <summary>
''' Edits the list of excepted font names kept in the configuration taken from
''' frmHotLinkSet.frmHotLinkInstance.HotLinkCfg. Load fills the list box from the array. Add appends
''' a trimmed name to both the array and the list box. Remove deletes the selected entry after
''' confirmation and rebuilds the array from the list box. A first element of "" stands for an empty
''' list throughout.
''' </summary>
Public Class frmFontType

    ''' <summary>
    ''' Set on Load. Add and Remove both change the font array through this field.
    ''' </summary>
    Dim HotLinkConfig As HotLinkConfiguration

    Private Sub frmFontType_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.frmFontType_Title      '例外フォント
        Me.ButtonAddFontType.Text = My.Resources.frmFontButtonAdd
        Me.ButtonRemoveFontType.Text = My.Resources.frmFontButtonRemove
        Me.ButtonCloseFontType.Text = My.Resources.frmFontButtonClose

        ListBoxFontType.Items.Clear()
        TextBoxFontType.Clear()

        HotLinkConfig = frmHotLinkSet.frmHotLinkInstance.HotLinkCfg

        With HotLinkConfig
            ' An empty first element means no fonts are stored, so the list box stays empty.
            If .ExceptAllFontType(0) <> "" Then

                Dim intI As Integer
                For intI = 0 To .ExceptAllFontType.Length - 1
                    ListBoxFontType.Items.Add(.ExceptAllFontType(intI))
                Next intI
            End If
        End With
    End Sub

    Private Sub ButtonAddFontType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddFontType.Click
        If TextBoxFontType.Text <> "" Then
            ' Whitespace-only input is ignored, and every stored name is trimmed.
            If Trim(TextBoxFontType.Text) = "" Then Exit Sub
            Dim intI, chkCnt As Integer
            ' Input containing a semicolon is silently ignored.
            intI = InStr(TextBoxFontType.Text, ";")                            'テスト
            If intI = 0 Then                                        'テスト
                With HotLinkConfig
                    'あるときは追加しない
                    If .ExceptAllFontType(0) = "" Then
                        .ExceptAllFontType(0) = Trim(TextBoxFontType.Text)
                        '発見したフォントをListBoxにも追加する
                        ListBoxFontType.Items.Add(Trim(TextBoxFontType.Text))
                    Else
                        ' chkCnt counts the entries that differ from the input. It equals the
                        ' array length only when no duplicate was found; for example, three
                        ' entries with no match give 3, and the name is appended.
                        chkCnt = 0
                        Dim AllFont As String
                        For Each AllFont In .ExceptAllFontType
                            If AllFont = Trim(TextBoxFontType.Text) Then
                                MsgBox(My.Resources.frmFontType_001, MsgBoxStyle.Exclamation)
                                Exit For
                            Else
                                chkCnt = chkCnt + 1
                            End If
                        Next
                        If chkCnt = .ExceptAllFontType.Length Then
                            ' ReDim Preserve to the old length adds one slot: length 2 becomes
                            ' indices 0 to 2. The new name fills the last slot.
                            ReDim Preserve .ExceptAllFontType(.ExceptAllFontType.Length)
                            .ExceptAllFontType(.ExceptAllFontType.Length - 1) = Trim(TextBoxFontType.Text)

                            '発見したフォントをListBoxにも追加する
                            ListBoxFontType.Items.Add(Trim(TextBoxFontType.Text))
                        End If

                    End If
                End With
            End If
        End If
    End Sub

    Private Sub ButtonRemoveFontType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRemoveFontType.Click

        If ListBoxFontType.SelectedIndex >= 0 Then
            Dim intDelOK As Long
            intDelOK = MessageBox.Show(ListBoxFontType.SelectedItem + My.Resources.frmFontType_002, My.Resources.frmFontButtonRemove, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            ' 1 is DialogResult.OK, so Cancel leaves everything unchanged.
            If intDelOK <> 1 Then Exit Sub

            With HotLinkConfig

                ListBoxFontType.Items.Remove(ListBoxFontType.SelectedItem)

                'テキストが無くなったら、ダミーを作ってやっておかないとバグる
                If ListBoxFontType.Items.Count = 0 Then
                    ' When the last item is removed, element 0 is blanked rather than dropped, so
                    ' Load and Add see an empty list.
                    .ExceptAllFontType(0) = ""
                End If

                Dim intI As Integer
                Dim intCnt As Integer
                ' Rebuilds the array in list-box order, resizing it to intCnt on each pass.
                ' Removing the middle of three items leaves a two-element array.
                For intI = 0 To ListBoxFontType.Items.Count - 1
                    ReDim Preserve .ExceptAllFontType(intCnt)
                    .ExceptAllFontType(intCnt) = ListBoxFontType.Items(intI)
                    intCnt = intCnt + 1

                Next intI


            End With
        End If


    End Sub

    Private Sub ButtonCloseFontType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCloseFontType.Click
        ' Add and Remove have already written their changes to the configuration, so closing needs
        ' no save step.
        Me.Close()
    End Sub
End Class
