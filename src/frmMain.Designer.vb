<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreatePagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateIndexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CreateFolderBookToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SVGDivideTextNodeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HotLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HotLinkSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaintenanceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DBBackUpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MargeDBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MultiPublisherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutBrideliaPublisherToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.ToolToolStripMenuItem, Me.OptionToolStripMenuItem, Me.MaintenanceToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(509, 26)
        Me.MenuStrip1.TabIndex = 8
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EndToolStripMenuItem})
        Me.FileToolStripMenuItem.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(85, 22)
        Me.FileToolStripMenuItem.Text = "ファイル(&F)"
        '
        'EndToolStripMenuItem
        '
        Me.EndToolStripMenuItem.Name = "EndToolStripMenuItem"
        Me.EndToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EndToolStripMenuItem.Text = "終了(&X)"
        '
        'ToolToolStripMenuItem
        '
        Me.ToolToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreatePagesToolStripMenuItem, Me.CreateIndexToolStripMenuItem, Me.CreateFolderBookToolStripMenuItem, Me.SVGDivideTextNodeToolStripMenuItem, Me.HotLinkToolStripMenuItem})
        Me.ToolToolStripMenuItem.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ToolToolStripMenuItem.Name = "ToolToolStripMenuItem"
        Me.ToolToolStripMenuItem.Size = New System.Drawing.Size(84, 22)
        Me.ToolToolStripMenuItem.Text = "HotLink(&H)"
        '
        'CreatePagesToolStripMenuItem
        '
        Me.CreatePagesToolStripMenuItem.Name = "CreatePagesToolStripMenuItem"
        Me.CreatePagesToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.CreatePagesToolStripMenuItem.Text = "ﾍﾟｰｼﾞ作成(&h)"
        Me.CreatePagesToolStripMenuItem.Visible = False
        '
        'CreateIndexToolStripMenuItem
        '
        Me.CreateIndexToolStripMenuItem.Name = "CreateIndexToolStripMenuItem"
        Me.CreateIndexToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.CreateIndexToolStripMenuItem.Text = "目次作成(&I)"
        Me.CreateIndexToolStripMenuItem.Visible = False
        '
        'CreateFolderBookToolStripMenuItem
        '
        Me.CreateFolderBookToolStripMenuItem.Name = "CreateFolderBookToolStripMenuItem"
        Me.CreateFolderBookToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.CreateFolderBookToolStripMenuItem.Text = "ﾌｫﾙﾀﾞ単位ﾌﾞｯｸ(&b)"
        Me.CreateFolderBookToolStripMenuItem.Visible = False
        '
        'SVGDivideTextNodeToolStripMenuItem
        '
        Me.SVGDivideTextNodeToolStripMenuItem.Name = "SVGDivideTextNodeToolStripMenuItem"
        Me.SVGDivideTextNodeToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SVGDivideTextNodeToolStripMenuItem.Text = "SVG分割文字列処理(&d)"
        Me.SVGDivideTextNodeToolStripMenuItem.Visible = False
        '
        'HotLinkToolStripMenuItem
        '
        Me.HotLinkToolStripMenuItem.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.HotLinkToolStripMenuItem.Name = "HotLinkToolStripMenuItem"
        Me.HotLinkToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.HotLinkToolStripMenuItem.Text = "HotLink"
        '
        'OptionToolStripMenuItem
        '
        Me.OptionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HotLinkSettingToolStripMenuItem})
        Me.OptionToolStripMenuItem.Name = "OptionToolStripMenuItem"
        Me.OptionToolStripMenuItem.Size = New System.Drawing.Size(80, 22)
        Me.OptionToolStripMenuItem.Text = "オプション(&O)"
        '
        'HotLinkSettingToolStripMenuItem
        '
        Me.HotLinkSettingToolStripMenuItem.Name = "HotLinkSettingToolStripMenuItem"
        Me.HotLinkSettingToolStripMenuItem.Size = New System.Drawing.Size(157, 22)
        Me.HotLinkSettingToolStripMenuItem.Text = "HotLink仕様(&H)"
        '
        'MaintenanceToolStripMenuItem
        '
        Me.MaintenanceToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DBBackUpToolStripMenuItem, Me.MargeDBToolStripMenuItem, Me.MultiPublisherToolStripMenuItem})
        Me.MaintenanceToolStripMenuItem.Name = "MaintenanceToolStripMenuItem"
        Me.MaintenanceToolStripMenuItem.Size = New System.Drawing.Size(91, 22)
        Me.MaintenanceToolStripMenuItem.Text = "メンテナンス(M)"
        '
        'DBBackUpToolStripMenuItem
        '
        Me.DBBackUpToolStripMenuItem.Name = "DBBackUpToolStripMenuItem"
        Me.DBBackUpToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.DBBackUpToolStripMenuItem.Text = "ﾃﾞｰﾀﾍﾞｰｽバックアップ"
        '
        'MargeDBToolStripMenuItem
        '
        Me.MargeDBToolStripMenuItem.Name = "MargeDBToolStripMenuItem"
        Me.MargeDBToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.MargeDBToolStripMenuItem.Text = "マージDB"
        '
        'MultiPublisherToolStripMenuItem
        '
        Me.MultiPublisherToolStripMenuItem.Name = "MultiPublisherToolStripMenuItem"
        Me.MultiPublisherToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.MultiPublisherToolStripMenuItem.Text = "マルチPublisher"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutBrideliaPublisherToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(65, 22)
        Me.HelpToolStripMenuItem.Text = "ヘルプ(&H)"
        '
        'AboutBrideliaPublisherToolStripMenuItem
        '
        Me.AboutBrideliaPublisherToolStripMenuItem.Name = "AboutBrideliaPublisherToolStripMenuItem"
        Me.AboutBrideliaPublisherToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.AboutBrideliaPublisherToolStripMenuItem.Text = "bridelia Publisherについて"
        '
        'BackgroundWorker1
        '
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(509, 266)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreatePagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HotLinkSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateIndexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutBrideliaPublisherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreateFolderBookToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents MaintenanceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DBBackUpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MargeDBToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MultiPublisherToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SVGDivideTextNodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HotLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
