<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSVGDivideTextNode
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxSVGInDir = New System.Windows.Forms.TextBox()
        Me.TextBoxSVGOutDir = New System.Windows.Forms.TextBox()
        Me.ButtonGetSVGInDir = New System.Windows.Forms.Button()
        Me.ButtonGetSVGOutDir = New System.Windows.Forms.Button()
        Me.ButtonSVGDivideTextNode = New System.Windows.Forms.Button()
        Me.ButtonSVGDivideTextNodeEnd = New System.Windows.Forms.Button()
        Me.LabelSVGOutDir = New System.Windows.Forms.Label()
        Me.LabelSVGInDir = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.TextBoxLogMessage = New System.Windows.Forms.TextBox()
        Me.LabelDivideTextNodeLogDir = New System.Windows.Forms.Label()
        Me.TextBoxDivideTextNodeLogDir = New System.Windows.Forms.TextBox()
        Me.ButtonGetDivideTextNodeLogDir = New System.Windows.Forms.Button()
        Me.TextBoxDivideTextNodeStrings = New System.Windows.Forms.TextBox()
        Me.LabelDivideTextNodeStrings = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TextBoxSVGInDir
        '
        Me.TextBoxSVGInDir.Location = New System.Drawing.Point(40, 31)
        Me.TextBoxSVGInDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxSVGInDir.Name = "TextBoxSVGInDir"
        Me.TextBoxSVGInDir.Size = New System.Drawing.Size(898, 23)
        Me.TextBoxSVGInDir.TabIndex = 0
        '
        'TextBoxSVGOutDir
        '
        Me.TextBoxSVGOutDir.Location = New System.Drawing.Point(40, 88)
        Me.TextBoxSVGOutDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxSVGOutDir.Name = "TextBoxSVGOutDir"
        Me.TextBoxSVGOutDir.Size = New System.Drawing.Size(898, 23)
        Me.TextBoxSVGOutDir.TabIndex = 1
        '
        'ButtonGetSVGInDir
        '
        Me.ButtonGetSVGInDir.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonGetSVGInDir.Location = New System.Drawing.Point(946, 31)
        Me.ButtonGetSVGInDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetSVGInDir.Name = "ButtonGetSVGInDir"
        Me.ButtonGetSVGInDir.Size = New System.Drawing.Size(87, 23)
        Me.ButtonGetSVGInDir.TabIndex = 3
        Me.ButtonGetSVGInDir.Text = "Button1"
        Me.ButtonGetSVGInDir.UseVisualStyleBackColor = True
        '
        'ButtonGetSVGOutDir
        '
        Me.ButtonGetSVGOutDir.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonGetSVGOutDir.Location = New System.Drawing.Point(948, 88)
        Me.ButtonGetSVGOutDir.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetSVGOutDir.Name = "ButtonGetSVGOutDir"
        Me.ButtonGetSVGOutDir.Size = New System.Drawing.Size(87, 23)
        Me.ButtonGetSVGOutDir.TabIndex = 4
        Me.ButtonGetSVGOutDir.Text = "Button2"
        Me.ButtonGetSVGOutDir.UseVisualStyleBackColor = True
        '
        'ButtonSVGDivideTextNode
        '
        Me.ButtonSVGDivideTextNode.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSVGDivideTextNode.Location = New System.Drawing.Point(853, 231)
        Me.ButtonSVGDivideTextNode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonSVGDivideTextNode.Name = "ButtonSVGDivideTextNode"
        Me.ButtonSVGDivideTextNode.Size = New System.Drawing.Size(87, 29)
        Me.ButtonSVGDivideTextNode.TabIndex = 5
        Me.ButtonSVGDivideTextNode.Text = "Button3"
        Me.ButtonSVGDivideTextNode.UseVisualStyleBackColor = True
        '
        'ButtonSVGDivideTextNodeEnd
        '
        Me.ButtonSVGDivideTextNodeEnd.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonSVGDivideTextNodeEnd.Location = New System.Drawing.Point(947, 231)
        Me.ButtonSVGDivideTextNodeEnd.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonSVGDivideTextNodeEnd.Name = "ButtonSVGDivideTextNodeEnd"
        Me.ButtonSVGDivideTextNodeEnd.Size = New System.Drawing.Size(87, 29)
        Me.ButtonSVGDivideTextNodeEnd.TabIndex = 6
        Me.ButtonSVGDivideTextNodeEnd.Text = "Close"
        Me.ButtonSVGDivideTextNodeEnd.UseVisualStyleBackColor = True
        '
        'LabelSVGOutDir
        '
        Me.LabelSVGOutDir.AutoSize = True
        Me.LabelSVGOutDir.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSVGOutDir.Location = New System.Drawing.Point(40, 68)
        Me.LabelSVGOutDir.Name = "LabelSVGOutDir"
        Me.LabelSVGOutDir.Size = New System.Drawing.Size(45, 15)
        Me.LabelSVGOutDir.TabIndex = 7
        Me.LabelSVGOutDir.Text = "Label1"
        '
        'LabelSVGInDir
        '
        Me.LabelSVGInDir.AutoSize = True
        Me.LabelSVGInDir.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSVGInDir.Location = New System.Drawing.Point(40, 12)
        Me.LabelSVGInDir.Name = "LabelSVGInDir"
        Me.LabelSVGInDir.Size = New System.Drawing.Size(45, 15)
        Me.LabelSVGInDir.TabIndex = 8
        Me.LabelSVGInDir.Text = "Label2"
        '
        'TextBoxLogMessage
        '
        Me.TextBoxLogMessage.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxLogMessage.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TextBoxLogMessage.Location = New System.Drawing.Point(0, 281)
        Me.TextBoxLogMessage.Multiline = True
        Me.TextBoxLogMessage.Name = "TextBoxLogMessage"
        Me.TextBoxLogMessage.ReadOnly = True
        Me.TextBoxLogMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxLogMessage.Size = New System.Drawing.Size(1062, 146)
        Me.TextBoxLogMessage.TabIndex = 9
        '
        'LabelDivideTextNodeLogDir
        '
        Me.LabelDivideTextNodeLogDir.AutoSize = True
        Me.LabelDivideTextNodeLogDir.Location = New System.Drawing.Point(40, 126)
        Me.LabelDivideTextNodeLogDir.Name = "LabelDivideTextNodeLogDir"
        Me.LabelDivideTextNodeLogDir.Size = New System.Drawing.Size(45, 15)
        Me.LabelDivideTextNodeLogDir.TabIndex = 10
        Me.LabelDivideTextNodeLogDir.Text = "Label1"
        '
        'TextBoxDivideTextNodeLogDir
        '
        Me.TextBoxDivideTextNodeLogDir.Location = New System.Drawing.Point(40, 145)
        Me.TextBoxDivideTextNodeLogDir.Name = "TextBoxDivideTextNodeLogDir"
        Me.TextBoxDivideTextNodeLogDir.Size = New System.Drawing.Size(898, 23)
        Me.TextBoxDivideTextNodeLogDir.TabIndex = 11
        '
        'ButtonGetDivideTextNodeLogDir
        '
        Me.ButtonGetDivideTextNodeLogDir.Location = New System.Drawing.Point(948, 145)
        Me.ButtonGetDivideTextNodeLogDir.Name = "ButtonGetDivideTextNodeLogDir"
        Me.ButtonGetDivideTextNodeLogDir.Size = New System.Drawing.Size(87, 23)
        Me.ButtonGetDivideTextNodeLogDir.TabIndex = 12
        Me.ButtonGetDivideTextNodeLogDir.Text = "Button1"
        Me.ButtonGetDivideTextNodeLogDir.UseVisualStyleBackColor = True
        '
        'TextBoxDivideTextNodeStrings
        '
        Me.TextBoxDivideTextNodeStrings.Location = New System.Drawing.Point(40, 212)
        Me.TextBoxDivideTextNodeStrings.Name = "TextBoxDivideTextNodeStrings"
        Me.TextBoxDivideTextNodeStrings.Size = New System.Drawing.Size(199, 23)
        Me.TextBoxDivideTextNodeStrings.TabIndex = 13
        '
        'LabelDivideTextNodeStrings
        '
        Me.LabelDivideTextNodeStrings.AutoSize = True
        Me.LabelDivideTextNodeStrings.Location = New System.Drawing.Point(40, 190)
        Me.LabelDivideTextNodeStrings.Name = "LabelDivideTextNodeStrings"
        Me.LabelDivideTextNodeStrings.Size = New System.Drawing.Size(45, 15)
        Me.LabelDivideTextNodeStrings.TabIndex = 14
        Me.LabelDivideTextNodeStrings.Text = "Label2"
        '
        'frmSVGDivideTextNode
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1062, 427)
        Me.Controls.Add(Me.LabelDivideTextNodeStrings)
        Me.Controls.Add(Me.TextBoxDivideTextNodeStrings)
        Me.Controls.Add(Me.ButtonGetDivideTextNodeLogDir)
        Me.Controls.Add(Me.TextBoxDivideTextNodeLogDir)
        Me.Controls.Add(Me.LabelDivideTextNodeLogDir)
        Me.Controls.Add(Me.TextBoxLogMessage)
        Me.Controls.Add(Me.LabelSVGInDir)
        Me.Controls.Add(Me.LabelSVGOutDir)
        Me.Controls.Add(Me.ButtonSVGDivideTextNodeEnd)
        Me.Controls.Add(Me.ButtonSVGDivideTextNode)
        Me.Controls.Add(Me.ButtonGetSVGOutDir)
        Me.Controls.Add(Me.ButtonGetSVGInDir)
        Me.Controls.Add(Me.TextBoxSVGOutDir)
        Me.Controls.Add(Me.TextBoxSVGInDir)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmSVGDivideTextNode"
        Me.Text = "frmDivideTextNode"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxSVGInDir As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxSVGOutDir As System.Windows.Forms.TextBox
    Friend WithEvents ButtonGetSVGInDir As System.Windows.Forms.Button
    Friend WithEvents ButtonGetSVGOutDir As System.Windows.Forms.Button
    Friend WithEvents ButtonSVGDivideTextNode As System.Windows.Forms.Button
    Friend WithEvents ButtonSVGDivideTextNodeEnd As System.Windows.Forms.Button
    Friend WithEvents LabelSVGOutDir As System.Windows.Forms.Label
    Friend WithEvents LabelSVGInDir As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TextBoxLogMessage As System.Windows.Forms.TextBox
    Friend WithEvents LabelDivideTextNodeLogDir As Windows.Forms.Label
    Friend WithEvents TextBoxDivideTextNodeLogDir As Windows.Forms.TextBox
    Friend WithEvents ButtonGetDivideTextNodeLogDir As Windows.Forms.Button
    Friend WithEvents TextBoxDivideTextNodeStrings As Windows.Forms.TextBox
    Friend WithEvents LabelDivideTextNodeStrings As Windows.Forms.Label
End Class
