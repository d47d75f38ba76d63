<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCreatePages
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCreatePages))
        Me.ButtonCreatePages = New System.Windows.Forms.Button()
        Me.ButtonEndCreatePages = New System.Windows.Forms.Button()
        Me.LabelPLFolder = New System.Windows.Forms.Label()
        Me.TextBoxPLFolder = New System.Windows.Forms.TextBox()
        Me.LabelBookFolder = New System.Windows.Forms.Label()
        Me.TextBoxBookFolder = New System.Windows.Forms.TextBox()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.ButtonCheckPage = New System.Windows.Forms.Button()
        Me.BackgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        Me.ButtonSetHotLink = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.CheckBoxList = New System.Windows.Forms.CheckBox()
        Me.TextBoxLogMessage = New System.Windows.Forms.TextBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ButtonCreatePages
        '
        Me.ButtonCreatePages.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCreatePages.Location = New System.Drawing.Point(187, 121)
        Me.ButtonCreatePages.Name = "ButtonCreatePages"
        Me.ButtonCreatePages.Size = New System.Drawing.Size(120, 26)
        Me.ButtonCreatePages.TabIndex = 2
        Me.ButtonCreatePages.Text = "Execute"
        Me.ButtonCreatePages.UseVisualStyleBackColor = True
        '
        'ButtonEndCreatePages
        '
        Me.ButtonEndCreatePages.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonEndCreatePages.Location = New System.Drawing.Point(443, 121)
        Me.ButtonEndCreatePages.Name = "ButtonEndCreatePages"
        Me.ButtonEndCreatePages.Size = New System.Drawing.Size(120, 26)
        Me.ButtonEndCreatePages.TabIndex = 1
        Me.ButtonEndCreatePages.Text = "close"
        Me.ButtonEndCreatePages.UseVisualStyleBackColor = True
        '
        'LabelPLFolder
        '
        Me.LabelPLFolder.AutoSize = True
        Me.LabelPLFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPLFolder.Location = New System.Drawing.Point(10, 9)
        Me.LabelPLFolder.Name = "LabelPLFolder"
        Me.LabelPLFolder.Size = New System.Drawing.Size(51, 20)
        Me.LabelPLFolder.TabIndex = 3
        Me.LabelPLFolder.Text = "Label1"
        '
        'TextBoxPLFolder
        '
        Me.TextBoxPLFolder.BackColor = System.Drawing.SystemColors.Info
        Me.TextBoxPLFolder.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxPLFolder.Location = New System.Drawing.Point(12, 32)
        Me.TextBoxPLFolder.Name = "TextBoxPLFolder"
        Me.TextBoxPLFolder.ReadOnly = True
        Me.TextBoxPLFolder.Size = New System.Drawing.Size(593, 27)
        Me.TextBoxPLFolder.TabIndex = 4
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
        'ButtonCheckPage
        '
        Me.ButtonCheckPage.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCheckPage.Location = New System.Drawing.Point(315, 121)
        Me.ButtonCheckPage.Name = "ButtonCheckPage"
        Me.ButtonCheckPage.Size = New System.Drawing.Size(120, 26)
        Me.ButtonCheckPage.TabIndex = 0
        Me.ButtonCheckPage.Text = "Test"
        Me.ButtonCheckPage.UseVisualStyleBackColor = True
        '
        'ButtonSetHotLink
        '
        Me.ButtonSetHotLink.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSetHotLink.Location = New System.Drawing.Point(59, 121)
        Me.ButtonSetHotLink.Name = "ButtonSetHotLink"
        Me.ButtonSetHotLink.Size = New System.Drawing.Size(120, 26)
        Me.ButtonSetHotLink.TabIndex = 9
        Me.ButtonSetHotLink.Text = "Configuration"
        Me.ButtonSetHotLink.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(622, 267)
        Me.PictureBox1.TabIndex = 10
        Me.PictureBox1.TabStop = False
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(0, 267)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 265)
        Me.Splitter1.TabIndex = 12
        Me.Splitter1.TabStop = False
        '
        'CheckBoxList
        '
        Me.CheckBoxList.AutoSize = True
        Me.CheckBoxList.Location = New System.Drawing.Point(59, 160)
        Me.CheckBoxList.Name = "CheckBoxList"
        Me.CheckBoxList.Size = New System.Drawing.Size(82, 16)
        Me.CheckBoxList.TabIndex = 13
        Me.CheckBoxList.Text = "CheckBox1"
        Me.CheckBoxList.UseVisualStyleBackColor = True
        Me.CheckBoxList.Visible = False
        '
        'TextBoxLogMessage
        '
        Me.TextBoxLogMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBoxLogMessage.Location = New System.Drawing.Point(0, 267)
        Me.TextBoxLogMessage.Multiline = True
        Me.TextBoxLogMessage.Name = "TextBoxLogMessage"
        Me.TextBoxLogMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLogMessage.Size = New System.Drawing.Size(622, 265)
        Me.TextBoxLogMessage.TabIndex = 11
        '
        'frmCreatePages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(622, 532)
        Me.Controls.Add(Me.CheckBoxList)
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.TextBoxLogMessage)
        Me.Controls.Add(Me.ButtonSetHotLink)
        Me.Controls.Add(Me.ButtonCheckPage)
        Me.Controls.Add(Me.TextBoxBookFolder)
        Me.Controls.Add(Me.LabelBookFolder)
        Me.Controls.Add(Me.TextBoxPLFolder)
        Me.Controls.Add(Me.LabelPLFolder)
        Me.Controls.Add(Me.ButtonEndCreatePages)
        Me.Controls.Add(Me.ButtonCreatePages)
        Me.Controls.Add(Me.PictureBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmCreatePages"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Pages"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonCreatePages As System.Windows.Forms.Button
    Friend WithEvents ButtonEndCreatePages As System.Windows.Forms.Button
    Friend WithEvents LabelPLFolder As System.Windows.Forms.Label
    Friend WithEvents TextBoxPLFolder As System.Windows.Forms.TextBox
    Friend WithEvents LabelBookFolder As System.Windows.Forms.Label
    Friend WithEvents TextBoxBookFolder As System.Windows.Forms.TextBox
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonCheckPage As System.Windows.Forms.Button
    Friend WithEvents BackgroundWorker2 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ButtonSetHotLink As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents CheckBoxList As System.Windows.Forms.CheckBox
    Friend WithEvents TextBoxLogMessage As System.Windows.Forms.TextBox
End Class
