<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateJALVOTECBooks
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ButtonGetSourceDir = New System.Windows.Forms.Button()
        Me.TextBoxSourceDir = New System.Windows.Forms.TextBox()
        Me.TextBoxBookDir = New System.Windows.Forms.TextBox()
        Me.ButtonGetBookDir = New System.Windows.Forms.Button()
        Me.LabelSource = New System.Windows.Forms.Label()
        Me.LabelBook = New System.Windows.Forms.Label()
        Me.TextBoxLogMessage = New System.Windows.Forms.TextBox()
        Me.GroupBoxVirtualBook = New System.Windows.Forms.GroupBox()
        Me.CheckBoxDrrivedBook = New System.Windows.Forms.CheckBox()
        Me.CheckBoxReferenceBook = New System.Windows.Forms.CheckBox()
        Me.ButtonHotLink = New System.Windows.Forms.Button()
        Me.ButtonPublishing = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.GroupBoxVirtualBook.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonGetSourceDir
        '
        Me.ButtonGetSourceDir.Location = New System.Drawing.Point(880, 44)
        Me.ButtonGetSourceDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetSourceDir.Name = "ButtonGetSourceDir"
        Me.ButtonGetSourceDir.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetSourceDir.TabIndex = 0
        Me.ButtonGetSourceDir.Text = "参照"
        Me.ButtonGetSourceDir.UseVisualStyleBackColor = True
        '
        'TextBoxSourceDir
        '
        Me.TextBoxSourceDir.Location = New System.Drawing.Point(20, 46)
        Me.TextBoxSourceDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxSourceDir.Name = "TextBoxSourceDir"
        Me.TextBoxSourceDir.Size = New System.Drawing.Size(832, 23)
        Me.TextBoxSourceDir.TabIndex = 1
        '
        'TextBoxBookDir
        '
        Me.TextBoxBookDir.Location = New System.Drawing.Point(20, 115)
        Me.TextBoxBookDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxBookDir.Name = "TextBoxBookDir"
        Me.TextBoxBookDir.Size = New System.Drawing.Size(832, 23)
        Me.TextBoxBookDir.TabIndex = 2
        '
        'ButtonGetBookDir
        '
        Me.ButtonGetBookDir.Location = New System.Drawing.Point(880, 112)
        Me.ButtonGetBookDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetBookDir.Name = "ButtonGetBookDir"
        Me.ButtonGetBookDir.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetBookDir.TabIndex = 3
        Me.ButtonGetBookDir.Text = "参照"
        Me.ButtonGetBookDir.UseVisualStyleBackColor = True
        '
        'LabelSource
        '
        Me.LabelSource.AutoSize = True
        Me.LabelSource.Location = New System.Drawing.Point(17, 25)
        Me.LabelSource.Name = "LabelSource"
        Me.LabelSource.Size = New System.Drawing.Size(94, 15)
        Me.LabelSource.TabIndex = 4
        Me.LabelSource.Text = "ソースブックフォルダ"
        '
        'LabelBook
        '
        Me.LabelBook.AutoSize = True
        Me.LabelBook.Location = New System.Drawing.Point(17, 94)
        Me.LabelBook.Name = "LabelBook"
        Me.LabelBook.Size = New System.Drawing.Size(78, 15)
        Me.LabelBook.TabIndex = 5
        Me.LabelBook.Text = "出力先フォルダ"
        '
        'TextBoxLogMessage
        '
        Me.TextBoxLogMessage.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLogMessage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBoxLogMessage.Location = New System.Drawing.Point(0, 240)
        Me.TextBoxLogMessage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxLogMessage.Multiline = True
        Me.TextBoxLogMessage.Name = "TextBoxLogMessage"
        Me.TextBoxLogMessage.ReadOnly = True
        Me.TextBoxLogMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLogMessage.Size = New System.Drawing.Size(1008, 394)
        Me.TextBoxLogMessage.TabIndex = 6
        '
        'GroupBoxVirtualBook
        '
        Me.GroupBoxVirtualBook.Controls.Add(Me.CheckBoxDrrivedBook)
        Me.GroupBoxVirtualBook.Controls.Add(Me.CheckBoxReferenceBook)
        Me.GroupBoxVirtualBook.Location = New System.Drawing.Point(45, 157)
        Me.GroupBoxVirtualBook.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxVirtualBook.Name = "GroupBoxVirtualBook"
        Me.GroupBoxVirtualBook.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxVirtualBook.Size = New System.Drawing.Size(262, 62)
        Me.GroupBoxVirtualBook.TabIndex = 7
        Me.GroupBoxVirtualBook.TabStop = False
        Me.GroupBoxVirtualBook.Text = "仮想ブック設定"
        '
        'CheckBoxDrrivedBook
        '
        Me.CheckBoxDrrivedBook.AutoSize = True
        Me.CheckBoxDrrivedBook.Location = New System.Drawing.Point(156, 32)
        Me.CheckBoxDrrivedBook.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxDrrivedBook.Name = "CheckBoxDrrivedBook"
        Me.CheckBoxDrrivedBook.Size = New System.Drawing.Size(74, 19)
        Me.CheckBoxDrrivedBook.TabIndex = 1
        Me.CheckBoxDrrivedBook.Text = "派生ブック"
        Me.CheckBoxDrrivedBook.UseVisualStyleBackColor = True
        '
        'CheckBoxReferenceBook
        '
        Me.CheckBoxReferenceBook.AutoSize = True
        Me.CheckBoxReferenceBook.Location = New System.Drawing.Point(19, 32)
        Me.CheckBoxReferenceBook.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxReferenceBook.Name = "CheckBoxReferenceBook"
        Me.CheckBoxReferenceBook.Size = New System.Drawing.Size(75, 19)
        Me.CheckBoxReferenceBook.TabIndex = 0
        Me.CheckBoxReferenceBook.Text = "リファレンス"
        Me.CheckBoxReferenceBook.UseVisualStyleBackColor = True
        '
        'ButtonHotLink
        '
        Me.ButtonHotLink.Location = New System.Drawing.Point(652, 179)
        Me.ButtonHotLink.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonHotLink.Name = "ButtonHotLink"
        Me.ButtonHotLink.Size = New System.Drawing.Size(87, 29)
        Me.ButtonHotLink.TabIndex = 8
        Me.ButtonHotLink.Text = "HotLink設定"
        Me.ButtonHotLink.UseVisualStyleBackColor = True
        '
        'ButtonPublishing
        '
        Me.ButtonPublishing.Location = New System.Drawing.Point(765, 179)
        Me.ButtonPublishing.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonPublishing.Name = "ButtonPublishing"
        Me.ButtonPublishing.Size = New System.Drawing.Size(87, 29)
        Me.ButtonPublishing.TabIndex = 9
        Me.ButtonPublishing.Text = "実行"
        Me.ButtonPublishing.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(880, 179)
        Me.ButtonEnd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(87, 29)
        Me.ButtonEnd.TabIndex = 10
        Me.ButtonEnd.Text = "終了"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'frmCreateJALVOTECBooks
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 634)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonPublishing)
        Me.Controls.Add(Me.ButtonHotLink)
        Me.Controls.Add(Me.GroupBoxVirtualBook)
        Me.Controls.Add(Me.TextBoxLogMessage)
        Me.Controls.Add(Me.LabelBook)
        Me.Controls.Add(Me.LabelSource)
        Me.Controls.Add(Me.ButtonGetBookDir)
        Me.Controls.Add(Me.TextBoxBookDir)
        Me.Controls.Add(Me.TextBoxSourceDir)
        Me.Controls.Add(Me.ButtonGetSourceDir)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmCreateJALVOTECBooks"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "HotLink"
        Me.GroupBoxVirtualBook.ResumeLayout(False)
        Me.GroupBoxVirtualBook.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonGetSourceDir As System.Windows.Forms.Button
    Friend WithEvents TextBoxSourceDir As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBookDir As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGetBookDir As System.Windows.Forms.Button
    Friend WithEvents LabelSource As System.Windows.Forms.Label
    Friend WithEvents LabelBook As System.Windows.Forms.Label
    Friend WithEvents TextBoxLogMessage As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxVirtualBook As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxDrrivedBook As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxReferenceBook As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonHotLink As System.Windows.Forms.Button
    Friend WithEvents ButtonPublishing As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker

End Class
