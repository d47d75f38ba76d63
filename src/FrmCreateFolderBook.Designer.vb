<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCreateFolderBook
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCreateFolderBook))
        Me.TextBoxInFolder = New System.Windows.Forms.TextBox()
        Me.LabelInFolder = New System.Windows.Forms.Label()
        Me.LabelOutFolder = New System.Windows.Forms.Label()
        Me.TextBoxOutFolder = New System.Windows.Forms.TextBox()
        Me.ButtonCreateFolderBook = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ButtonGetSrcDir = New System.Windows.Forms.Button()
        Me.ButtonGetOutputDir = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxLogMessage = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'TextBoxInFolder
        '
        Me.TextBoxInFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxInFolder.Location = New System.Drawing.Point(26, 39)
        Me.TextBoxInFolder.Name = "TextBoxInFolder"
        Me.TextBoxInFolder.Size = New System.Drawing.Size(582, 19)
        Me.TextBoxInFolder.TabIndex = 3
        '
        'LabelInFolder
        '
        Me.LabelInFolder.AutoSize = True
        Me.LabelInFolder.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInFolder.Location = New System.Drawing.Point(23, 15)
        Me.LabelInFolder.Name = "LabelInFolder"
        Me.LabelInFolder.Size = New System.Drawing.Size(46, 18)
        Me.LabelInFolder.TabIndex = 2
        Me.LabelInFolder.Text = "Label1"
        '
        'LabelOutFolder
        '
        Me.LabelOutFolder.AutoSize = True
        Me.LabelOutFolder.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelOutFolder.Location = New System.Drawing.Point(23, 91)
        Me.LabelOutFolder.Name = "LabelOutFolder"
        Me.LabelOutFolder.Size = New System.Drawing.Size(46, 18)
        Me.LabelOutFolder.TabIndex = 5
        Me.LabelOutFolder.Text = "Label2"
        '
        'TextBoxOutFolder
        '
        Me.TextBoxOutFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxOutFolder.Location = New System.Drawing.Point(26, 112)
        Me.TextBoxOutFolder.Name = "TextBoxOutFolder"
        Me.TextBoxOutFolder.Size = New System.Drawing.Size(582, 19)
        Me.TextBoxOutFolder.TabIndex = 6
        '
        'ButtonCreateFolderBook
        '
        Me.ButtonCreateFolderBook.Location = New System.Drawing.Point(522, 154)
        Me.ButtonCreateFolderBook.Name = "ButtonCreateFolderBook"
        Me.ButtonCreateFolderBook.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCreateFolderBook.TabIndex = 0
        Me.ButtonCreateFolderBook.Text = "Button3"
        Me.ButtonCreateFolderBook.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(615, 154)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEnd.TabIndex = 1
        Me.ButtonEnd.Text = "Button4"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'BackgroundWorker1
        '
        '
        'ButtonGetSrcDir
        '
        Me.ButtonGetSrcDir.Location = New System.Drawing.Point(623, 39)
        Me.ButtonGetSrcDir.Name = "ButtonGetSrcDir"
        Me.ButtonGetSrcDir.Size = New System.Drawing.Size(67, 23)
        Me.ButtonGetSrcDir.TabIndex = 9
        Me.ButtonGetSrcDir.Text = "参照"
        Me.ButtonGetSrcDir.UseVisualStyleBackColor = True
        '
        'ButtonGetOutputDir
        '
        Me.ButtonGetOutputDir.Location = New System.Drawing.Point(623, 110)
        Me.ButtonGetOutputDir.Name = "ButtonGetOutputDir"
        Me.ButtonGetOutputDir.Size = New System.Drawing.Size(67, 23)
        Me.ButtonGetOutputDir.TabIndex = 10
        Me.ButtonGetOutputDir.Text = "参照"
        Me.ButtonGetOutputDir.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(24, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(401, 12)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "選択したフォルダ内の複数ブックを処理するには「*」を付けてください。（例 c:\temp\*）"
        '
        'TextBoxLogMessage
        '
        Me.TextBoxLogMessage.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLogMessage.Location = New System.Drawing.Point(1, 183)
        Me.TextBoxLogMessage.Multiline = True
        Me.TextBoxLogMessage.Name = "TextBoxLogMessage"
        Me.TextBoxLogMessage.ReadOnly = True
        Me.TextBoxLogMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLogMessage.Size = New System.Drawing.Size(689, 346)
        Me.TextBoxLogMessage.TabIndex = 13
        '
        'FrmCreateFolderBook
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(702, 529)
        Me.Controls.Add(Me.TextBoxLogMessage)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonGetOutputDir)
        Me.Controls.Add(Me.ButtonGetSrcDir)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonCreateFolderBook)
        Me.Controls.Add(Me.TextBoxOutFolder)
        Me.Controls.Add(Me.LabelOutFolder)
        Me.Controls.Add(Me.LabelInFolder)
        Me.Controls.Add(Me.TextBoxInFolder)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmCreateFolderBook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmCreateFolderBook"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxInFolder As TextBox
    Friend WithEvents LabelInFolder As Label
    Friend WithEvents LabelOutFolder As Label
    Friend WithEvents TextBoxOutFolder As TextBox
    Friend WithEvents ButtonCreateFolderBook As Button
    Friend WithEvents ButtonEnd As Button
    Friend WithEvents FolderBrowserDialog As FolderBrowserDialog
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonGetSrcDir As Button
    Friend WithEvents ButtonGetOutputDir As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBoxLogMessage As TextBox
End Class
