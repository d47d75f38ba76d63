<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMargeDB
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
        Me.ButtonMargeDB = New System.Windows.Forms.Button()
        Me.ButtonEnd = New System.Windows.Forms.Button()
        Me.DateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.LabelBackDate = New System.Windows.Forms.Label()
        Me.TextBoxOldDb = New System.Windows.Forms.TextBox()
        Me.LabelOldDb = New System.Windows.Forms.Label()
        Me.LabelNewDB = New System.Windows.Forms.Label()
        Me.TextBoxNewDB = New System.Windows.Forms.TextBox()
        Me.ButtonCreateWorkTable = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonMargeDB
        '
        Me.ButtonMargeDB.Location = New System.Drawing.Point(193, 167)
        Me.ButtonMargeDB.Name = "ButtonMargeDB"
        Me.ButtonMargeDB.Size = New System.Drawing.Size(75, 23)
        Me.ButtonMargeDB.TabIndex = 0
        Me.ButtonMargeDB.Text = "Button1"
        Me.ButtonMargeDB.UseVisualStyleBackColor = True
        '
        'ButtonEnd
        '
        Me.ButtonEnd.Location = New System.Drawing.Point(279, 167)
        Me.ButtonEnd.Name = "ButtonEnd"
        Me.ButtonEnd.Size = New System.Drawing.Size(75, 23)
        Me.ButtonEnd.TabIndex = 1
        Me.ButtonEnd.Text = "Button2"
        Me.ButtonEnd.UseVisualStyleBackColor = True
        '
        'DateTimePicker
        '
        Me.DateTimePicker.Location = New System.Drawing.Point(25, 135)
        Me.DateTimePicker.Name = "DateTimePicker"
        Me.DateTimePicker.Size = New System.Drawing.Size(200, 19)
        Me.DateTimePicker.TabIndex = 9
        '
        'LabelBackDate
        '
        Me.LabelBackDate.AutoSize = True
        Me.LabelBackDate.Location = New System.Drawing.Point(23, 120)
        Me.LabelBackDate.Name = "LabelBackDate"
        Me.LabelBackDate.Size = New System.Drawing.Size(38, 12)
        Me.LabelBackDate.TabIndex = 8
        Me.LabelBackDate.Text = "Label2"
        '
        'TextBoxOldDb
        '
        Me.TextBoxOldDb.Location = New System.Drawing.Point(25, 38)
        Me.TextBoxOldDb.Name = "TextBoxOldDb"
        Me.TextBoxOldDb.Size = New System.Drawing.Size(243, 19)
        Me.TextBoxOldDb.TabIndex = 10
        '
        'LabelOldDb
        '
        Me.LabelOldDb.AutoSize = True
        Me.LabelOldDb.Location = New System.Drawing.Point(23, 23)
        Me.LabelOldDb.Name = "LabelOldDb"
        Me.LabelOldDb.Size = New System.Drawing.Size(38, 12)
        Me.LabelOldDb.TabIndex = 11
        Me.LabelOldDb.Text = "Label1"
        '
        'LabelNewDB
        '
        Me.LabelNewDB.AutoSize = True
        Me.LabelNewDB.Location = New System.Drawing.Point(23, 70)
        Me.LabelNewDB.Name = "LabelNewDB"
        Me.LabelNewDB.Size = New System.Drawing.Size(38, 12)
        Me.LabelNewDB.TabIndex = 12
        Me.LabelNewDB.Text = "Label2"
        '
        'TextBoxNewDB
        '
        Me.TextBoxNewDB.Location = New System.Drawing.Point(25, 85)
        Me.TextBoxNewDB.Name = "TextBoxNewDB"
        Me.TextBoxNewDB.Size = New System.Drawing.Size(243, 19)
        Me.TextBoxNewDB.TabIndex = 13
        '
        'ButtonCreateWorkTable
        '
        Me.ButtonCreateWorkTable.Location = New System.Drawing.Point(102, 167)
        Me.ButtonCreateWorkTable.Name = "ButtonCreateWorkTable"
        Me.ButtonCreateWorkTable.Size = New System.Drawing.Size(75, 23)
        Me.ButtonCreateWorkTable.TabIndex = 14
        Me.ButtonCreateWorkTable.Text = "Button1"
        Me.ButtonCreateWorkTable.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 203)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(366, 23)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(136, 18)
        Me.ToolStripStatusLabel1.Text = "ToolStripStatusLabel1"
        '
        'frmMargeDB
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 226)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ButtonCreateWorkTable)
        Me.Controls.Add(Me.TextBoxNewDB)
        Me.Controls.Add(Me.LabelNewDB)
        Me.Controls.Add(Me.LabelOldDb)
        Me.Controls.Add(Me.TextBoxOldDb)
        Me.Controls.Add(Me.DateTimePicker)
        Me.Controls.Add(Me.LabelBackDate)
        Me.Controls.Add(Me.ButtonEnd)
        Me.Controls.Add(Me.ButtonMargeDB)
        Me.Name = "frmMargeDB"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmMargeDB"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ButtonMargeDB As Button
    Friend WithEvents ButtonEnd As Button
    Friend WithEvents DateTimePicker As DateTimePicker
    Friend WithEvents LabelBackDate As Label
    Friend WithEvents TextBoxOldDb As TextBox
    Friend WithEvents LabelOldDb As Label
    Friend WithEvents LabelNewDB As Label
    Friend WithEvents TextBoxNewDB As TextBox
    Friend WithEvents ButtonCreateWorkTable As Button
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
End Class
