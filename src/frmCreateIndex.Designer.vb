<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreateIndex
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreateIndex))
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.TextBoxLogMessage = New System.Windows.Forms.TextBox()
        Me.ButtonCreateIndexBook = New System.Windows.Forms.Button()
        Me.ButtonCreateIndexEnd = New System.Windows.Forms.Button()
        Me.ButtonCheckIndex = New System.Windows.Forms.Button()
        Me.ButtonSetHotLink = New System.Windows.Forms.Button()
        Me.LabelIndexFolder = New System.Windows.Forms.Label()
        Me.LabelBookFolder = New System.Windows.Forms.Label()
        Me.TextBoxIndexFolder = New System.Windows.Forms.TextBox()
        Me.TextBoxBookFolder = New System.Windows.Forms.TextBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxLogMessage
        '
        Me.TextBoxLogMessage.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLogMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLogMessage.Location = New System.Drawing.Point(0, 158)
        Me.TextBoxLogMessage.Multiline = True
        Me.TextBoxLogMessage.Name = "TextBoxLogMessage"
        Me.TextBoxLogMessage.ReadOnly = True
        Me.TextBoxLogMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLogMessage.Size = New System.Drawing.Size(614, 374)
        Me.TextBoxLogMessage.TabIndex = 8
        '
        'ButtonCreateIndexBook
        '
        Me.ButtonCreateIndexBook.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCreateIndexBook.Location = New System.Drawing.Point(183, 121)
        Me.ButtonCreateIndexBook.Name = "ButtonCreateIndexBook"
        Me.ButtonCreateIndexBook.Size = New System.Drawing.Size(120, 26)
        Me.ButtonCreateIndexBook.TabIndex = 2
        Me.ButtonCreateIndexBook.Text = "Execute"
        Me.ButtonCreateIndexBook.UseVisualStyleBackColor = True
        '
        'ButtonCreateIndexEnd
        '
        Me.ButtonCreateIndexEnd.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCreateIndexEnd.Location = New System.Drawing.Point(439, 121)
        Me.ButtonCreateIndexEnd.Name = "ButtonCreateIndexEnd"
        Me.ButtonCreateIndexEnd.Size = New System.Drawing.Size(120, 26)
        Me.ButtonCreateIndexEnd.TabIndex = 1
        Me.ButtonCreateIndexEnd.Text = "close"
        Me.ButtonCreateIndexEnd.UseVisualStyleBackColor = True
        '
        'ButtonCheckIndex
        '
        Me.ButtonCheckIndex.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCheckIndex.Location = New System.Drawing.Point(311, 121)
        Me.ButtonCheckIndex.Name = "ButtonCheckIndex"
        Me.ButtonCheckIndex.Size = New System.Drawing.Size(120, 26)
        Me.ButtonCheckIndex.TabIndex = 0
        Me.ButtonCheckIndex.Text = "Test"
        Me.ButtonCheckIndex.UseVisualStyleBackColor = True
        '
        'ButtonSetHotLink
        '
        Me.ButtonSetHotLink.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSetHotLink.Location = New System.Drawing.Point(55, 121)
        Me.ButtonSetHotLink.Name = "ButtonSetHotLink"
        Me.ButtonSetHotLink.Size = New System.Drawing.Size(120, 26)
        Me.ButtonSetHotLink.TabIndex = 7
        Me.ButtonSetHotLink.Text = "Config"
        Me.ButtonSetHotLink.UseVisualStyleBackColor = True
        '
        'LabelIndexFolder
        '
        Me.LabelIndexFolder.AutoSize = True
        Me.LabelIndexFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelIndexFolder.Location = New System.Drawing.Point(10, 9)
        Me.LabelIndexFolder.Name = "LabelIndexFolder"
        Me.LabelIndexFolder.Size = New System.Drawing.Size(51, 20)
        Me.LabelIndexFolder.TabIndex = 3
        Me.LabelIndexFolder.Text = "Label1"
        '
        'LabelBookFolder
        '
        Me.LabelBookFolder.AutoSize = True
        Me.LabelBookFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelBookFolder.Location = New System.Drawing.Point(10, 65)
        Me.LabelBookFolder.Name = "LabelBookFolder"
        Me.LabelBookFolder.Size = New System.Drawing.Size(51, 20)
        Me.LabelBookFolder.TabIndex = 5
        Me.LabelBookFolder.Text = "Label2"
        '
        'TextBoxIndexFolder
        '
        Me.TextBoxIndexFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxIndexFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxIndexFolder.Location = New System.Drawing.Point(12, 32)
        Me.TextBoxIndexFolder.Name = "TextBoxIndexFolder"
        Me.TextBoxIndexFolder.ReadOnly = True
        Me.TextBoxIndexFolder.Size = New System.Drawing.Size(594, 27)
        Me.TextBoxIndexFolder.TabIndex = 4
        '
        'TextBoxBookFolder
        '
        Me.TextBoxBookFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxBookFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxBookFolder.Location = New System.Drawing.Point(12, 88)
        Me.TextBoxBookFolder.Name = "TextBoxBookFolder"
        Me.TextBoxBookFolder.ReadOnly = True
        Me.TextBoxBookFolder.Size = New System.Drawing.Size(593, 27)
        Me.TextBoxBookFolder.TabIndex = 6
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(614, 158)
        Me.PictureBox1.TabIndex = 9
        Me.PictureBox1.TabStop = False
        '
        'frmCreateIndex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(614, 532)
        Me.Controls.Add(Me.TextBoxLogMessage)
        Me.Controls.Add(Me.ButtonSetHotLink)
        Me.Controls.Add(Me.ButtonCheckIndex)
        Me.Controls.Add(Me.ButtonCreateIndexEnd)
        Me.Controls.Add(Me.ButtonCreateIndexBook)
        Me.Controls.Add(Me.TextBoxBookFolder)
        Me.Controls.Add(Me.TextBoxIndexFolder)
        Me.Controls.Add(Me.LabelBookFolder)
        Me.Controls.Add(Me.LabelIndexFolder)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(655, 800)
        Me.Name = "frmCreateIndex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create TOC"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents TextBoxLogMessage As System.Windows.Forms.TextBox
    Friend WithEvents ButtonCreateIndexBook As System.Windows.Forms.Button
    Friend WithEvents ButtonCreateIndexEnd As System.Windows.Forms.Button
    Friend WithEvents ButtonCheckIndex As System.Windows.Forms.Button
    Friend WithEvents ButtonSetHotLink As System.Windows.Forms.Button
    Friend WithEvents LabelIndexFolder As System.Windows.Forms.Label
    Friend WithEvents LabelBookFolder As System.Windows.Forms.Label
    Friend WithEvents TextBoxIndexFolder As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxBookFolder As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
