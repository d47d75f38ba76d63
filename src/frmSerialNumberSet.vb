''' <summary>
''' Collects a serial number, user code, user name and company name, and passes them, trimmed, to
''' SerialNumber.CheckLicenseNumber. Loading sets the caption and labels from resource strings and
''' appends the application version. OK checks the four boxes in that order and reports only the
''' first that is empty or blank, so the check never runs with a missing field. Results -1 down to
''' -5 each pick their own resource message, and any other nonzero result picks a generic one; every
''' message shares one caption and the error icon. Cancel closes with DialogResult.Cancel, so
''' ShowDialog tells a caller which way the dialog ended.
''' </summary>
Public Class frmSerialNumberSet

    Private Sub frmSerialNumberSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = My.Resources.frmSerialNumberSetText
        LabelSN.Text = My.Resources.frmSerialNumberSetLabelSN
        LabelSampleSN.Text = My.Resources.frmSerialNumberSetLabelSampleSN
        LabelUserCode.Text = My.Resources.frmSerialNumberSetLabelUserCode
        LabelUserName.Text = My.Resources.frmSerialNumberSetLabelUserName
        LabelCompanyName.Text = My.Resources.frmSerialNumberSetLabelCompanyName
        LabelVersion.Text = My.Resources.frmSerialNumberSetLabelVersion & My.Application.Info.Version.ToString
    End Sub

    ''' <summary>
    ''' Only a number that SerialNumber.CheckLicenseNumber accepts closes the dialog with OK; that
    ''' check itself saves it to the INI. Any refusal shows its message and leaves the dialog open.
    ''' </summary>
    Private Sub ButtonOK_Click(sender As Object, e As EventArgs) Handles ButtonOK.Click
        Dim Msg As String = ""
        If TextBoxSN.Text.Trim.Length = 0 Then
            Msg = My.Resources.frmSerialNumberSet_001
        ElseIf TextBoxUserCode.Text.Trim.Length = 0 Then
            Msg = My.Resources.frmSerialNumberSet_002
        ElseIf TextBoxUserName.Text.Trim.Length = 0 Then
            Msg = My.Resources.frmSerialNumberSet_003
        ElseIf TextBoxCompanyName.Text.Trim.Length = 0 Then
            Msg = My.Resources.frmSerialNumberSet_004
        Else
            Dim ObjLicence As New SerialNumber
            ObjLicence.LicenseNumber = TextBoxSN.Text.Trim
            ObjLicence.UserCode = TextBoxUserCode.Text.Trim
            ObjLicence.UserName = TextBoxUserName.Text.Trim
            ObjLicence.CompanyName = TextBoxCompanyName.Text.Trim
            Select Case ObjLicence.CheckLicenseNumber()
                Case 0
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                    Return
                Case -1
                    Msg = My.Resources.frmSerialNumberSet_005
                Case -2
                    Msg = My.Resources.frmSerialNumberSet_006
                Case -3
                    Msg = My.Resources.frmSerialNumberSet_007
                Case -4
                    Msg = My.Resources.frmSerialNumberSet_008
                Case -5
                    Msg = My.Resources.frmSerialNumberSet_009
                Case Else
                    Msg = My.Resources.frmSerialNumberSet_010
            End Select
        End If
        MessageBox.Show(Msg, My.Resources.frmSerialNumberSet_011, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub ButtonCancel_Click(sender As Object, e As EventArgs) Handles ButtonCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
