<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFontSize
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBoxFontSize = New System.Windows.Forms.ListBox()
        Me.LabelMinFontSize = New System.Windows.Forms.Label()
        Me.TextBoxMinFontSize = New System.Windows.Forms.TextBox()
        Me.LabelMazFontSize = New System.Windows.Forms.Label()
        Me.TextBoxMaxFontSize = New System.Windows.Forms.TextBox()
        Me.ButtonRemoveFontSize = New System.Windows.Forms.Button()
        Me.ButtonAddFontSize = New System.Windows.Forms.Button()
        Me.ButtonCloseFontSize = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ListBoxFontSize
        '
        Me.ListBoxFontSize.FormattingEnabled = True
        Me.ListBoxFontSize.ItemHeight = 12
        Me.ListBoxFontSize.Location = New System.Drawing.Point(12, 21)
        Me.ListBoxFontSize.Name = "ListBoxFontSize"
        Me.ListBoxFontSize.Size = New System.Drawing.Size(130, 124)
        Me.ListBoxFontSize.TabIndex = 1
        '
        'LabelMinFontSize
        '
        Me.LabelMinFontSize.AutoSize = True
        Me.LabelMinFontSize.Location = New System.Drawing.Point(150, 20)
        Me.LabelMinFontSize.Name = "LabelMinFontSize"
        Me.LabelMinFontSize.Size = New System.Drawing.Size(37, 12)
        Me.LabelMinFontSize.TabIndex = 2
        Me.LabelMinFontSize.Text = "FROM"
        '
        'TextBoxMinFontSize
        '
        Me.TextBoxMinFontSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxMinFontSize.Location = New System.Drawing.Point(150, 35)
        Me.TextBoxMinFontSize.MaxLength = 5
        Me.TextBoxMinFontSize.Name = "TextBoxMinFontSize"
        Me.TextBoxMinFontSize.Size = New System.Drawing.Size(55, 19)
        Me.TextBoxMinFontSize.TabIndex = 3
        '
        'LabelMazFontSize
        '
        Me.LabelMazFontSize.AutoSize = True
        Me.LabelMazFontSize.Location = New System.Drawing.Point(217, 20)
        Me.LabelMazFontSize.Name = "LabelMazFontSize"
        Me.LabelMazFontSize.Size = New System.Drawing.Size(20, 12)
        Me.LabelMazFontSize.TabIndex = 4
        Me.LabelMazFontSize.Text = "TO"
        '
        'TextBoxMaxFontSize
        '
        Me.TextBoxMaxFontSize.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxMaxFontSize.Location = New System.Drawing.Point(219, 35)
        Me.TextBoxMaxFontSize.MaxLength = 5
        Me.TextBoxMaxFontSize.Name = "TextBoxMaxFontSize"
        Me.TextBoxMaxFontSize.Size = New System.Drawing.Size(55, 19)
        Me.TextBoxMaxFontSize.TabIndex = 5
        '
        'ButtonRemoveFontSize
        '
        Me.ButtonRemoveFontSize.Location = New System.Drawing.Point(148, 89)
        Me.ButtonRemoveFontSize.Name = "ButtonRemoveFontSize"
        Me.ButtonRemoveFontSize.Size = New System.Drawing.Size(126, 23)
        Me.ButtonRemoveFontSize.TabIndex = 7
        Me.ButtonRemoveFontSize.Text = "Button2"
        Me.ButtonRemoveFontSize.UseVisualStyleBackColor = True
        '
        'ButtonAddFontSize
        '
        Me.ButtonAddFontSize.Location = New System.Drawing.Point(148, 60)
        Me.ButtonAddFontSize.Name = "ButtonAddFontSize"
        Me.ButtonAddFontSize.Size = New System.Drawing.Size(126, 23)
        Me.ButtonAddFontSize.TabIndex = 6
        Me.ButtonAddFontSize.Text = "Button1"
        Me.ButtonAddFontSize.UseVisualStyleBackColor = True
        '
        'ButtonCloseFontSize
        '
        Me.ButtonCloseFontSize.Location = New System.Drawing.Point(148, 118)
        Me.ButtonCloseFontSize.Name = "ButtonCloseFontSize"
        Me.ButtonCloseFontSize.Size = New System.Drawing.Size(126, 23)
        Me.ButtonCloseFontSize.TabIndex = 8
        Me.ButtonCloseFontSize.Text = "Button3"
        Me.ButtonCloseFontSize.UseVisualStyleBackColor = True
        '
        'frmFontSize
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 153)
        Me.Controls.Add(Me.ButtonCloseFontSize)
        Me.Controls.Add(Me.ButtonRemoveFontSize)
        Me.Controls.Add(Me.ButtonAddFontSize)
        Me.Controls.Add(Me.TextBoxMaxFontSize)
        Me.Controls.Add(Me.LabelMazFontSize)
        Me.Controls.Add(Me.TextBoxMinFontSize)
        Me.Controls.Add(Me.LabelMinFontSize)
        Me.Controls.Add(Me.ListBoxFontSize)
        Me.Name = "frmFontSize"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmFontSize"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ListBoxFontSize As System.Windows.Forms.ListBox
    Friend WithEvents LabelMinFontSize As System.Windows.Forms.Label
    Friend WithEvents TextBoxMinFontSize As System.Windows.Forms.TextBox
    Friend WithEvents LabelMazFontSize As System.Windows.Forms.Label
    Friend WithEvents TextBoxMaxFontSize As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRemoveFontSize As System.Windows.Forms.Button
    Friend WithEvents ButtonAddFontSize As System.Windows.Forms.Button
    Friend WithEvents ButtonCloseFontSize As System.Windows.Forms.Button
End Class
