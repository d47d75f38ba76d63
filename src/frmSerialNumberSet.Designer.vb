<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSerialNumberSet
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LabelSN = New System.Windows.Forms.Label
        Me.TextBoxSN = New System.Windows.Forms.TextBox
        Me.LabelSampleSN = New System.Windows.Forms.Label
        Me.LabelUserCode = New System.Windows.Forms.Label
        Me.TextBoxUserCode = New System.Windows.Forms.TextBox
        Me.LabelUserName = New System.Windows.Forms.Label
        Me.TextBoxUserName = New System.Windows.Forms.TextBox
        Me.LabelCompanyName = New System.Windows.Forms.Label
        Me.TextBoxCompanyName = New System.Windows.Forms.TextBox
        Me.LabelVersion = New System.Windows.Forms.Label
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.ButtonCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'LabelSN
        '
        Me.LabelSN.Location = New System.Drawing.Point(12, 15)
        Me.LabelSN.Name = "LabelSN"
        Me.LabelSN.Size = New System.Drawing.Size(110, 19)
        Me.LabelSN.TabIndex = 0
        '
        'TextBoxSN
        '
        Me.TextBoxSN.Location = New System.Drawing.Point(128, 12)
        Me.TextBoxSN.Name = "TextBoxSN"
        Me.TextBoxSN.Size = New System.Drawing.Size(240, 19)
        Me.TextBoxSN.TabIndex = 1
        '
        'LabelSampleSN
        '
        Me.LabelSampleSN.Location = New System.Drawing.Point(128, 36)
        Me.LabelSampleSN.Name = "LabelSampleSN"
        Me.LabelSampleSN.Size = New System.Drawing.Size(240, 19)
        Me.LabelSampleSN.TabIndex = 2
        '
        'LabelUserCode
        '
        Me.LabelUserCode.Location = New System.Drawing.Point(12, 63)
        Me.LabelUserCode.Name = "LabelUserCode"
        Me.LabelUserCode.Size = New System.Drawing.Size(110, 19)
        Me.LabelUserCode.TabIndex = 3
        '
        'TextBoxUserCode
        '
        Me.TextBoxUserCode.Location = New System.Drawing.Point(128, 60)
        Me.TextBoxUserCode.Name = "TextBoxUserCode"
        Me.TextBoxUserCode.Size = New System.Drawing.Size(240, 19)
        Me.TextBoxUserCode.TabIndex = 4
        '
        'LabelUserName
        '
        Me.LabelUserName.Location = New System.Drawing.Point(12, 91)
        Me.LabelUserName.Name = "LabelUserName"
        Me.LabelUserName.Size = New System.Drawing.Size(110, 19)
        Me.LabelUserName.TabIndex = 5
        '
        'TextBoxUserName
        '
        Me.TextBoxUserName.Location = New System.Drawing.Point(128, 88)
        Me.TextBoxUserName.Name = "TextBoxUserName"
        Me.TextBoxUserName.Size = New System.Drawing.Size(240, 19)
        Me.TextBoxUserName.TabIndex = 6
        '
        'LabelCompanyName
        '
        Me.LabelCompanyName.Location = New System.Drawing.Point(12, 119)
        Me.LabelCompanyName.Name = "LabelCompanyName"
        Me.LabelCompanyName.Size = New System.Drawing.Size(110, 19)
        Me.LabelCompanyName.TabIndex = 7
        '
        'TextBoxCompanyName
        '
        Me.TextBoxCompanyName.Location = New System.Drawing.Point(128, 116)
        Me.TextBoxCompanyName.Name = "TextBoxCompanyName"
        Me.TextBoxCompanyName.Size = New System.Drawing.Size(240, 19)
        Me.TextBoxCompanyName.TabIndex = 8
        '
        'LabelVersion
        '
        Me.LabelVersion.Location = New System.Drawing.Point(12, 150)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(190, 19)
        Me.LabelVersion.TabIndex = 9
        '
        'ButtonOK
        '
        Me.ButtonOK.Location = New System.Drawing.Point(212, 146)
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOK.TabIndex = 10
        Me.ButtonOK.Text = "OK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(293, 146)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCancel.TabIndex = 11
        Me.ButtonCancel.Text = "Cancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'frmSerialNumberSet
        '
        Me.AcceptButton = Me.ButtonOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.ClientSize = New System.Drawing.Size(384, 181)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.LabelVersion)
        Me.Controls.Add(Me.TextBoxCompanyName)
        Me.Controls.Add(Me.LabelCompanyName)
        Me.Controls.Add(Me.TextBoxUserName)
        Me.Controls.Add(Me.LabelUserName)
        Me.Controls.Add(Me.TextBoxUserCode)
        Me.Controls.Add(Me.LabelUserCode)
        Me.Controls.Add(Me.LabelSampleSN)
        Me.Controls.Add(Me.TextBoxSN)
        Me.Controls.Add(Me.LabelSN)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSerialNumberSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelSN As System.Windows.Forms.Label
    Friend WithEvents TextBoxSN As System.Windows.Forms.TextBox
    Friend WithEvents LabelSampleSN As System.Windows.Forms.Label
    Friend WithEvents LabelUserCode As System.Windows.Forms.Label
    Friend WithEvents TextBoxUserCode As System.Windows.Forms.TextBox
    Friend WithEvents LabelUserName As System.Windows.Forms.Label
    Friend WithEvents TextBoxUserName As System.Windows.Forms.TextBox
    Friend WithEvents LabelCompanyName As System.Windows.Forms.Label
    Friend WithEvents TextBoxCompanyName As System.Windows.Forms.TextBox
    Friend WithEvents LabelVersion As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
End Class
