''' <summary>
''' Lets the user maintain a list of font-size ranges kept in HotLinkConfig.ExceptAllFontSize, a
''' string array whose entries take the forms "min:max", "min:" or ":max" with one decimal place.
''' Load takes the configuration from frmHotLinkSet.frmHotLinkInstance and fills the list box,
''' padding each entry so the colons line up. Add checks the two text boxes and appends a new entry
''' to both the array and the list box. Remove deletes the selected item and rebuilds the array from
''' the list box text. An empty string in slot 0 marks an empty list, and both buttons depend on
''' Load having set HotLinkConfig first.
''' </summary>
Public Class frmFontSize

    ''' <summary>
    ''' Set in Load; the Add and Remove handlers edit its ExceptAllFontSize array in place, so no
    ''' separate save step happens on close.
    ''' </summary>
    Private HotLinkConfig As HotLinkConfiguration

    Private Sub frmFontSize_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.frmFontSize_Title
        ButtonAddFontSize.Text = My.Resources.frmFontButtonAdd
        ButtonRemoveFontSize.Text = My.Resources.frmFontButtonRemove
        ButtonCloseFontSize.Text = My.Resources.frmFontButtonClose
        ListBoxFontSize.Items.Clear()
        TextBoxMinFontSize.Clear()
        TextBoxMaxFontSize.Clear()

        HotLinkConfig = frmHotLinkSet.frmHotLinkInstance.HotLinkCfg
        With HotLinkConfig
            ' An empty first element means no ranges are stored, so the list box stays empty.
            If .ExceptAllFontSize(0) <> "" Then
                Dim n As Integer
                Dim p As Integer
                For n = 0 To .ExceptAllFontSize.Length - 1
                    ' InStr is 1-based and returns 0 when there is no colon, so p is the width of
                    ' the minimum part plus one.
                    p = InStr(.ExceptAllFontSize(n), ":")
                    ' Padding puts every colon in column 6, e.g. "9.6:12.0" has p = 4 and becomes
                    ' "  9.6:12.0"; a five-character minimum such as "100.5:" gets no padding.
                    If p = 4 Then
                        ListBoxFontSize.Items.Add("  " & .ExceptAllFontSize(n))
                    ElseIf p = 5 Then
                        ListBoxFontSize.Items.Add(" " & .ExceptAllFontSize(n))
                    ElseIf p = 1 Then
                        ' A max-only entry such as ":12.0" gets five spaces in place of the
                        ' missing minimum.
                        ListBoxFontSize.Items.Add("     " & .ExceptAllFontSize(n))
                    Else
                        ListBoxFontSize.Items.Add(.ExceptAllFontSize(n))
                    End If
                Next
            End If
        End With

    End Sub

    Private Sub ButtonAddFontSize_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAddFontSize.Click
        Dim i As Integer
        Dim iCount As Integer
        Dim dSaveMinFontSize As Double
        Dim dSaveMaxFontSize As Double
        Dim bCheck As Boolean = True
        Dim iTen_1 As Integer = 0
        Dim iTen_2 As Integer = 0
        '入力文字数用FOR NEXT --------------------------------------------------------------------------
        For i = 1 To TextBoxMinFontSize.Text.Length
            ' Each character must be a digit or a period; the first other character shows the
            ' message and stops the scan.
            If Not Mid(TextBoxMinFontSize.Text, i, 1) Like "[0-9.]" Then
                bCheck = False
                MsgBox(My.Resources.frmFontSize_001, vbExclamation)
                Exit For
            ElseIf Mid(TextBoxMinFontSize.Text, i, 1) Like "[.]" Then
                iTen_1 = iTen_1 + 1 '１つ以上のピリオド指摘
            End If
        Next i
        If bCheck = True Then
            ' The maximum box is scanned only if the minimum box passed.
            For i = 1 To TextBoxMaxFontSize.Text.Length
                If Not Mid(TextBoxMaxFontSize.Text, i, 1) Like "[0-9.]" Then
                    bCheck = False
                    MsgBox(My.Resources.frmFontSize_001, vbExclamation)
                    Exit For
                ElseIf Mid(TextBoxMaxFontSize.Text, i, 1) Like "[.]" Then
                    iTen_2 = iTen_2 + 1 '１つ以上のピリオド指摘
                End If
            Next i
        End If
        ' More than one period in either box rejects the input, e.g. "1.2.3".
        If iTen_1 > 1 Or iTen_2 > 1 Then bCheck = False
        If bCheck = True Then
            If TextBoxMinFontSize.Text = "" And TextBoxMaxFontSize.Text = "" Then
                MsgBox(My.Resources.frmFontSize_001, vbExclamation)
            ElseIf IsNumeric(TextBoxMinFontSize.Text) = True And IsNumeric(TextBoxMaxFontSize.Text) = True Then
                dSaveMinFontSize = Double.Parse(TextBoxMinFontSize.Text).ToString("F1")
                dSaveMaxFontSize = Double.Parse(TextBoxMaxFontSize.Text).ToString("F1")
                ' If either bound is 1000 or more, nothing is added and no message is shown.
                If dSaveMinFontSize < 1000 AndAlso dSaveMaxFontSize < 1000 Then
                    ' Equal bounds are rejected as well, e.g. 12 and 12.
                    If dSaveMinFontSize < dSaveMaxFontSize Then
                        With HotLinkConfig
                            If .ExceptAllFontSize(0) = "" Then
                                .ExceptAllFontSize(0) = dSaveMinFontSize.ToString("F1") & ":" & dSaveMaxFontSize.ToString("F1")
                                ListBoxFontSize.Items.Add(String.Format("{0, 5}", dSaveMinFontSize.ToString("F1")) & ":" & dSaveMaxFontSize.ToString("F1"))
                            Else
                                ' iCount counts the entries scanned before a match, so it reaches
                                ' the array length only when no entry equals the new text, e.g.
                                ' length 3 with no match gives 3.
                                For i = 0 To .ExceptAllFontSize.Length - 1
                                    If .ExceptAllFontSize(i) = dSaveMinFontSize.ToString("F1") & ":" & dSaveMaxFontSize.ToString("F1") Then
                                        MsgBox(My.Resources.frmFontSize_002, vbExclamation) '既存と同一
                                        Exit For
                                    End If
                                    iCount = iCount + 1
                                Next
                                If iCount = .ExceptAllFontSize.Length Then
                                    ' Using the old length as the new upper bound grows the array
                                    ' by exactly one slot, which then takes the new entry.
                                    ReDim Preserve .ExceptAllFontSize(.ExceptAllFontSize.Length)
                                    .ExceptAllFontSize(.ExceptAllFontSize.Length - 1) = dSaveMinFontSize.ToString("F1") & ":" & dSaveMaxFontSize.ToString("F1")
                                    ' "{0, 5}" right-aligns the minimum to five characters,
                                    ' matching the padding in Load, e.g. "  9.6:12.0".
                                    ListBoxFontSize.Items.Add(String.Format("{0, 5}", dSaveMinFontSize.ToString("F1")) & ":" & dSaveMaxFontSize.ToString("F1"))
                                End If
                            End If
                        End With
                    Else
                        MsgBox(My.Resources.frmFontSize_003, vbExclamation)
                    End If
                End If

            ElseIf IsNumeric(TextBoxMinFontSize.Text) = True And IsNumeric(TextBoxMaxFontSize.Text) = False Then
                If Double.Parse(TextBoxMinFontSize.Text) < 1000 Then
                    ' The "#.0" text is converted back to Double, and ToString("F1") then gives
                    ' the stored form, e.g. 8 becomes "8.0:".
                    dSaveMinFontSize = Format(Double.Parse(TextBoxMinFontSize.Text), "#.0")
                    With HotLinkConfig
                        If .ExceptAllFontSize(0) = "" Then
                            .ExceptAllFontSize(0) = dSaveMinFontSize.ToString("F1") & ":"
                            ListBoxFontSize.Items.Add(String.Format("{0, 5}", dSaveMinFontSize.ToString("F1")) & ":")
                        Else
                            For i = 0 To .ExceptAllFontSize.Length - 1
                                ' The duplicate check is an exact string match, so "9.6:" and
                                ' "9.6:12.0" count as different entries.
                                If .ExceptAllFontSize(i) = dSaveMinFontSize.ToString("F1") & ":" Then
                                    MsgBox(My.Resources.frmFontSize_002, vbExclamation) '既存と同一
                                    Exit For
                                End If
                                iCount = iCount + 1
                            Next
                            If iCount = .ExceptAllFontSize.Length Then
                                ReDim Preserve .ExceptAllFontSize(.ExceptAllFontSize.Length)
                                .ExceptAllFontSize(.ExceptAllFontSize.Length - 1) = dSaveMinFontSize.ToString("F1") & ":"
                                ListBoxFontSize.Items.Add(String.Format("{0, 5}", dSaveMinFontSize.ToString("F1")) & ":")
                            End If
                        End If
                    End With
                End If
            ElseIf IsNumeric(TextBoxMinFontSize.Text) = False And IsNumeric(TextBoxMaxFontSize.Text) = True Then
                If Double.Parse(TextBoxMaxFontSize.Text) < 1000 Then
                    dSaveMaxFontSize = Format(Double.Parse(TextBoxMaxFontSize.Text), "#.0")
                    With HotLinkConfig
                        If .ExceptAllFontSize(0) = "" Then
                            .ExceptAllFontSize(0) = ":" & dSaveMaxFontSize.ToString("F1")
                            ' Five spaces stand in for the missing minimum, matching the p = 1
                            ' case in Load.
                            ListBoxFontSize.Items.Add("     :" & dSaveMaxFontSize.ToString("F1"))
                        Else
                            For i = 0 To .ExceptAllFontSize.Length - 1
                                If .ExceptAllFontSize(i) = ":" & dSaveMaxFontSize.ToString("F1") Then
                                    MsgBox(My.Resources.frmFontSize_002, vbExclamation) '既存と同一
                                    Exit For
                                End If
                                iCount = iCount + 1
                            Next
                            If iCount = .ExceptAllFontSize.Length Then
                                ReDim Preserve .ExceptAllFontSize(.ExceptAllFontSize.Length)
                                .ExceptAllFontSize(.ExceptAllFontSize.Length - 1) = ":" & dSaveMaxFontSize.ToString("F1")
                                ListBoxFontSize.Items.Add("     :" & dSaveMaxFontSize.ToString("F1"))
                            End If
                        End If
                    End With
                End If
            Else
                ' Reached when a box passed the character check but is not numeric, e.g. "." with
                ' the other box blank.
                MsgBox(My.Resources.frmFontSize_001, vbExclamation) '不正入力
            End If
        End If

    End Sub

    Private Sub ButtonRemoveFontSize_Click(sender As Object, e As EventArgs) Handles ButtonRemoveFontSize.Click
        Dim iAns As Long
        Dim i As Integer
        Dim iCount As Integer

        If ListBoxFontSize.SelectedIndex >= 0 Then

            ' Any answer other than OK, including closing the dialog, leaves the list and the
            ' array unchanged.
            iAns = MessageBox.Show(ListBoxFontSize.SelectedItem + My.Resources.frmFontSize_004, My.Resources.frmFontButtonRemove, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
            If iAns <> DialogResult.OK Then Exit Sub

            With HotLinkConfig
                ListBoxFontSize.Items.Remove(ListBoxFontSize.SelectedItem)
                ' With no items left, slot 0 is blanked, and Load and Add treat that as an empty
                ' list.
                If ListBoxFontSize.Items.Count = 0 Then .ExceptAllFontSize(0) = ""
                ' Rebuilds the array from the list box text in display order, with the display
                ' padding removed. The array ends with one element per remaining item.
                For i = 0 To ListBoxFontSize.Items.Count - 1
                    ReDim Preserve .ExceptAllFontSize(iCount)
                    .ExceptAllFontSize(iCount) = Trim(ListBoxFontSize.Items.Item(i).ToString())
                    iCount = iCount + 1
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Only closes the form.
    ''' </summary>
    Private Sub ButtonCloseFontSize_Click(sender As Object, e As EventArgs) Handles ButtonCloseFontSize.Click
        Me.Close()
    End Sub
End Class
