<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDbBackUp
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
        Me.ButtonDbBackUp = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.TextBoxDbOutFolder = New System.Windows.Forms.TextBox()
        Me.ButtonGetDbOutFolder = New System.Windows.Forms.Button()
        Me.LabelDBOutFolder = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonDbBackUp
        '
        Me.ButtonDbBackUp.Location = New System.Drawing.Point(505, 56)
        Me.ButtonDbBackUp.Name = "ButtonDbBackUp"
        Me.ButtonDbBackUp.Size = New System.Drawing.Size(75, 23)
        Me.ButtonDbBackUp.TabIndex = 0
        Me.ButtonDbBackUp.Text = "Button1"
        Me.ButtonDbBackUp.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(586, 56)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEnd.TabIndex = 1
        Me.ButtonEnd.Text = "Button2"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'TextBoxDbOutFolder
        '
        Me.TextBoxDbOutFolder.Location = New System.Drawing.Point(22, 21)
        Me.TextBoxDbOutFolder.Name = "TextBoxDbOutFolder"
        Me.TextBoxDbOutFolder.Size = New System.Drawing.Size(558, 19)
        Me.TextBoxDbOutFolder.TabIndex = 2
        '
        'ButtonGetDbOutFolder
        '
        Me.ButtonGetDbOutFolder.Location = New System.Drawing.Point(586, 21)
        Me.ButtonGetDbOutFolder.Name = "ButtonGetDbOutFolder"
        Me.ButtonGetDbOutFolder.Size = New System.Drawing.Size(75, 19)
        Me.ButtonGetDbOutFolder.TabIndex = 4
        Me.ButtonGetDbOutFolder.Text = "Button3"
        Me.ButtonGetDbOutFolder.UseVisualStyleBackColor = True
        '
        'LabelDBOutFolder
        '
        Me.LabelDBOutFolder.AutoSize = True
        Me.LabelDBOutFolder.Location = New System.Drawing.Point(20, 6)
        Me.LabelDBOutFolder.Name = "LabelDBOutFolder"
        Me.LabelDBOutFolder.Size = New System.Drawing.Size(38, 12)
        Me.LabelDBOutFolder.TabIndex = 5
        Me.LabelDBOutFolder.Text = "Label1"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip.Location = New System.Drawing.Point(0, 93)
        Me.StatusStrip.Name = "StatusStrip"
        Me.StatusStrip.Size = New System.Drawing.Size(667, 22)
        Me.StatusStrip.TabIndex = 6
        Me.StatusStrip.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(117, 17)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'frmDbBackUp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 115)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.LabelDBOutFolder)
        Me.Controls.Add(Me.ButtonGetDbOutFolder)
        Me.Controls.Add(Me.TextBoxDbOutFolder)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonDbBackUp)
        Me.Name = "frmDbBackUp"
        Me.Text = "frmDbBackUpForm"
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonDbBackUp As System.Windows.Forms.Button
    Friend WithEvents ButtonEnd As System.Windows.Forms.Button
    Friend WithEvents TextBoxDbOutFolder As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGetDbOutFolder As System.Windows.Forms.Button
    Friend WithEvents LabelDBOutFolder As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
