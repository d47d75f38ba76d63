Partial Class frmHotLinkSet
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHotLinkSet))
        Me.ButtonHotLinkSet = New System.Windows.Forms.Button()
        Me.ColorDialog = New System.Windows.Forms.ColorDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBoxOptionItem = New System.Windows.Forms.GroupBox()
        Me.RadioButtonOptionItem2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonOptionItem1 = New System.Windows.Forms.RadioButton()
        Me.LabelExceptFontSize = New System.Windows.Forms.Label()
        Me.LabelExceptFontType = New System.Windows.Forms.Label()
        Me.ButtonFontSizeEdit = New System.Windows.Forms.Button()
        Me.ButtonFontTypeEdit = New System.Windows.Forms.Button()
        Me.CheckedListBoxFontSize = New System.Windows.Forms.CheckedListBox()
        Me.CheckedListBoxFontType = New System.Windows.Forms.CheckedListBox()
        Me.GroupBoxLinkItem = New System.Windows.Forms.GroupBox()
        Me.RadioButtonLinkItem2 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonLinkItem1 = New System.Windows.Forms.RadioButton()
        Me.CheckBoxCreateHotLinkErrLog = New System.Windows.Forms.CheckBox()
        Me.TextBoxSetCallOutColor = New System.Windows.Forms.TextBox()
        Me.LabelDefaultCRMode = New System.Windows.Forms.Label()
        Me.ComboBoxDefaultCRMode = New System.Windows.Forms.ComboBox()
        Me.LabelSetCallOutColor = New System.Windows.Forms.Label()
        Me.ButtonSetCallOutColor = New System.Windows.Forms.Button()
        Me.GroupBoxCheckItems = New System.Windows.Forms.GroupBox()
        Me.TextBoxIDCategory = New System.Windows.Forms.TextBox()
        Me.CheckBoxIDCategory = New System.Windows.Forms.CheckBox()
        Me.CheckBoxZip = New System.Windows.Forms.CheckBox()
        Me.CheckBoxCopySWF = New System.Windows.Forms.CheckBox()
        Me.CheckBoxEncodeUTF8 = New System.Windows.Forms.CheckBox()
        Me.SetLinkIllustNo = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUseLocalDTD = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAddFontfamily = New System.Windows.Forms.CheckBox()
        Me.CheckBoxTspanDivide = New System.Windows.Forms.CheckBox()
        Me.CheckBoxDblClickToSC = New System.Windows.Forms.CheckBox()
        Me.CheckBoxAddIDPage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxConvNarrowCase = New System.Windows.Forms.CheckBox()
        Me.CheckBoxInsertMODFile = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoUpdatePage = New System.Windows.Forms.CheckBox()
        Me.CheckBoxNoParts = New System.Windows.Forms.CheckBox()
        Me.LabelNGCComment = New System.Windows.Forms.Label()
        Me.LabelOKCComment = New System.Windows.Forms.Label()
        Me.TextBoxNGCharacters = New System.Windows.Forms.TextBox()
        Me.LabelNGCharacters = New System.Windows.Forms.Label()
        Me.TextBoxOKCharacters = New System.Windows.Forms.TextBox()
        Me.LabelOKCharacters = New System.Windows.Forms.Label()
        Me.TextBoxDelimiterCharacters = New System.Windows.Forms.TextBox()
        Me.LabelDelimiterCharacters = New System.Windows.Forms.Label()
        Me.GroupBoxMarge = New System.Windows.Forms.GroupBox()
        Me.LabelMargeRangeY = New System.Windows.Forms.Label()
        Me.LabelMargeRangeX = New System.Windows.Forms.Label()
        Me.TextBoxMargeRangeY = New System.Windows.Forms.TextBox()
        Me.TextBoxMargeRangeX = New System.Windows.Forms.TextBox()
        Me.CheckBoxMarge = New System.Windows.Forms.CheckBox()
        Me.GroupBoxLength = New System.Windows.Forms.GroupBox()
        Me.LabelMaxLength = New System.Windows.Forms.Label()
        Me.LabelMinLength = New System.Windows.Forms.Label()
        Me.TextBoxMaxLength = New System.Windows.Forms.TextBox()
        Me.TextBoxMINLength = New System.Windows.Forms.TextBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.ButtonDownPDFFolder = New System.Windows.Forms.Button()
        Me.ButtonUpPDFFolder = New System.Windows.Forms.Button()
        Me.ButtonRemovePDFFolder = New System.Windows.Forms.Button()
        Me.ButtonAddPDFFolder = New System.Windows.Forms.Button()
        Me.LabelPDFFolderList = New System.Windows.Forms.Label()
        Me.ListBoxPDFFolder = New System.Windows.Forms.ListBox()
        Me.ButtonGetIndexAddFolder = New System.Windows.Forms.Button()
        Me.TextBoxIndexAddFolder = New System.Windows.Forms.TextBox()
        Me.LabelIndexAddFolder = New System.Windows.Forms.Label()
        Me.ButtonDownSWFFolder = New System.Windows.Forms.Button()
        Me.ButtonUpSWFFolder = New System.Windows.Forms.Button()
        Me.ButtonRemoveSWFFolder = New System.Windows.Forms.Button()
        Me.ButtonAddSWFFolder = New System.Windows.Forms.Button()
        Me.LabelSWFFolderList = New System.Windows.Forms.Label()
        Me.ListBoxSWFFolder = New System.Windows.Forms.ListBox()
        Me.CheckBoxNoDateINDEXFolder = New System.Windows.Forms.CheckBox()
        Me.ButtonGetBatchDefFile = New System.Windows.Forms.Button()
        Me.LabelBatchDefFile = New System.Windows.Forms.Label()
        Me.TextBoxBatchDefFile = New System.Windows.Forms.TextBox()
        Me.ButtonSrcAdjust = New System.Windows.Forms.Button()
        Me.CheckBoxNoDatePLFolder = New System.Windows.Forms.CheckBox()
        Me.CheckBoxLostIllust = New System.Windows.Forms.CheckBox()
        Me.LabelNoImageFile = New System.Windows.Forms.Label()
        Me.LabelNoIllustFile = New System.Windows.Forms.Label()
        Me.CheckBoxNoIllust = New System.Windows.Forms.CheckBox()
        Me.TextBoxNoImageFileName = New System.Windows.Forms.TextBox()
        Me.ButtonGetNoImageFile = New System.Windows.Forms.Button()
        Me.ButtonGetBookFolder = New System.Windows.Forms.Button()
        Me.TextBoxBookFolder = New System.Windows.Forms.TextBox()
        Me.LabelBookFolder = New System.Windows.Forms.Label()
        Me.ButtonGetIndexFolder = New System.Windows.Forms.Button()
        Me.TextBoxIndexFolder = New System.Windows.Forms.TextBox()
        Me.LabelIndexFolder = New System.Windows.Forms.Label()
        Me.ButtonDownIllustFolder = New System.Windows.Forms.Button()
        Me.ButtonUpIllustFolder = New System.Windows.Forms.Button()
        Me.ButtonRemoveIllustFolder = New System.Windows.Forms.Button()
        Me.ButtonAddIllustFolder = New System.Windows.Forms.Button()
        Me.LabelIllustFolderList = New System.Windows.Forms.Label()
        Me.ListBoxIllustFolder = New System.Windows.Forms.ListBox()
        Me.ButtonGetPLFolder = New System.Windows.Forms.Button()
        Me.TextBoxPLFolder = New System.Windows.Forms.TextBox()
        Me.LabelPLFolder = New System.Windows.Forms.Label()
        Me.ButtonGetPLDefinitionXML = New System.Windows.Forms.Button()
        Me.LabelPLDefinitionXML = New System.Windows.Forms.Label()
        Me.TextBoxPLDefinitionXML = New System.Windows.Forms.TextBox()
        Me.TabControlHotLinkSet = New System.Windows.Forms.TabControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LabelPassword = New System.Windows.Forms.Label()
        Me.LabelLoginID = New System.Windows.Forms.Label()
        Me.TextBoxPassword = New System.Windows.Forms.TextBox()
        Me.TextBoxLoginID = New System.Windows.Forms.TextBox()
        Me.ButtonCheckConnectDB = New System.Windows.Forms.Button()
        Me.CheckBoxIndexCheck = New System.Windows.Forms.CheckBox()
        Me.CheckBoxUseOption = New System.Windows.Forms.CheckBox()
        Me.LabelInstanceCode = New System.Windows.Forms.Label()
        Me.TextBoxInstanceCode = New System.Windows.Forms.TextBox()
        Me.TextBoxComputerName = New System.Windows.Forms.TextBox()
        Me.LabelComputerName = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.TabPage2.SuspendLayout()
        Me.GroupBoxOptionItem.SuspendLayout()
        Me.GroupBoxLinkItem.SuspendLayout()
        Me.GroupBoxCheckItems.SuspendLayout()
        Me.GroupBoxMarge.SuspendLayout()
        Me.GroupBoxLength.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControlHotLinkSet.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonHotLinkSet
        '
        Me.ButtonHotLinkSet.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonHotLinkSet.Location = New System.Drawing.Point(573, 975)
        Me.ButtonHotLinkSet.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonHotLinkSet.Name = "ButtonHotLinkSet"
        Me.ButtonHotLinkSet.Size = New System.Drawing.Size(69, 35)
        Me.ButtonHotLinkSet.TabIndex = 64
        Me.ButtonHotLinkSet.Text = "Button1"
        Me.ButtonHotLinkSet.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.FileName = "OpenFileDialog1"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Location = New System.Drawing.Point(649, 975)
        Me.ButtonCancel.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(69, 35)
        Me.ButtonCancel.TabIndex = 65
        Me.ButtonCancel.Text = "Button2"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBoxOptionItem)
        Me.TabPage2.Controls.Add(Me.LabelExceptFontSize)
        Me.TabPage2.Controls.Add(Me.LabelExceptFontType)
        Me.TabPage2.Controls.Add(Me.ButtonFontSizeEdit)
        Me.TabPage2.Controls.Add(Me.ButtonFontTypeEdit)
        Me.TabPage2.Controls.Add(Me.CheckedListBoxFontSize)
        Me.TabPage2.Controls.Add(Me.CheckedListBoxFontType)
        Me.TabPage2.Controls.Add(Me.GroupBoxLinkItem)
        Me.TabPage2.Controls.Add(Me.CheckBoxCreateHotLinkErrLog)
        Me.TabPage2.Controls.Add(Me.TextBoxSetCallOutColor)
        Me.TabPage2.Controls.Add(Me.LabelDefaultCRMode)
        Me.TabPage2.Controls.Add(Me.ComboBoxDefaultCRMode)
        Me.TabPage2.Controls.Add(Me.LabelSetCallOutColor)
        Me.TabPage2.Controls.Add(Me.ButtonSetCallOutColor)
        Me.TabPage2.Controls.Add(Me.GroupBoxCheckItems)
        Me.TabPage2.Controls.Add(Me.LabelNGCComment)
        Me.TabPage2.Controls.Add(Me.LabelOKCComment)
        Me.TabPage2.Controls.Add(Me.TextBoxNGCharacters)
        Me.TabPage2.Controls.Add(Me.LabelNGCharacters)
        Me.TabPage2.Controls.Add(Me.TextBoxOKCharacters)
        Me.TabPage2.Controls.Add(Me.LabelOKCharacters)
        Me.TabPage2.Controls.Add(Me.TextBoxDelimiterCharacters)
        Me.TabPage2.Controls.Add(Me.LabelDelimiterCharacters)
        Me.TabPage2.Controls.Add(Me.GroupBoxMarge)
        Me.TabPage2.Controls.Add(Me.GroupBoxLength)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage2.Size = New System.Drawing.Size(716, 937)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBoxOptionItem
        '
        Me.GroupBoxOptionItem.Controls.Add(Me.RadioButtonOptionItem2)
        Me.GroupBoxOptionItem.Controls.Add(Me.RadioButtonOptionItem1)
        Me.GroupBoxOptionItem.Location = New System.Drawing.Point(19, 411)
        Me.GroupBoxOptionItem.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxOptionItem.Name = "GroupBoxOptionItem"
        Me.GroupBoxOptionItem.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxOptionItem.Size = New System.Drawing.Size(260, 56)
        Me.GroupBoxOptionItem.TabIndex = 70
        Me.GroupBoxOptionItem.TabStop = False
        Me.GroupBoxOptionItem.Text = "OptionItem"
        '
        'RadioButtonOptionItem2
        '
        Me.RadioButtonOptionItem2.AutoSize = True
        Me.RadioButtonOptionItem2.Location = New System.Drawing.Point(131, 21)
        Me.RadioButtonOptionItem2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonOptionItem2.Name = "RadioButtonOptionItem2"
        Me.RadioButtonOptionItem2.Size = New System.Drawing.Size(103, 19)
        Me.RadioButtonOptionItem2.TabIndex = 1
        Me.RadioButtonOptionItem2.TabStop = True
        Me.RadioButtonOptionItem2.Text = "RadioButton2"
        Me.RadioButtonOptionItem2.UseVisualStyleBackColor = True
        '
        'RadioButtonOptionItem1
        '
        Me.RadioButtonOptionItem1.AutoSize = True
        Me.RadioButtonOptionItem1.Location = New System.Drawing.Point(7, 22)
        Me.RadioButtonOptionItem1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonOptionItem1.Name = "RadioButtonOptionItem1"
        Me.RadioButtonOptionItem1.Size = New System.Drawing.Size(103, 19)
        Me.RadioButtonOptionItem1.TabIndex = 0
        Me.RadioButtonOptionItem1.TabStop = True
        Me.RadioButtonOptionItem1.Text = "RadioButton1"
        Me.RadioButtonOptionItem1.UseVisualStyleBackColor = True
        '
        'LabelExceptFontSize
        '
        Me.LabelExceptFontSize.AutoSize = True
        Me.LabelExceptFontSize.Location = New System.Drawing.Point(320, 548)
        Me.LabelExceptFontSize.Name = "LabelExceptFontSize"
        Me.LabelExceptFontSize.Size = New System.Drawing.Size(106, 15)
        Me.LabelExceptFontSize.TabIndex = 69
        Me.LabelExceptFontSize.Text = "lbExceptFontSize"
        '
        'LabelExceptFontType
        '
        Me.LabelExceptFontType.AutoSize = True
        Me.LabelExceptFontType.Location = New System.Drawing.Point(22, 548)
        Me.LabelExceptFontType.Name = "LabelExceptFontType"
        Me.LabelExceptFontType.Size = New System.Drawing.Size(110, 15)
        Me.LabelExceptFontType.TabIndex = 68
        Me.LabelExceptFontType.Text = "lbExceptFontType"
        '
        'ButtonFontSizeEdit
        '
        Me.ButtonFontSizeEdit.Location = New System.Drawing.Point(518, 568)
        Me.ButtonFontSizeEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonFontSizeEdit.Name = "ButtonFontSizeEdit"
        Me.ButtonFontSizeEdit.Size = New System.Drawing.Size(70, 29)
        Me.ButtonFontSizeEdit.TabIndex = 68
        Me.ButtonFontSizeEdit.Text = "Button4"
        Me.ButtonFontSizeEdit.UseVisualStyleBackColor = True
        '
        'ButtonFontTypeEdit
        '
        Me.ButtonFontTypeEdit.Location = New System.Drawing.Point(225, 568)
        Me.ButtonFontTypeEdit.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonFontTypeEdit.Name = "ButtonFontTypeEdit"
        Me.ButtonFontTypeEdit.Size = New System.Drawing.Size(70, 29)
        Me.ButtonFontTypeEdit.TabIndex = 66
        Me.ButtonFontTypeEdit.Text = "Button3"
        Me.ButtonFontTypeEdit.UseVisualStyleBackColor = True
        '
        'CheckedListBoxFontSize
        '
        Me.CheckedListBoxFontSize.FormattingEnabled = True
        Me.CheckedListBoxFontSize.Location = New System.Drawing.Point(311, 568)
        Me.CheckedListBoxFontSize.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckedListBoxFontSize.Name = "CheckedListBoxFontSize"
        Me.CheckedListBoxFontSize.Size = New System.Drawing.Size(199, 76)
        Me.CheckedListBoxFontSize.TabIndex = 67
        '
        'CheckedListBoxFontType
        '
        Me.CheckedListBoxFontType.FormattingEnabled = True
        Me.CheckedListBoxFontType.Location = New System.Drawing.Point(19, 568)
        Me.CheckedListBoxFontType.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckedListBoxFontType.Name = "CheckedListBoxFontType"
        Me.CheckedListBoxFontType.Size = New System.Drawing.Size(199, 76)
        Me.CheckedListBoxFontType.TabIndex = 65
        '
        'GroupBoxLinkItem
        '
        Me.GroupBoxLinkItem.Controls.Add(Me.RadioButtonLinkItem2)
        Me.GroupBoxLinkItem.Controls.Add(Me.RadioButtonLinkItem1)
        Me.GroupBoxLinkItem.Location = New System.Drawing.Point(19, 351)
        Me.GroupBoxLinkItem.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxLinkItem.Name = "GroupBoxLinkItem"
        Me.GroupBoxLinkItem.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxLinkItem.Size = New System.Drawing.Size(260, 52)
        Me.GroupBoxLinkItem.TabIndex = 64
        Me.GroupBoxLinkItem.TabStop = False
        Me.GroupBoxLinkItem.Text = "LinkItem"
        '
        'RadioButtonLinkItem2
        '
        Me.RadioButtonLinkItem2.AutoSize = True
        Me.RadioButtonLinkItem2.Location = New System.Drawing.Point(131, 22)
        Me.RadioButtonLinkItem2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonLinkItem2.Name = "RadioButtonLinkItem2"
        Me.RadioButtonLinkItem2.Size = New System.Drawing.Size(103, 19)
        Me.RadioButtonLinkItem2.TabIndex = 1
        Me.RadioButtonLinkItem2.TabStop = True
        Me.RadioButtonLinkItem2.Text = "RadioButton2"
        Me.RadioButtonLinkItem2.UseVisualStyleBackColor = True
        '
        'RadioButtonLinkItem1
        '
        Me.RadioButtonLinkItem1.AutoSize = True
        Me.RadioButtonLinkItem1.Location = New System.Drawing.Point(7, 22)
        Me.RadioButtonLinkItem1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.RadioButtonLinkItem1.Name = "RadioButtonLinkItem1"
        Me.RadioButtonLinkItem1.Size = New System.Drawing.Size(103, 19)
        Me.RadioButtonLinkItem1.TabIndex = 0
        Me.RadioButtonLinkItem1.TabStop = True
        Me.RadioButtonLinkItem1.Text = "RadioButton1"
        Me.RadioButtonLinkItem1.UseVisualStyleBackColor = True
        '
        'CheckBoxCreateHotLinkErrLog
        '
        Me.CheckBoxCreateHotLinkErrLog.AutoSize = True
        Me.CheckBoxCreateHotLinkErrLog.Location = New System.Drawing.Point(311, 516)
        Me.CheckBoxCreateHotLinkErrLog.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxCreateHotLinkErrLog.Name = "CheckBoxCreateHotLinkErrLog"
        Me.CheckBoxCreateHotLinkErrLog.Size = New System.Drawing.Size(148, 19)
        Me.CheckBoxCreateHotLinkErrLog.TabIndex = 63
        Me.CheckBoxCreateHotLinkErrLog.Text = "CreateHotLinkErrLog"
        Me.CheckBoxCreateHotLinkErrLog.UseVisualStyleBackColor = True
        Me.CheckBoxCreateHotLinkErrLog.Visible = False
        '
        'TextBoxSetCallOutColor
        '
        Me.TextBoxSetCallOutColor.Location = New System.Drawing.Point(19, 271)
        Me.TextBoxSetCallOutColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxSetCallOutColor.Name = "TextBoxSetCallOutColor"
        Me.TextBoxSetCallOutColor.Size = New System.Drawing.Size(150, 23)
        Me.TextBoxSetCallOutColor.TabIndex = 58
        '
        'LabelDefaultCRMode
        '
        Me.LabelDefaultCRMode.AutoSize = True
        Me.LabelDefaultCRMode.Location = New System.Drawing.Point(16, 314)
        Me.LabelDefaultCRMode.Name = "LabelDefaultCRMode"
        Me.LabelDefaultCRMode.Size = New System.Drawing.Size(67, 15)
        Me.LabelDefaultCRMode.TabIndex = 59
        Me.LabelDefaultCRMode.Text = "lblCRMode"
        '
        'ComboBoxDefaultCRMode
        '
        Me.ComboBoxDefaultCRMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDefaultCRMode.FormattingEnabled = True
        Me.ComboBoxDefaultCRMode.Location = New System.Drawing.Point(210, 314)
        Me.ComboBoxDefaultCRMode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ComboBoxDefaultCRMode.Name = "ComboBoxDefaultCRMode"
        Me.ComboBoxDefaultCRMode.Size = New System.Drawing.Size(53, 23)
        Me.ComboBoxDefaultCRMode.TabIndex = 60
        '
        'LabelSetCallOutColor
        '
        Me.LabelSetCallOutColor.Location = New System.Drawing.Point(176, 275)
        Me.LabelSetCallOutColor.Name = "LabelSetCallOutColor"
        Me.LabelSetCallOutColor.Size = New System.Drawing.Size(87, 24)
        Me.LabelSetCallOutColor.TabIndex = 57
        Me.LabelSetCallOutColor.Text = "lblSCOC"
        '
        'ButtonSetCallOutColor
        '
        Me.ButtonSetCallOutColor.Location = New System.Drawing.Point(19, 235)
        Me.ButtonSetCallOutColor.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonSetCallOutColor.Name = "ButtonSetCallOutColor"
        Me.ButtonSetCallOutColor.Size = New System.Drawing.Size(111, 29)
        Me.ButtonSetCallOutColor.TabIndex = 56
        Me.ButtonSetCallOutColor.Text = "SetCallOutColor"
        Me.ButtonSetCallOutColor.UseVisualStyleBackColor = True
        '
        'GroupBoxCheckItems
        '
        Me.GroupBoxCheckItems.Controls.Add(Me.TextBoxIDCategory)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxIDCategory)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxZip)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxCopySWF)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxEncodeUTF8)
        Me.GroupBoxCheckItems.Controls.Add(Me.SetLinkIllustNo)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxUseLocalDTD)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxAddFontfamily)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxTspanDivide)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxDblClickToSC)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxAddIDPage)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxConvNarrowCase)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxInsertMODFile)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxNoUpdatePage)
        Me.GroupBoxCheckItems.Controls.Add(Me.CheckBoxNoParts)
        Me.GroupBoxCheckItems.Location = New System.Drawing.Point(311, 101)
        Me.GroupBoxCheckItems.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxCheckItems.Name = "GroupBoxCheckItems"
        Me.GroupBoxCheckItems.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxCheckItems.Size = New System.Drawing.Size(393, 394)
        Me.GroupBoxCheckItems.TabIndex = 61
        Me.GroupBoxCheckItems.TabStop = False
        Me.GroupBoxCheckItems.Text = "GroupBox1"
        '
        'TextBoxIDCategory
        '
        Me.TextBoxIDCategory.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TextBoxIDCategory.Location = New System.Drawing.Point(236, 330)
        Me.TextBoxIDCategory.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxIDCategory.Name = "TextBoxIDCategory"
        Me.TextBoxIDCategory.Size = New System.Drawing.Size(144, 23)
        Me.TextBoxIDCategory.TabIndex = 74
        '
        'CheckBoxIDCategory
        '
        Me.CheckBoxIDCategory.AutoSize = True
        Me.CheckBoxIDCategory.Location = New System.Drawing.Point(10, 332)
        Me.CheckBoxIDCategory.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxIDCategory.Name = "CheckBoxIDCategory"
        Me.CheckBoxIDCategory.Size = New System.Drawing.Size(93, 19)
        Me.CheckBoxIDCategory.TabIndex = 73
        Me.CheckBoxIDCategory.Text = "IDCategory"
        Me.CheckBoxIDCategory.UseVisualStyleBackColor = True
        '
        'CheckBoxZip
        '
        Me.CheckBoxZip.AutoSize = True
        Me.CheckBoxZip.Location = New System.Drawing.Point(10, 305)
        Me.CheckBoxZip.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxZip.Name = "CheckBoxZip"
        Me.CheckBoxZip.Size = New System.Drawing.Size(44, 19)
        Me.CheckBoxZip.TabIndex = 72
        Me.CheckBoxZip.Text = "Zip"
        Me.CheckBoxZip.UseVisualStyleBackColor = True
        '
        'CheckBoxCopySWF
        '
        Me.CheckBoxCopySWF.AutoSize = True
        Me.CheckBoxCopySWF.Location = New System.Drawing.Point(236, 209)
        Me.CheckBoxCopySWF.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxCopySWF.Name = "CheckBoxCopySWF"
        Me.CheckBoxCopySWF.Size = New System.Drawing.Size(82, 19)
        Me.CheckBoxCopySWF.TabIndex = 71
        Me.CheckBoxCopySWF.Text = "CopySWF"
        Me.CheckBoxCopySWF.UseVisualStyleBackColor = True
        Me.CheckBoxCopySWF.Visible = False
        '
        'CheckBoxEncodeUTF8
        '
        Me.CheckBoxEncodeUTF8.AutoSize = True
        Me.CheckBoxEncodeUTF8.Location = New System.Drawing.Point(10, 279)
        Me.CheckBoxEncodeUTF8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxEncodeUTF8.Name = "CheckBoxEncodeUTF8"
        Me.CheckBoxEncodeUTF8.Size = New System.Drawing.Size(62, 19)
        Me.CheckBoxEncodeUTF8.TabIndex = 70
        Me.CheckBoxEncodeUTF8.Text = "UTF-8"
        Me.CheckBoxEncodeUTF8.UseVisualStyleBackColor = True
        '
        'SetLinkIllustNo
        '
        Me.SetLinkIllustNo.AutoSize = True
        Me.SetLinkIllustNo.Location = New System.Drawing.Point(10, 250)
        Me.SetLinkIllustNo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.SetLinkIllustNo.Name = "SetLinkIllustNo"
        Me.SetLinkIllustNo.Size = New System.Drawing.Size(115, 19)
        Me.SetLinkIllustNo.TabIndex = 69
        Me.SetLinkIllustNo.Text = "SetLinkIllustNo"
        Me.SetLinkIllustNo.UseVisualStyleBackColor = True
        '
        'CheckBoxUseLocalDTD
        '
        Me.CheckBoxUseLocalDTD.AutoSize = True
        Me.CheckBoxUseLocalDTD.Checked = True
        Me.CheckBoxUseLocalDTD.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxUseLocalDTD.Location = New System.Drawing.Point(10, 222)
        Me.CheckBoxUseLocalDTD.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxUseLocalDTD.Name = "CheckBoxUseLocalDTD"
        Me.CheckBoxUseLocalDTD.Size = New System.Drawing.Size(104, 19)
        Me.CheckBoxUseLocalDTD.TabIndex = 68
        Me.CheckBoxUseLocalDTD.Text = "UseLocalDTD"
        Me.CheckBoxUseLocalDTD.UseVisualStyleBackColor = True
        '
        'CheckBoxAddFontfamily
        '
        Me.CheckBoxAddFontfamily.AutoSize = True
        Me.CheckBoxAddFontfamily.Location = New System.Drawing.Point(10, 194)
        Me.CheckBoxAddFontfamily.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxAddFontfamily.Name = "CheckBoxAddFontfamily"
        Me.CheckBoxAddFontfamily.Size = New System.Drawing.Size(110, 19)
        Me.CheckBoxAddFontfamily.TabIndex = 67
        Me.CheckBoxAddFontfamily.Text = "AddFontfamily"
        Me.CheckBoxAddFontfamily.UseVisualStyleBackColor = True
        '
        'CheckBoxTspanDivide
        '
        Me.CheckBoxTspanDivide.AutoSize = True
        Me.CheckBoxTspanDivide.Location = New System.Drawing.Point(10, 166)
        Me.CheckBoxTspanDivide.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxTspanDivide.Name = "CheckBoxTspanDivide"
        Me.CheckBoxTspanDivide.Size = New System.Drawing.Size(96, 19)
        Me.CheckBoxTspanDivide.TabIndex = 66
        Me.CheckBoxTspanDivide.Text = "TspanDivide"
        Me.CheckBoxTspanDivide.UseVisualStyleBackColor = True
        '
        'CheckBoxDblClickToSC
        '
        Me.CheckBoxDblClickToSC.AutoSize = True
        Me.CheckBoxDblClickToSC.Location = New System.Drawing.Point(236, 250)
        Me.CheckBoxDblClickToSC.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxDblClickToSC.Name = "CheckBoxDblClickToSC"
        Me.CheckBoxDblClickToSC.Size = New System.Drawing.Size(102, 19)
        Me.CheckBoxDblClickToSC.TabIndex = 65
        Me.CheckBoxDblClickToSC.Text = "DblClickToSC"
        Me.CheckBoxDblClickToSC.UseVisualStyleBackColor = True
        Me.CheckBoxDblClickToSC.Visible = False
        '
        'CheckBoxAddIDPage
        '
        Me.CheckBoxAddIDPage.AutoSize = True
        Me.CheckBoxAddIDPage.Location = New System.Drawing.Point(10, 139)
        Me.CheckBoxAddIDPage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxAddIDPage.Name = "CheckBoxAddIDPage"
        Me.CheckBoxAddIDPage.Size = New System.Drawing.Size(90, 19)
        Me.CheckBoxAddIDPage.TabIndex = 64
        Me.CheckBoxAddIDPage.Text = "AddIDPage"
        Me.CheckBoxAddIDPage.UseVisualStyleBackColor = True
        '
        'CheckBoxConvNarrowCase
        '
        Me.CheckBoxConvNarrowCase.AutoSize = True
        Me.CheckBoxConvNarrowCase.Location = New System.Drawing.Point(10, 110)
        Me.CheckBoxConvNarrowCase.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxConvNarrowCase.Name = "CheckBoxConvNarrowCase"
        Me.CheckBoxConvNarrowCase.Size = New System.Drawing.Size(98, 19)
        Me.CheckBoxConvNarrowCase.TabIndex = 63
        Me.CheckBoxConvNarrowCase.Text = "ConvNarrow"
        Me.CheckBoxConvNarrowCase.UseVisualStyleBackColor = True
        '
        'CheckBoxInsertMODFile
        '
        Me.CheckBoxInsertMODFile.AutoSize = True
        Me.CheckBoxInsertMODFile.Location = New System.Drawing.Point(10, 81)
        Me.CheckBoxInsertMODFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxInsertMODFile.Name = "CheckBoxInsertMODFile"
        Me.CheckBoxInsertMODFile.Size = New System.Drawing.Size(109, 19)
        Me.CheckBoxInsertMODFile.TabIndex = 62
        Me.CheckBoxInsertMODFile.Text = "InsertMODFile"
        Me.CheckBoxInsertMODFile.UseVisualStyleBackColor = True
        '
        'CheckBoxNoUpdatePage
        '
        Me.CheckBoxNoUpdatePage.AutoSize = True
        Me.CheckBoxNoUpdatePage.Location = New System.Drawing.Point(10, 54)
        Me.CheckBoxNoUpdatePage.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxNoUpdatePage.Name = "CheckBoxNoUpdatePage"
        Me.CheckBoxNoUpdatePage.Size = New System.Drawing.Size(112, 19)
        Me.CheckBoxNoUpdatePage.TabIndex = 26
        Me.CheckBoxNoUpdatePage.Text = "NoUpdatePage"
        Me.CheckBoxNoUpdatePage.UseVisualStyleBackColor = True
        '
        'CheckBoxNoParts
        '
        Me.CheckBoxNoParts.AutoSize = True
        Me.CheckBoxNoParts.Location = New System.Drawing.Point(10, 25)
        Me.CheckBoxNoParts.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxNoParts.Name = "CheckBoxNoParts"
        Me.CheckBoxNoParts.Size = New System.Drawing.Size(72, 19)
        Me.CheckBoxNoParts.TabIndex = 25
        Me.CheckBoxNoParts.Text = "NoParts"
        Me.CheckBoxNoParts.UseVisualStyleBackColor = True
        '
        'LabelNGCComment
        '
        Me.LabelNGCComment.Location = New System.Drawing.Point(176, 194)
        Me.LabelNGCComment.Name = "LabelNGCComment"
        Me.LabelNGCComment.Size = New System.Drawing.Size(128, 70)
        Me.LabelNGCComment.TabIndex = 55
        Me.LabelNGCComment.Text = "lblNGCComment"
        '
        'LabelOKCComment
        '
        Me.LabelOKCComment.AutoSize = True
        Me.LabelOKCComment.Location = New System.Drawing.Point(176, 151)
        Me.LabelOKCComment.Name = "LabelOKCComment"
        Me.LabelOKCComment.Size = New System.Drawing.Size(103, 15)
        Me.LabelOKCComment.TabIndex = 52
        Me.LabelOKCComment.Text = "lblOKCComment"
        '
        'TextBoxNGCharacters
        '
        Me.TextBoxNGCharacters.Location = New System.Drawing.Point(19, 194)
        Me.TextBoxNGCharacters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxNGCharacters.Name = "TextBoxNGCharacters"
        Me.TextBoxNGCharacters.Size = New System.Drawing.Size(150, 23)
        Me.TextBoxNGCharacters.TabIndex = 54
        '
        'LabelNGCharacters
        '
        Me.LabelNGCharacters.AutoSize = True
        Me.LabelNGCharacters.Location = New System.Drawing.Point(16, 175)
        Me.LabelNGCharacters.Name = "LabelNGCharacters"
        Me.LabelNGCharacters.Size = New System.Drawing.Size(101, 15)
        Me.LabelNGCharacters.TabIndex = 53
        Me.LabelNGCharacters.Text = "lblNGCharacters"
        '
        'TextBoxOKCharacters
        '
        Me.TextBoxOKCharacters.Location = New System.Drawing.Point(19, 148)
        Me.TextBoxOKCharacters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxOKCharacters.Name = "TextBoxOKCharacters"
        Me.TextBoxOKCharacters.Size = New System.Drawing.Size(150, 23)
        Me.TextBoxOKCharacters.TabIndex = 51
        '
        'LabelOKCharacters
        '
        Me.LabelOKCharacters.AutoSize = True
        Me.LabelOKCharacters.Location = New System.Drawing.Point(16, 129)
        Me.LabelOKCharacters.Name = "LabelOKCharacters"
        Me.LabelOKCharacters.Size = New System.Drawing.Size(100, 15)
        Me.LabelOKCharacters.TabIndex = 50
        Me.LabelOKCharacters.Text = "lblOKCharacters"
        '
        'TextBoxDelimiterCharacters
        '
        Me.TextBoxDelimiterCharacters.Location = New System.Drawing.Point(19, 101)
        Me.TextBoxDelimiterCharacters.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxDelimiterCharacters.Name = "TextBoxDelimiterCharacters"
        Me.TextBoxDelimiterCharacters.Size = New System.Drawing.Size(150, 23)
        Me.TextBoxDelimiterCharacters.TabIndex = 49
        '
        'LabelDelimiterCharacters
        '
        Me.LabelDelimiterCharacters.AutoSize = True
        Me.LabelDelimiterCharacters.Location = New System.Drawing.Point(16, 82)
        Me.LabelDelimiterCharacters.Name = "LabelDelimiterCharacters"
        Me.LabelDelimiterCharacters.Size = New System.Drawing.Size(137, 15)
        Me.LabelDelimiterCharacters.TabIndex = 48
        Me.LabelDelimiterCharacters.Text = "lblDelimiterCharacters"
        '
        'GroupBoxMarge
        '
        Me.GroupBoxMarge.Controls.Add(Me.LabelMargeRangeY)
        Me.GroupBoxMarge.Controls.Add(Me.LabelMargeRangeX)
        Me.GroupBoxMarge.Controls.Add(Me.TextBoxMargeRangeY)
        Me.GroupBoxMarge.Controls.Add(Me.TextBoxMargeRangeX)
        Me.GroupBoxMarge.Controls.Add(Me.CheckBoxMarge)
        Me.GroupBoxMarge.Location = New System.Drawing.Point(311, 20)
        Me.GroupBoxMarge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxMarge.Name = "GroupBoxMarge"
        Me.GroupBoxMarge.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxMarge.Size = New System.Drawing.Size(393, 58)
        Me.GroupBoxMarge.TabIndex = 47
        Me.GroupBoxMarge.TabStop = False
        Me.GroupBoxMarge.Text = "GroupBoxMarge"
        '
        'LabelMargeRangeY
        '
        Me.LabelMargeRangeY.AutoSize = True
        Me.LabelMargeRangeY.Location = New System.Drawing.Point(273, 26)
        Me.LabelMargeRangeY.Name = "LabelMargeRangeY"
        Me.LabelMargeRangeY.Size = New System.Drawing.Size(51, 15)
        Me.LabelMargeRangeY.TabIndex = 9
        Me.LabelMargeRangeY.Text = "RangeY"
        '
        'LabelMargeRangeX
        '
        Me.LabelMargeRangeX.AutoSize = True
        Me.LabelMargeRangeX.Location = New System.Drawing.Point(142, 26)
        Me.LabelMargeRangeX.Name = "LabelMargeRangeX"
        Me.LabelMargeRangeX.Size = New System.Drawing.Size(51, 15)
        Me.LabelMargeRangeX.TabIndex = 7
        Me.LabelMargeRangeX.Text = "RangeX"
        '
        'TextBoxMargeRangeY
        '
        Me.TextBoxMargeRangeY.Location = New System.Drawing.Point(324, 22)
        Me.TextBoxMargeRangeY.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxMargeRangeY.Name = "TextBoxMargeRangeY"
        Me.TextBoxMargeRangeY.Size = New System.Drawing.Size(55, 23)
        Me.TextBoxMargeRangeY.TabIndex = 10
        Me.TextBoxMargeRangeY.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxMargeRangeX
        '
        Me.TextBoxMargeRangeX.BackColor = System.Drawing.Color.White
        Me.TextBoxMargeRangeX.Location = New System.Drawing.Point(197, 22)
        Me.TextBoxMargeRangeX.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxMargeRangeX.Name = "TextBoxMargeRangeX"
        Me.TextBoxMargeRangeX.Size = New System.Drawing.Size(55, 23)
        Me.TextBoxMargeRangeX.TabIndex = 8
        Me.TextBoxMargeRangeX.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'CheckBoxMarge
        '
        Me.CheckBoxMarge.AutoSize = True
        Me.CheckBoxMarge.Location = New System.Drawing.Point(10, 22)
        Me.CheckBoxMarge.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxMarge.Name = "CheckBoxMarge"
        Me.CheckBoxMarge.Size = New System.Drawing.Size(119, 19)
        Me.CheckBoxMarge.TabIndex = 6
        Me.CheckBoxMarge.Text = "CheckBoxMarge"
        Me.CheckBoxMarge.UseVisualStyleBackColor = True
        '
        'GroupBoxLength
        '
        Me.GroupBoxLength.Controls.Add(Me.LabelMaxLength)
        Me.GroupBoxLength.Controls.Add(Me.LabelMinLength)
        Me.GroupBoxLength.Controls.Add(Me.TextBoxMaxLength)
        Me.GroupBoxLength.Controls.Add(Me.TextBoxMINLength)
        Me.GroupBoxLength.Location = New System.Drawing.Point(16, 20)
        Me.GroupBoxLength.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxLength.Name = "GroupBoxLength"
        Me.GroupBoxLength.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.GroupBoxLength.Size = New System.Drawing.Size(247, 59)
        Me.GroupBoxLength.TabIndex = 46
        Me.GroupBoxLength.TabStop = False
        Me.GroupBoxLength.Text = "GroupBoxCOPLength"
        '
        'LabelMaxLength
        '
        Me.LabelMaxLength.AutoSize = True
        Me.LabelMaxLength.Location = New System.Drawing.Point(149, 26)
        Me.LabelMaxLength.Name = "LabelMaxLength"
        Me.LabelMaxLength.Size = New System.Drawing.Size(24, 15)
        Me.LabelMaxLength.TabIndex = 3
        Me.LabelMaxLength.Text = "TO"
        '
        'LabelMinLength
        '
        Me.LabelMinLength.AutoSize = True
        Me.LabelMinLength.Location = New System.Drawing.Point(34, 26)
        Me.LabelMinLength.Name = "LabelMinLength"
        Me.LabelMinLength.Size = New System.Drawing.Size(41, 15)
        Me.LabelMinLength.TabIndex = 1
        Me.LabelMinLength.Text = "FROM"
        '
        'TextBoxMaxLength
        '
        Me.TextBoxMaxLength.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TextBoxMaxLength.Location = New System.Drawing.Point(180, 22)
        Me.TextBoxMaxLength.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxMaxLength.Name = "TextBoxMaxLength"
        Me.TextBoxMaxLength.Size = New System.Drawing.Size(46, 23)
        Me.TextBoxMaxLength.TabIndex = 4
        Me.TextBoxMaxLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TextBoxMINLength
        '
        Me.TextBoxMINLength.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TextBoxMINLength.Location = New System.Drawing.Point(85, 22)
        Me.TextBoxMINLength.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxMINLength.Name = "TextBoxMINLength"
        Me.TextBoxMINLength.Size = New System.Drawing.Size(46, 23)
        Me.TextBoxMINLength.TabIndex = 2
        Me.TextBoxMINLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.ButtonDownPDFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonUpPDFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonRemovePDFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonAddPDFFolder)
        Me.TabPage1.Controls.Add(Me.LabelPDFFolderList)
        Me.TabPage1.Controls.Add(Me.ListBoxPDFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonGetIndexAddFolder)
        Me.TabPage1.Controls.Add(Me.TextBoxIndexAddFolder)
        Me.TabPage1.Controls.Add(Me.LabelIndexAddFolder)
        Me.TabPage1.Controls.Add(Me.ButtonDownSWFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonUpSWFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonRemoveSWFFolder)
        Me.TabPage1.Controls.Add(Me.ButtonAddSWFFolder)
        Me.TabPage1.Controls.Add(Me.LabelSWFFolderList)
        Me.TabPage1.Controls.Add(Me.ListBoxSWFFolder)
        Me.TabPage1.Controls.Add(Me.CheckBoxNoDateINDEXFolder)
        Me.TabPage1.Controls.Add(Me.ButtonGetBatchDefFile)
        Me.TabPage1.Controls.Add(Me.LabelBatchDefFile)
        Me.TabPage1.Controls.Add(Me.TextBoxBatchDefFile)
        Me.TabPage1.Controls.Add(Me.ButtonSrcAdjust)
        Me.TabPage1.Controls.Add(Me.CheckBoxNoDatePLFolder)
        Me.TabPage1.Controls.Add(Me.CheckBoxLostIllust)
        Me.TabPage1.Controls.Add(Me.LabelNoImageFile)
        Me.TabPage1.Controls.Add(Me.LabelNoIllustFile)
        Me.TabPage1.Controls.Add(Me.CheckBoxNoIllust)
        Me.TabPage1.Controls.Add(Me.TextBoxNoImageFileName)
        Me.TabPage1.Controls.Add(Me.ButtonGetNoImageFile)
        Me.TabPage1.Controls.Add(Me.ButtonGetBookFolder)
        Me.TabPage1.Controls.Add(Me.TextBoxBookFolder)
        Me.TabPage1.Controls.Add(Me.LabelBookFolder)
        Me.TabPage1.Controls.Add(Me.ButtonGetIndexFolder)
        Me.TabPage1.Controls.Add(Me.TextBoxIndexFolder)
        Me.TabPage1.Controls.Add(Me.LabelIndexFolder)
        Me.TabPage1.Controls.Add(Me.ButtonDownIllustFolder)
        Me.TabPage1.Controls.Add(Me.ButtonUpIllustFolder)
        Me.TabPage1.Controls.Add(Me.ButtonRemoveIllustFolder)
        Me.TabPage1.Controls.Add(Me.ButtonAddIllustFolder)
        Me.TabPage1.Controls.Add(Me.LabelIllustFolderList)
        Me.TabPage1.Controls.Add(Me.ListBoxIllustFolder)
        Me.TabPage1.Controls.Add(Me.ButtonGetPLFolder)
        Me.TabPage1.Controls.Add(Me.TextBoxPLFolder)
        Me.TabPage1.Controls.Add(Me.LabelPLFolder)
        Me.TabPage1.Controls.Add(Me.ButtonGetPLDefinitionXML)
        Me.TabPage1.Controls.Add(Me.LabelPLDefinitionXML)
        Me.TabPage1.Controls.Add(Me.TextBoxPLDefinitionXML)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage1.Size = New System.Drawing.Size(716, 937)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'ButtonDownPDFFolder
        '
        Me.ButtonDownPDFFolder.Location = New System.Drawing.Point(649, 751)
        Me.ButtonDownPDFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonDownPDFFolder.Name = "ButtonDownPDFFolder"
        Me.ButtonDownPDFFolder.Size = New System.Drawing.Size(51, 29)
        Me.ButtonDownPDFFolder.TabIndex = 92
        Me.ButtonDownPDFFolder.Text = "Down"
        Me.ButtonDownPDFFolder.UseVisualStyleBackColor = True
        '
        'ButtonUpPDFFolder
        '
        Me.ButtonUpPDFFolder.Location = New System.Drawing.Point(600, 751)
        Me.ButtonUpPDFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonUpPDFFolder.Name = "ButtonUpPDFFolder"
        Me.ButtonUpPDFFolder.Size = New System.Drawing.Size(50, 29)
        Me.ButtonUpPDFFolder.TabIndex = 90
        Me.ButtonUpPDFFolder.Text = "Up"
        Me.ButtonUpPDFFolder.UseVisualStyleBackColor = True
        '
        'ButtonRemovePDFFolder
        '
        Me.ButtonRemovePDFFolder.Location = New System.Drawing.Point(600, 788)
        Me.ButtonRemovePDFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonRemovePDFFolder.Name = "ButtonRemovePDFFolder"
        Me.ButtonRemovePDFFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonRemovePDFFolder.TabIndex = 91
        Me.ButtonRemovePDFFolder.Text = "Remove"
        Me.ButtonRemovePDFFolder.UseVisualStyleBackColor = True
        '
        'ButtonAddPDFFolder
        '
        Me.ButtonAddPDFFolder.Location = New System.Drawing.Point(600, 715)
        Me.ButtonAddPDFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonAddPDFFolder.Name = "ButtonAddPDFFolder"
        Me.ButtonAddPDFFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonAddPDFFolder.TabIndex = 89
        Me.ButtonAddPDFFolder.Text = "Add"
        Me.ButtonAddPDFFolder.UseVisualStyleBackColor = True
        '
        'LabelPDFFolderList
        '
        Me.LabelPDFFolderList.AutoSize = True
        Me.LabelPDFFolderList.Location = New System.Drawing.Point(15, 689)
        Me.LabelPDFFolderList.Name = "LabelPDFFolderList"
        Me.LabelPDFFolderList.Size = New System.Drawing.Size(87, 15)
        Me.LabelPDFFolderList.TabIndex = 87
        Me.LabelPDFFolderList.Text = "PDFFolderList"
        '
        'ListBoxPDFFolder
        '
        Me.ListBoxPDFFolder.FormattingEnabled = True
        Me.ListBoxPDFFolder.ItemHeight = 15
        Me.ListBoxPDFFolder.Location = New System.Drawing.Point(15, 710)
        Me.ListBoxPDFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListBoxPDFFolder.Name = "ListBoxPDFFolder"
        Me.ListBoxPDFFolder.Size = New System.Drawing.Size(577, 109)
        Me.ListBoxPDFFolder.TabIndex = 88
        '
        'ButtonGetIndexAddFolder
        '
        Me.ButtonGetIndexAddFolder.Location = New System.Drawing.Point(601, 850)
        Me.ButtonGetIndexAddFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetIndexAddFolder.Name = "ButtonGetIndexAddFolder"
        Me.ButtonGetIndexAddFolder.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetIndexAddFolder.TabIndex = 86
        Me.ButtonGetIndexAddFolder.Text = "Button2"
        Me.ButtonGetIndexAddFolder.UseVisualStyleBackColor = True
        Me.ButtonGetIndexAddFolder.Visible = False
        '
        'TextBoxIndexAddFolder
        '
        Me.TextBoxIndexAddFolder.Location = New System.Drawing.Point(15, 850)
        Me.TextBoxIndexAddFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxIndexAddFolder.Name = "TextBoxIndexAddFolder"
        Me.TextBoxIndexAddFolder.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxIndexAddFolder.TabIndex = 85
        Me.TextBoxIndexAddFolder.Visible = False
        Me.TextBoxIndexAddFolder.WordWrap = False
        '
        'LabelIndexAddFolder
        '
        Me.LabelIndexAddFolder.AutoSize = True
        Me.LabelIndexAddFolder.Location = New System.Drawing.Point(15, 831)
        Me.LabelIndexAddFolder.Name = "LabelIndexAddFolder"
        Me.LabelIndexAddFolder.Size = New System.Drawing.Size(98, 15)
        Me.LabelIndexAddFolder.TabIndex = 84
        Me.LabelIndexAddFolder.Text = "IndexAddFolder"
        Me.LabelIndexAddFolder.Visible = False
        '
        'ButtonDownSWFFolder
        '
        Me.ButtonDownSWFFolder.Location = New System.Drawing.Point(649, 605)
        Me.ButtonDownSWFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonDownSWFFolder.Name = "ButtonDownSWFFolder"
        Me.ButtonDownSWFFolder.Size = New System.Drawing.Size(51, 29)
        Me.ButtonDownSWFFolder.TabIndex = 79
        Me.ButtonDownSWFFolder.Text = "Down"
        Me.ButtonDownSWFFolder.UseVisualStyleBackColor = True
        Me.ButtonDownSWFFolder.Visible = False
        '
        'ButtonUpSWFFolder
        '
        Me.ButtonUpSWFFolder.Location = New System.Drawing.Point(600, 605)
        Me.ButtonUpSWFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonUpSWFFolder.Name = "ButtonUpSWFFolder"
        Me.ButtonUpSWFFolder.Size = New System.Drawing.Size(50, 29)
        Me.ButtonUpSWFFolder.TabIndex = 78
        Me.ButtonUpSWFFolder.Text = "Up"
        Me.ButtonUpSWFFolder.UseVisualStyleBackColor = True
        Me.ButtonUpSWFFolder.Visible = False
        '
        'ButtonRemoveSWFFolder
        '
        Me.ButtonRemoveSWFFolder.Location = New System.Drawing.Point(600, 641)
        Me.ButtonRemoveSWFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonRemoveSWFFolder.Name = "ButtonRemoveSWFFolder"
        Me.ButtonRemoveSWFFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonRemoveSWFFolder.TabIndex = 80
        Me.ButtonRemoveSWFFolder.Text = "Remove"
        Me.ButtonRemoveSWFFolder.UseVisualStyleBackColor = True
        Me.ButtonRemoveSWFFolder.Visible = False
        '
        'ButtonAddSWFFolder
        '
        Me.ButtonAddSWFFolder.Location = New System.Drawing.Point(600, 569)
        Me.ButtonAddSWFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonAddSWFFolder.Name = "ButtonAddSWFFolder"
        Me.ButtonAddSWFFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonAddSWFFolder.TabIndex = 77
        Me.ButtonAddSWFFolder.Text = "Add"
        Me.ButtonAddSWFFolder.UseVisualStyleBackColor = True
        Me.ButtonAddSWFFolder.Visible = False
        '
        'LabelSWFFolderList
        '
        Me.LabelSWFFolderList.AutoSize = True
        Me.LabelSWFFolderList.Location = New System.Drawing.Point(15, 542)
        Me.LabelSWFFolderList.Name = "LabelSWFFolderList"
        Me.LabelSWFFolderList.Size = New System.Drawing.Size(91, 15)
        Me.LabelSWFFolderList.TabIndex = 75
        Me.LabelSWFFolderList.Text = "SWFFolderList"
        Me.LabelSWFFolderList.Visible = False
        '
        'ListBoxSWFFolder
        '
        Me.ListBoxSWFFolder.FormattingEnabled = True
        Me.ListBoxSWFFolder.ItemHeight = 15
        Me.ListBoxSWFFolder.Location = New System.Drawing.Point(15, 564)
        Me.ListBoxSWFFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListBoxSWFFolder.Name = "ListBoxSWFFolder"
        Me.ListBoxSWFFolder.Size = New System.Drawing.Size(577, 109)
        Me.ListBoxSWFFolder.TabIndex = 76
        Me.ListBoxSWFFolder.Visible = False
        '
        'CheckBoxNoDateINDEXFolder
        '
        Me.CheckBoxNoDateINDEXFolder.AutoSize = True
        Me.CheckBoxNoDateINDEXFolder.Location = New System.Drawing.Point(23, 278)
        Me.CheckBoxNoDateINDEXFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxNoDateINDEXFolder.Name = "CheckBoxNoDateINDEXFolder"
        Me.CheckBoxNoDateINDEXFolder.Size = New System.Drawing.Size(111, 19)
        Me.CheckBoxNoDateINDEXFolder.TabIndex = 62
        Me.CheckBoxNoDateINDEXFolder.Text = "No Date Index"
        Me.CheckBoxNoDateINDEXFolder.UseVisualStyleBackColor = True
        Me.CheckBoxNoDateINDEXFolder.Visible = False
        '
        'ButtonGetBatchDefFile
        '
        Me.ButtonGetBatchDefFile.Location = New System.Drawing.Point(601, 899)
        Me.ButtonGetBatchDefFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetBatchDefFile.Name = "ButtonGetBatchDefFile"
        Me.ButtonGetBatchDefFile.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetBatchDefFile.TabIndex = 83
        Me.ButtonGetBatchDefFile.Text = "Button1"
        Me.ButtonGetBatchDefFile.UseVisualStyleBackColor = True
        Me.ButtonGetBatchDefFile.Visible = False
        '
        'LabelBatchDefFile
        '
        Me.LabelBatchDefFile.AutoSize = True
        Me.LabelBatchDefFile.Location = New System.Drawing.Point(15, 879)
        Me.LabelBatchDefFile.Name = "LabelBatchDefFile"
        Me.LabelBatchDefFile.Size = New System.Drawing.Size(45, 15)
        Me.LabelBatchDefFile.TabIndex = 81
        Me.LabelBatchDefFile.Text = "Label1"
        Me.LabelBatchDefFile.Visible = False
        '
        'TextBoxBatchDefFile
        '
        Me.TextBoxBatchDefFile.Location = New System.Drawing.Point(15, 899)
        Me.TextBoxBatchDefFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxBatchDefFile.Name = "TextBoxBatchDefFile"
        Me.TextBoxBatchDefFile.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxBatchDefFile.TabIndex = 82
        Me.TextBoxBatchDefFile.Visible = False
        '
        'ButtonSrcAdjust
        '
        Me.ButtonSrcAdjust.Location = New System.Drawing.Point(602, 299)
        Me.ButtonSrcAdjust.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonSrcAdjust.Name = "ButtonSrcAdjust"
        Me.ButtonSrcAdjust.Size = New System.Drawing.Size(87, 29)
        Me.ButtonSrcAdjust.TabIndex = 63
        Me.ButtonSrcAdjust.Text = "Button1"
        Me.ButtonSrcAdjust.UseVisualStyleBackColor = True
        '
        'CheckBoxNoDatePLFolder
        '
        Me.CheckBoxNoDatePLFolder.AutoSize = True
        Me.CheckBoxNoDatePLFolder.Location = New System.Drawing.Point(23, 249)
        Me.CheckBoxNoDatePLFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxNoDatePLFolder.Name = "CheckBoxNoDatePLFolder"
        Me.CheckBoxNoDatePLFolder.Size = New System.Drawing.Size(92, 19)
        Me.CheckBoxNoDatePLFolder.TabIndex = 61
        Me.CheckBoxNoDatePLFolder.Text = "No Date PL"
        Me.CheckBoxNoDatePLFolder.UseVisualStyleBackColor = True
        Me.CheckBoxNoDatePLFolder.Visible = False
        '
        'CheckBoxLostIllust
        '
        Me.CheckBoxLostIllust.AutoSize = True
        Me.CheckBoxLostIllust.Location = New System.Drawing.Point(285, 512)
        Me.CheckBoxLostIllust.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxLostIllust.Name = "CheckBoxLostIllust"
        Me.CheckBoxLostIllust.Size = New System.Drawing.Size(84, 19)
        Me.CheckBoxLostIllust.TabIndex = 74
        Me.CheckBoxLostIllust.Text = "Lost Illust"
        Me.CheckBoxLostIllust.UseVisualStyleBackColor = True
        Me.CheckBoxLostIllust.Visible = False
        '
        'LabelNoImageFile
        '
        Me.LabelNoImageFile.AutoSize = True
        Me.LabelNoImageFile.Location = New System.Drawing.Point(15, 451)
        Me.LabelNoImageFile.Name = "LabelNoImageFile"
        Me.LabelNoImageFile.Size = New System.Drawing.Size(85, 15)
        Me.LabelNoImageFile.TabIndex = 70
        Me.LabelNoImageFile.Text = "NoImage File"
        Me.LabelNoImageFile.Visible = False
        '
        'LabelNoIllustFile
        '
        Me.LabelNoIllustFile.AutoSize = True
        Me.LabelNoIllustFile.Location = New System.Drawing.Point(17, 451)
        Me.LabelNoIllustFile.Name = "LabelNoIllustFile"
        Me.LabelNoIllustFile.Size = New System.Drawing.Size(0, 15)
        Me.LabelNoIllustFile.TabIndex = 70
        '
        'CheckBoxNoIllust
        '
        Me.CheckBoxNoIllust.AutoSize = True
        Me.CheckBoxNoIllust.Location = New System.Drawing.Point(14, 512)
        Me.CheckBoxNoIllust.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxNoIllust.Name = "CheckBoxNoIllust"
        Me.CheckBoxNoIllust.Size = New System.Drawing.Size(75, 19)
        Me.CheckBoxNoIllust.TabIndex = 73
        Me.CheckBoxNoIllust.Text = "No Illust"
        Me.CheckBoxNoIllust.UseVisualStyleBackColor = True
        Me.CheckBoxNoIllust.Visible = False
        '
        'TextBoxNoImageFileName
        '
        Me.TextBoxNoImageFileName.Location = New System.Drawing.Point(15, 472)
        Me.TextBoxNoImageFileName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxNoImageFileName.Name = "TextBoxNoImageFileName"
        Me.TextBoxNoImageFileName.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxNoImageFileName.TabIndex = 71
        Me.TextBoxNoImageFileName.Visible = False
        '
        'ButtonGetNoImageFile
        '
        Me.ButtonGetNoImageFile.Location = New System.Drawing.Point(600, 472)
        Me.ButtonGetNoImageFile.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetNoImageFile.Name = "ButtonGetNoImageFile"
        Me.ButtonGetNoImageFile.Size = New System.Drawing.Size(90, 28)
        Me.ButtonGetNoImageFile.TabIndex = 72
        Me.ButtonGetNoImageFile.Text = "Button1"
        Me.ButtonGetNoImageFile.UseVisualStyleBackColor = True
        Me.ButtonGetNoImageFile.Visible = False
        '
        'ButtonGetBookFolder
        '
        Me.ButtonGetBookFolder.Location = New System.Drawing.Point(601, 218)
        Me.ButtonGetBookFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetBookFolder.Name = "ButtonGetBookFolder"
        Me.ButtonGetBookFolder.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetBookFolder.TabIndex = 60
        Me.ButtonGetBookFolder.Text = "Button2"
        Me.ButtonGetBookFolder.UseVisualStyleBackColor = True
        Me.ButtonGetBookFolder.Visible = False
        '
        'TextBoxBookFolder
        '
        Me.TextBoxBookFolder.Location = New System.Drawing.Point(15, 218)
        Me.TextBoxBookFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxBookFolder.Name = "TextBoxBookFolder"
        Me.TextBoxBookFolder.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxBookFolder.TabIndex = 59
        Me.TextBoxBookFolder.Visible = False
        Me.TextBoxBookFolder.WordWrap = False
        '
        'LabelBookFolder
        '
        Me.LabelBookFolder.AutoSize = True
        Me.LabelBookFolder.Location = New System.Drawing.Point(15, 199)
        Me.LabelBookFolder.Name = "LabelBookFolder"
        Me.LabelBookFolder.Size = New System.Drawing.Size(72, 15)
        Me.LabelBookFolder.TabIndex = 58
        Me.LabelBookFolder.Text = "BookFolder"
        Me.LabelBookFolder.Visible = False
        '
        'ButtonGetIndexFolder
        '
        Me.ButtonGetIndexFolder.Location = New System.Drawing.Point(601, 101)
        Me.ButtonGetIndexFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetIndexFolder.Name = "ButtonGetIndexFolder"
        Me.ButtonGetIndexFolder.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetIndexFolder.TabIndex = 54
        Me.ButtonGetIndexFolder.Text = "Button1"
        Me.ButtonGetIndexFolder.UseVisualStyleBackColor = True
        Me.ButtonGetIndexFolder.Visible = False
        '
        'TextBoxIndexFolder
        '
        Me.TextBoxIndexFolder.Location = New System.Drawing.Point(15, 101)
        Me.TextBoxIndexFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxIndexFolder.Name = "TextBoxIndexFolder"
        Me.TextBoxIndexFolder.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxIndexFolder.TabIndex = 53
        Me.TextBoxIndexFolder.Visible = False
        Me.TextBoxIndexFolder.WordWrap = False
        '
        'LabelIndexFolder
        '
        Me.LabelIndexFolder.AutoSize = True
        Me.LabelIndexFolder.Location = New System.Drawing.Point(15, 82)
        Me.LabelIndexFolder.Name = "LabelIndexFolder"
        Me.LabelIndexFolder.Size = New System.Drawing.Size(76, 15)
        Me.LabelIndexFolder.TabIndex = 52
        Me.LabelIndexFolder.Text = "IndexFolder"
        Me.LabelIndexFolder.Visible = False
        '
        'ButtonDownIllustFolder
        '
        Me.ButtonDownIllustFolder.Location = New System.Drawing.Point(649, 375)
        Me.ButtonDownIllustFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonDownIllustFolder.Name = "ButtonDownIllustFolder"
        Me.ButtonDownIllustFolder.Size = New System.Drawing.Size(51, 29)
        Me.ButtonDownIllustFolder.TabIndex = 68
        Me.ButtonDownIllustFolder.Text = "Down"
        Me.ButtonDownIllustFolder.UseVisualStyleBackColor = True
        '
        'ButtonUpIllustFolder
        '
        Me.ButtonUpIllustFolder.Location = New System.Drawing.Point(600, 375)
        Me.ButtonUpIllustFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonUpIllustFolder.Name = "ButtonUpIllustFolder"
        Me.ButtonUpIllustFolder.Size = New System.Drawing.Size(50, 29)
        Me.ButtonUpIllustFolder.TabIndex = 67
        Me.ButtonUpIllustFolder.Text = "Up"
        Me.ButtonUpIllustFolder.UseVisualStyleBackColor = True
        '
        'ButtonRemoveIllustFolder
        '
        Me.ButtonRemoveIllustFolder.Location = New System.Drawing.Point(600, 411)
        Me.ButtonRemoveIllustFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonRemoveIllustFolder.Name = "ButtonRemoveIllustFolder"
        Me.ButtonRemoveIllustFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonRemoveIllustFolder.TabIndex = 69
        Me.ButtonRemoveIllustFolder.Text = "Remove"
        Me.ButtonRemoveIllustFolder.UseVisualStyleBackColor = True
        '
        'ButtonAddIllustFolder
        '
        Me.ButtonAddIllustFolder.Location = New System.Drawing.Point(600, 339)
        Me.ButtonAddIllustFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonAddIllustFolder.Name = "ButtonAddIllustFolder"
        Me.ButtonAddIllustFolder.Size = New System.Drawing.Size(100, 29)
        Me.ButtonAddIllustFolder.TabIndex = 66
        Me.ButtonAddIllustFolder.Text = "Add"
        Me.ButtonAddIllustFolder.UseVisualStyleBackColor = True
        '
        'LabelIllustFolderList
        '
        Me.LabelIllustFolderList.AutoSize = True
        Me.LabelIllustFolderList.Location = New System.Drawing.Point(15, 312)
        Me.LabelIllustFolderList.Name = "LabelIllustFolderList"
        Me.LabelIllustFolderList.Size = New System.Drawing.Size(93, 15)
        Me.LabelIllustFolderList.TabIndex = 64
        Me.LabelIllustFolderList.Text = "IllustFolderList"
        '
        'ListBoxIllustFolder
        '
        Me.ListBoxIllustFolder.FormattingEnabled = True
        Me.ListBoxIllustFolder.ItemHeight = 15
        Me.ListBoxIllustFolder.Location = New System.Drawing.Point(15, 334)
        Me.ListBoxIllustFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ListBoxIllustFolder.Name = "ListBoxIllustFolder"
        Me.ListBoxIllustFolder.Size = New System.Drawing.Size(577, 109)
        Me.ListBoxIllustFolder.TabIndex = 65
        '
        'ButtonGetPLFolder
        '
        Me.ButtonGetPLFolder.Location = New System.Drawing.Point(601, 159)
        Me.ButtonGetPLFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetPLFolder.Name = "ButtonGetPLFolder"
        Me.ButtonGetPLFolder.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetPLFolder.TabIndex = 57
        Me.ButtonGetPLFolder.Text = "Button1"
        Me.ButtonGetPLFolder.UseVisualStyleBackColor = True
        Me.ButtonGetPLFolder.Visible = False
        '
        'TextBoxPLFolder
        '
        Me.TextBoxPLFolder.Location = New System.Drawing.Point(15, 159)
        Me.TextBoxPLFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxPLFolder.Name = "TextBoxPLFolder"
        Me.TextBoxPLFolder.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxPLFolder.TabIndex = 56
        Me.TextBoxPLFolder.Visible = False
        Me.TextBoxPLFolder.WordWrap = False
        '
        'LabelPLFolder
        '
        Me.LabelPLFolder.AutoSize = True
        Me.LabelPLFolder.Location = New System.Drawing.Point(15, 140)
        Me.LabelPLFolder.Name = "LabelPLFolder"
        Me.LabelPLFolder.Size = New System.Drawing.Size(88, 15)
        Me.LabelPLFolder.TabIndex = 55
        Me.LabelPLFolder.Text = "LabelPLFolder"
        Me.LabelPLFolder.Visible = False
        '
        'ButtonGetPLDefinitionXML
        '
        Me.ButtonGetPLDefinitionXML.Location = New System.Drawing.Point(601, 41)
        Me.ButtonGetPLDefinitionXML.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonGetPLDefinitionXML.Name = "ButtonGetPLDefinitionXML"
        Me.ButtonGetPLDefinitionXML.Size = New System.Drawing.Size(87, 29)
        Me.ButtonGetPLDefinitionXML.TabIndex = 51
        Me.ButtonGetPLDefinitionXML.Text = "Button2"
        Me.ButtonGetPLDefinitionXML.UseVisualStyleBackColor = True
        '
        'LabelPLDefinitionXML
        '
        Me.LabelPLDefinitionXML.AutoSize = True
        Me.LabelPLDefinitionXML.Location = New System.Drawing.Point(15, 18)
        Me.LabelPLDefinitionXML.Name = "LabelPLDefinitionXML"
        Me.LabelPLDefinitionXML.Size = New System.Drawing.Size(114, 15)
        Me.LabelPLDefinitionXML.TabIndex = 49
        Me.LabelPLDefinitionXML.Text = "lblPLDefinitionXML"
        '
        'TextBoxPLDefinitionXML
        '
        Me.TextBoxPLDefinitionXML.Location = New System.Drawing.Point(15, 41)
        Me.TextBoxPLDefinitionXML.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxPLDefinitionXML.Name = "TextBoxPLDefinitionXML"
        Me.TextBoxPLDefinitionXML.Size = New System.Drawing.Size(577, 23)
        Me.TextBoxPLDefinitionXML.TabIndex = 50
        Me.TextBoxPLDefinitionXML.WordWrap = False
        '
        'TabControlHotLinkSet
        '
        Me.TabControlHotLinkSet.Controls.Add(Me.TabPage1)
        Me.TabControlHotLinkSet.Controls.Add(Me.TabPage2)
        Me.TabControlHotLinkSet.Controls.Add(Me.TabPage3)
        Me.TabControlHotLinkSet.Location = New System.Drawing.Point(1, 0)
        Me.TabControlHotLinkSet.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabControlHotLinkSet.Name = "TabControlHotLinkSet"
        Me.TabControlHotLinkSet.SelectedIndex = 0
        Me.TabControlHotLinkSet.Size = New System.Drawing.Size(724, 965)
        Me.TabControlHotLinkSet.TabIndex = 64
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.LabelPassword)
        Me.TabPage3.Controls.Add(Me.LabelLoginID)
        Me.TabPage3.Controls.Add(Me.TextBoxPassword)
        Me.TabPage3.Controls.Add(Me.TextBoxLoginID)
        Me.TabPage3.Controls.Add(Me.ButtonCheckConnectDB)
        Me.TabPage3.Controls.Add(Me.CheckBoxIndexCheck)
        Me.TabPage3.Controls.Add(Me.CheckBoxUseOption)
        Me.TabPage3.Controls.Add(Me.LabelInstanceCode)
        Me.TabPage3.Controls.Add(Me.TextBoxInstanceCode)
        Me.TabPage3.Controls.Add(Me.TextBoxComputerName)
        Me.TabPage3.Controls.Add(Me.LabelComputerName)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TabPage3.Size = New System.Drawing.Size(716, 937)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'LabelPassword
        '
        Me.LabelPassword.AutoSize = True
        Me.LabelPassword.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPassword.Location = New System.Drawing.Point(491, 126)
        Me.LabelPassword.Name = "LabelPassword"
        Me.LabelPassword.Size = New System.Drawing.Size(130, 18)
        Me.LabelPassword.TabIndex = 63
        Me.LabelPassword.Text = "SQLServer Password"
        '
        'LabelLoginID
        '
        Me.LabelLoginID.AutoSize = True
        Me.LabelLoginID.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelLoginID.Location = New System.Drawing.Point(332, 126)
        Me.LabelLoginID.Name = "LabelLoginID"
        Me.LabelLoginID.Size = New System.Drawing.Size(120, 18)
        Me.LabelLoginID.TabIndex = 62
        Me.LabelLoginID.Text = "SQLServer LoginID"
        '
        'TextBoxPassword
        '
        Me.TextBoxPassword.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxPassword.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TextBoxPassword.Location = New System.Drawing.Point(493, 150)
        Me.TextBoxPassword.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxPassword.Name = "TextBoxPassword"
        Me.TextBoxPassword.Size = New System.Drawing.Size(151, 25)
        Me.TextBoxPassword.TabIndex = 62
        '
        'TextBoxLoginID
        '
        Me.TextBoxLoginID.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxLoginID.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TextBoxLoginID.Location = New System.Drawing.Point(335, 150)
        Me.TextBoxLoginID.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxLoginID.Name = "TextBoxLoginID"
        Me.TextBoxLoginID.Size = New System.Drawing.Size(151, 25)
        Me.TextBoxLoginID.TabIndex = 61
        '
        'ButtonCheckConnectDB
        '
        Me.ButtonCheckConnectDB.Font = New System.Drawing.Font("メイリオ", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ButtonCheckConnectDB.Location = New System.Drawing.Point(21, 218)
        Me.ButtonCheckConnectDB.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.ButtonCheckConnectDB.Name = "ButtonCheckConnectDB"
        Me.ButtonCheckConnectDB.Size = New System.Drawing.Size(147, 29)
        Me.ButtonCheckConnectDB.TabIndex = 63
        Me.ButtonCheckConnectDB.Text = "Button1"
        Me.ButtonCheckConnectDB.UseVisualStyleBackColor = True
        '
        'CheckBoxIndexCheck
        '
        Me.CheckBoxIndexCheck.AutoSize = True
        Me.CheckBoxIndexCheck.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxIndexCheck.Location = New System.Drawing.Point(20, 72)
        Me.CheckBoxIndexCheck.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxIndexCheck.Name = "CheckBoxIndexCheck"
        Me.CheckBoxIndexCheck.Size = New System.Drawing.Size(91, 22)
        Me.CheckBoxIndexCheck.TabIndex = 58
        Me.CheckBoxIndexCheck.Text = "CheckBox1"
        Me.CheckBoxIndexCheck.UseVisualStyleBackColor = True
        '
        'CheckBoxUseOption
        '
        Me.CheckBoxUseOption.AutoSize = True
        Me.CheckBoxUseOption.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.CheckBoxUseOption.Location = New System.Drawing.Point(21, 32)
        Me.CheckBoxUseOption.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.CheckBoxUseOption.Name = "CheckBoxUseOption"
        Me.CheckBoxUseOption.Size = New System.Drawing.Size(75, 22)
        Me.CheckBoxUseOption.TabIndex = 57
        Me.CheckBoxUseOption.Text = "ﾌﾞｯｸ作成"
        Me.CheckBoxUseOption.UseVisualStyleBackColor = True
        '
        'LabelInstanceCode
        '
        Me.LabelInstanceCode.AutoSize = True
        Me.LabelInstanceCode.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInstanceCode.Location = New System.Drawing.Point(173, 126)
        Me.LabelInstanceCode.Name = "LabelInstanceCode"
        Me.LabelInstanceCode.Size = New System.Drawing.Size(87, 18)
        Me.LabelInstanceCode.TabIndex = 56
        Me.LabelInstanceCode.Text = "InstanceCode"
        '
        'TextBoxInstanceCode
        '
        Me.TextBoxInstanceCode.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxInstanceCode.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TextBoxInstanceCode.Location = New System.Drawing.Point(175, 150)
        Me.TextBoxInstanceCode.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxInstanceCode.Name = "TextBoxInstanceCode"
        Me.TextBoxInstanceCode.Size = New System.Drawing.Size(152, 25)
        Me.TextBoxInstanceCode.TabIndex = 60
        '
        'TextBoxComputerName
        '
        Me.TextBoxComputerName.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxComputerName.ImeMode = System.Windows.Forms.ImeMode.Alpha
        Me.TextBoxComputerName.Location = New System.Drawing.Point(20, 150)
        Me.TextBoxComputerName.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.TextBoxComputerName.Name = "TextBoxComputerName"
        Me.TextBoxComputerName.Size = New System.Drawing.Size(147, 25)
        Me.TextBoxComputerName.TabIndex = 59
        '
        'LabelComputerName
        '
        Me.LabelComputerName.AutoSize = True
        Me.LabelComputerName.Font = New System.Drawing.Font("メイリオ", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelComputerName.Location = New System.Drawing.Point(19, 126)
        Me.LabelComputerName.Name = "LabelComputerName"
        Me.LabelComputerName.Size = New System.Drawing.Size(132, 18)
        Me.LabelComputerName.TabIndex = 54
        Me.LabelComputerName.Text = "LabelComputerName"
        '
        'frmHotLinkSet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 1021)
        Me.Controls.Add(Me.TabControlHotLinkSet)
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonHotLinkSet)
        Me.Font = New System.Drawing.Font("Meiryo UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "frmHotLinkSet"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "frmHotLinkSet"
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBoxOptionItem.ResumeLayout(False)
        Me.GroupBoxOptionItem.PerformLayout()
        Me.GroupBoxLinkItem.ResumeLayout(False)
        Me.GroupBoxLinkItem.PerformLayout()
        Me.GroupBoxCheckItems.ResumeLayout(False)
        Me.GroupBoxCheckItems.PerformLayout()
        Me.GroupBoxMarge.ResumeLayout(False)
        Me.GroupBoxMarge.PerformLayout()
        Me.GroupBoxLength.ResumeLayout(False)
        Me.GroupBoxLength.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabControlHotLinkSet.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
