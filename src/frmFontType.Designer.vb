<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFontType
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ListBoxFontType = New System.Windows.Forms.ListBox
        Me.TextBoxFontType = New System.Windows.Forms.TextBox
        Me.ButtonAddFontType = New System.Windows.Forms.Button
        Me.ButtonRemoveFontType = New System.Windows.Forms.Button
        Me.ButtonCloseFontType = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'ListBoxFontType
        '
        Me.ListBoxFontType.FormattingEnabled = True
        Me.ListBoxFontType.ItemHeight = 12
        Me.ListBoxFontType.Location = New System.Drawing.Point(12, 18)
        Me.ListBoxFontType.Name = "ListBoxFontType"
        Me.ListBoxFontType.Size = New System.Drawing.Size(132, 112)
        Me.ListBoxFontType.TabIndex = 0
        '
        'TextBoxFontType
        '
        Me.TextBoxFontType.Location = New System.Drawing.Point(150, 17)
        Me.TextBoxFontType.Name = "TextBoxFontType"
        Me.TextBoxFontType.Size = New System.Drawing.Size(126, 19)
        Me.TextBoxFontType.TabIndex = 1
        '
        'ButtonAddFontType
        '
        Me.ButtonAddFontType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonAddFontType.Location = New System.Drawing.Point(150, 42)
        Me.ButtonAddFontType.Name = "ButtonAddFontType"
        Me.ButtonAddFontType.Size = New System.Drawing.Size(126, 23)
        Me.ButtonAddFontType.TabIndex = 2
        Me.ButtonAddFontType.Text = "Button1"
        Me.ButtonAddFontType.UseVisualStyleBackColor = True
        '
        'ButtonRemoveFontType
        '
        Me.ButtonRemoveFontType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonRemoveFontType.Location = New System.Drawing.Point(150, 71)
        Me.ButtonRemoveFontType.Name = "ButtonRemoveFontType"
        Me.ButtonRemoveFontType.Size = New System.Drawing.Size(126, 23)
        Me.ButtonRemoveFontType.TabIndex = 3
        Me.ButtonRemoveFontType.Text = "Button2"
        Me.ButtonRemoveFontType.UseVisualStyleBackColor = True
        '
        'ButtonCloseFontType
        '
        Me.ButtonCloseFontType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ButtonCloseFontType.Location = New System.Drawing.Point(150, 100)
        Me.ButtonCloseFontType.Name = "ButtonCloseFontType"
        Me.ButtonCloseFontType.Size = New System.Drawing.Size(126, 23)
        Me.ButtonCloseFontType.TabIndex = 4
        Me.ButtonCloseFontType.Text = "Button3"
        Me.ButtonCloseFontType.UseVisualStyleBackColor = True
        '
        'frmFontType
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 143)
        Me.Controls.Add(Me.ButtonCloseFontType)
        Me.Controls.Add(Me.ButtonRemoveFontType)
        Me.Controls.Add(Me.ButtonAddFontType)
        Me.Controls.Add(Me.TextBoxFontType)
        Me.Controls.Add(Me.ListBoxFontType)
        Me.Name = "frmFontType"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmFontType"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListBoxFontType As System.Windows.Forms.ListBox
    Friend WithEvents TextBoxFontType As System.Windows.Forms.TextBox
    Friend WithEvents ButtonAddFontType As System.Windows.Forms.Button
    Friend WithEvents ButtonRemoveFontType As System.Windows.Forms.Button
    Friend WithEvents ButtonCloseFontType As System.Windows.Forms.Button
End Class
