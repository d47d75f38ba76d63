Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  ローカライズされた文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("belroTro.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  すべてについて、現在のスレッドの CurrentUICulture プロパティをオーバーライドします
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AddHotLinkUseLocalDTD() As String
            Get
                Return ResourceManager.GetString("AddHotLinkUseLocalDTD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_1ByteChar() As String
            Get
                Return ResourceManager.GetString("AP_1ByteChar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_2ByteChar() As String
            Get
                Return ResourceManager.GetString("AP_2ByteChar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_brideliaPublisher() As String
            Get
                Return ResourceManager.GetString("AP_brideliaPublisher", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ArrangeViewBoxHeight() As String
            Get
                Return ResourceManager.GetString("AP_ArrangeViewBoxHeight", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ArrangeViewBoxWidth() As String
            Get
                Return ResourceManager.GetString("AP_ArrangeViewBoxWidth", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Attribute() As String
            Get
                Return ResourceManager.GetString("AP_Attribute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_BookFolder() As String
            Get
                Return ResourceManager.GetString("AP_BookFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_BookFolderLoadError() As String
            Get
                Return ResourceManager.GetString("AP_BookFolderLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_BookFolderNone() As String
            Get
                Return ResourceManager.GetString("AP_BookFolderNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_BookFolderNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_BookFolderNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_BookID() As String
            Get
                Return ResourceManager.GetString("AP_BookID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_C() As String
            Get
                Return ResourceManager.GetString("AP_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Cancel_Button() As String
            Get
                Return ResourceManager.GetString("AP_Cancel_Button", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Characters() As String
            Get
                Return ResourceManager.GetString("AP_Characters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Check() As String
            Get
                Return ResourceManager.GetString("AP_Check", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_CheckBefore() As String
            Get
                Return ResourceManager.GetString("AP_CheckBefore", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_CheckLicnese() As String
            Get
                Return ResourceManager.GetString("AP_CheckLicnese", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ContentsOfError() As String
            Get
                Return ResourceManager.GetString("AP_ContentsOfError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Create() As String
            Get
                Return ResourceManager.GetString("AP_Create", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DBConnectError() As String
            Get
                Return ResourceManager.GetString("AP_DBConnectError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEF() As String
            Get
                Return ResourceManager.GetString("AP_DEF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFBookItemNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_DEFBookItemNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFLoadError() As String
            Get
                Return ResourceManager.GetString("AP_DEFLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFNone() As String
            Get
                Return ResourceManager.GetString("AP_DEFNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_DEFNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFPageItemNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_DEFPageItemNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_DEFPLItemNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_DEFPLItemNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Done() As String
            Get
                Return ResourceManager.GetString("AP_Done", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Element() As String
            Get
                Return ResourceManager.GetString("AP_Element", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_EmbedRasterFileLoadError() As String
            Get
                Return ResourceManager.GetString("AP_EmbedRasterFileLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_EndTime() As String
            Get
                Return ResourceManager.GetString("AP_EndTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Error() As String
            Get
                Return ResourceManager.GetString("AP_Error", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ErrorColorSetting() As String
            Get
                Return ResourceManager.GetString("AP_ErrorColorSetting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ErrorLog() As String
            Get
                Return ResourceManager.GetString("AP_ErrorLog", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Exit() As String
            Get
                Return ResourceManager.GetString("AP_Exit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_FileName() As String
            Get
                Return ResourceManager.GetString("AP_FileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_FolderName() As String
            Get
                Return ResourceManager.GetString("AP_FolderName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_FontSize() As String
            Get
                Return ResourceManager.GetString("AP_FontSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_FontType() As String
            Get
                Return ResourceManager.GetString("AP_FontType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_GO() As String
            Get
                Return ResourceManager.GetString("AP_GO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Handle() As String
            Get
                Return ResourceManager.GetString("AP_Handle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Height() As String
            Get
                Return ResourceManager.GetString("AP_Height", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Ap_HotLinkSetting() As String
            Get
                Return ResourceManager.GetString("Ap_HotLinkSetting", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IllustFile() As String
            Get
                Return ResourceManager.GetString("AP_IllustFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IllustFolder() As String
            Get
                Return ResourceManager.GetString("AP_IllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_imageNode() As String
            Get
                Return ResourceManager.GetString("AP_imageNode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IndexFile() As String
            Get
                Return ResourceManager.GetString("AP_IndexFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IndexFolder() As String
            Get
                Return ResourceManager.GetString("AP_IndexFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IndexFolderLoadError() As String
            Get
                Return ResourceManager.GetString("AP_IndexFolderLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IndexFolderNone() As String
            Get
                Return ResourceManager.GetString("AP_IndexFolderNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_IndexFolderNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_IndexFolderNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Info() As String
            Get
                Return ResourceManager.GetString("AP_Info", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_INI() As String
            Get
                Return ResourceManager.GetString("AP_INI", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_INILoadError() As String
            Get
                Return ResourceManager.GetString("AP_INILoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ININone() As String
            Get
                Return ResourceManager.GetString("AP_ININone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ININotDefined() As String
            Get
                Return ResourceManager.GetString("AP_ININotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_InvalidCharactorInPageIDInIndex() As String
            Get
                Return ResourceManager.GetString("AP_InvalidCharactorInPageIDInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_InvalidEmbedRasterFileFormat() As String
            Get
                Return ResourceManager.GetString("AP_InvalidEmbedRasterFileFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_InvalidExtraDefinition() As String
            Get
                Return ResourceManager.GetString("AP_InvalidExtraDefinition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Item() As String
            Get
                Return ResourceManager.GetString("AP_Item", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_JavaScriptCreateError() As String
            Get
                Return ResourceManager.GetString("AP_JavaScriptCreateError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LeftDecoration() As String
            Get
                Return ResourceManager.GetString("AP_LeftDecoration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListFileNumber() As String
            Get
                Return ResourceManager.GetString("AP_LinkListFileNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListInvalidType() As String
            Get
                Return ResourceManager.GetString("AP_LinkListInvalidType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListLoadError() As String
            Get
                Return ResourceManager.GetString("AP_LinkListLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListNoLinkPageID() As String
            Get
                Return ResourceManager.GetString("AP_LinkListNoLinkPageID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListNone() As String
            Get
                Return ResourceManager.GetString("AP_LinkListNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListNoRecord() As String
            Get
                Return ResourceManager.GetString("AP_LinkListNoRecord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_LinkListSaveError() As String
            Get
                Return ResourceManager.GetString("AP_LinkListSaveError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ListOfDividedChar() As String
            Get
                Return ResourceManager.GetString("AP_ListOfDividedChar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Location() As String
            Get
                Return ResourceManager.GetString("AP_Location", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NoBookIDInIndex() As String
            Get
                Return ResourceManager.GetString("AP_NoBookIDInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NoPageDefRecordInIndex() As String
            Get
                Return ResourceManager.GetString("AP_NoPageDefRecordInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NoRecordInIndex() As String
            Get
                Return ResourceManager.GetString("AP_NoRecordInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotConnectDB() As String
            Get
                Return ResourceManager.GetString("AP_NotConnectDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotCreate() As String
            Get
                Return ResourceManager.GetString("AP_NotCreate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefinedFirstPageInIndex() As String
            Get
                Return ResourceManager.GetString("AP_NotDefinedFirstPageInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefinedIllustFolder() As String
            Get
                Return ResourceManager.GetString("AP_NotDefinedIllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefinedPageIDExistInIndex() As String
            Get
                Return ResourceManager.GetString("AP_NotDefinedPageIDExistInIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefinedPdfFolder() As String
            Get
                Return ResourceManager.GetString("AP_NotDefinedPdfFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefinedswfFolder() As String
            Get
                Return ResourceManager.GetString("AP_NotDefinedswfFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotDefineIllustsInPL() As String
            Get
                Return ResourceManager.GetString("AP_NotDefineIllustsInPL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NoTextDataInSVG() As String
            Get
                Return ResourceManager.GetString("AP_NoTextDataInSVG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NoTextElelemntInSVG() As String
            Get
                Return ResourceManager.GetString("AP_NoTextElelemntInSVG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotHandle() As String
            Get
                Return ResourceManager.GetString("AP_NotHandle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NothingIndexFile() As String
            Get
                Return ResourceManager.GetString("AP_NothingIndexFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_NotSet() As String
            Get
                Return ResourceManager.GetString("AP_NotSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OccurErrorConnectDB() As String
            Get
                Return ResourceManager.GetString("AP_OccurErrorConnectDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OK_Button() As String
            Get
                Return ResourceManager.GetString("AP_OK_Button", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OpenError() As String
            Get
                Return ResourceManager.GetString("AP_OpenError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionFileLoadError() As String
            Get
                Return ResourceManager.GetString("AP_OptionFileLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionFileNone() As String
            Get
                Return ResourceManager.GetString("AP_OptionFileNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionFileNoRecord() As String
            Get
                Return ResourceManager.GetString("AP_OptionFileNoRecord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionFileNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_OptionFileNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionFileNumber() As String
            Get
                Return ResourceManager.GetString("AP_OptionFileNumber", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionInvalidDefinition() As String
            Get
                Return ResourceManager.GetString("AP_OptionInvalidDefinition", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OptionInvalidType() As String
            Get
                Return ResourceManager.GetString("AP_OptionInvalidType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageID() As String
            Get
                Return ResourceManager.GetString("AP_PageID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageIDNotDefine() As String
            Get
                Return ResourceManager.GetString("AP_PageIDNotDefine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageIDNothingInDB() As String
            Get
                Return ResourceManager.GetString("AP_PageIDNothingInDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageTitle() As String
            Get
                Return ResourceManager.GetString("AP_PageTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageTitleEN() As String
            Get
                Return ResourceManager.GetString("AP_PageTitleEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PageTitleJA() As String
            Get
                Return ResourceManager.GetString("AP_PageTitleJA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PartsListItem() As String
            Get
                Return ResourceManager.GetString("AP_PartsListItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PDFFileCopyError() As String
            Get
                Return ResourceManager.GetString("AP_PDFFileCopyError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PDFFolder() As String
            Get
                Return ResourceManager.GetString("AP_PDFFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PDFNOCHECK() As String
            Get
                Return ResourceManager.GetString("AP_PDFNOCHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PDFNOERROR() As String
            Get
                Return ResourceManager.GetString("AP_PDFNOERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Pixel() As String
            Get
                Return ResourceManager.GetString("AP_Pixel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ap_PLDefinitionXML() As String
            Get
                Return ResourceManager.GetString("ap_PLDefinitionXML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PleaseCheck() As String
            Get
                Return ResourceManager.GetString("AP_PleaseCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PLFolder() As String
            Get
                Return ResourceManager.GetString("AP_PLFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PLFolderLoadError() As String
            Get
                Return ResourceManager.GetString("AP_PLFolderLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PLFolderNone() As String
            Get
                Return ResourceManager.GetString("AP_PLFolderNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_PLFolderNotDefined() As String
            Get
                Return ResourceManager.GetString("AP_PLFolderNotDefined", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ProcessStop() As String
            Get
                Return ResourceManager.GetString("AP_ProcessStop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_RecordNo() As String
            Get
                Return ResourceManager.GetString("AP_RecordNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Ref() As String
            Get
                Return ResourceManager.GetString("AP_Ref", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_RightDecoration() As String
            Get
                Return ResourceManager.GetString("AP_RightDecoration", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Set() As String
            Get
                Return ResourceManager.GetString("AP_Set", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SettingError() As String
            Get
                Return ResourceManager.GetString("AP_SettingError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ShowErrorLog1() As String
            Get
                Return ResourceManager.GetString("AP_ShowErrorLog1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_ShowErrorLog2() As String
            Get
                Return ResourceManager.GetString("AP_ShowErrorLog2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_StartCreatePage() As String
            Get
                Return ResourceManager.GetString("AP_StartCreatePage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_StartCreateTOC() As String
            Get
                Return ResourceManager.GetString("AP_StartCreateTOC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_StartTime() As String
            Get
                Return ResourceManager.GetString("AP_StartTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGDoubleDefine() As String
            Get
                Return ResourceManager.GetString("AP_SVGDoubleDefine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGFileName() As String
            Get
                Return ResourceManager.GetString("AP_SVGFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGIOError() As String
            Get
                Return ResourceManager.GetString("AP_SVGIOError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGLoadError() As String
            Get
                Return ResourceManager.GetString("AP_SVGLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGNode() As String
            Get
                Return ResourceManager.GetString("AP_SVGNode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGNoDefine() As String
            Get
                Return ResourceManager.GetString("AP_SVGNoDefine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGNone() As String
            Get
                Return ResourceManager.GetString("AP_SVGNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGNoRecord() As String
            Get
                Return ResourceManager.GetString("AP_SVGNoRecord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGSaveError() As String
            Get
                Return ResourceManager.GetString("AP_SVGSaveError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SVGXMLExceptError() As String
            Get
                Return ResourceManager.GetString("AP_SVGXMLExceptError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SwfFileLoadError() As String
            Get
                Return ResourceManager.GetString("AP_SwfFileLoadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_SwfFolder() As String
            Get
                Return ResourceManager.GetString("AP_SwfFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_TitleNone() As String
            Get
                Return ResourceManager.GetString("AP_TitleNone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Translation() As String
            Get
                Return ResourceManager.GetString("AP_Translation", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Warning() As String
            Get
                Return ResourceManager.GetString("AP_Warning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Width() As String
            Get
                Return ResourceManager.GetString("AP_Width", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_X() As String
            Get
                Return ResourceManager.GetString("AP_X", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_Y() As String
            Get
                Return ResourceManager.GetString("AP_Y", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAboutDescription() As String
            Get
                Return ResourceManager.GetString("frmAboutDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAboutLabelUser() As String
            Get
                Return ResourceManager.GetString("frmAboutLabelUser", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAboutLabelUserCompanyName() As String
            Get
                Return ResourceManager.GetString("frmAboutLabelUserCompanyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAboutLabelUserName() As String
            Get
                Return ResourceManager.GetString("frmAboutLabelUserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmAboutVersionInfo() As String
            Get
                Return ResourceManager.GetString("frmAboutVersionInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_001() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_002() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_003() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_004() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_005() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_006() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_007() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_008() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_009() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_010() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_011() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_012() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_013() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_014() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_015() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_016() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_017() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_018() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_019() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndex_020() As String
            Get
                Return ResourceManager.GetString("frmCreateIndex_020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexButtonCheckIndex() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexButtonCheckIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexButtonCreateIndexBook() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexButtonCreateIndexBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexButtonSetHotLink() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexButtonSetHotLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexLabelBookFolder() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexLabelBookFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexLabelIndexFolder() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexLabelIndexFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateIndexTitle() As String
            Get
                Return ResourceManager.GetString("frmCreateIndexTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOK_001() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOK_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOK_002() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOK_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKButtonEnd() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKButtonEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKButtonGetBookDir() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKButtonGetBookDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKButtonGetSourceDir() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKButtonGetSourceDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKButtonHotLink() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKButtonHotLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKButtonPublishing() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKButtonPublishing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKCaption() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKCaption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKCheckBoxDrrivedBook() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKCheckBoxDrrivedBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKCheckBoxReferenceBook() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKCheckBoxReferenceBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKGroupBoxVirtualBook() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKGroupBoxVirtualBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKLabelBook() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKLabelBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreateKATOBOOKLabelSource() As String
            Get
                Return ResourceManager.GetString("frmCreateKATOBOOKLabelSource", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_001() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_002() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_003() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_004() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_005() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_006() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_007() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_008() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePage_009() As String
            Get
                Return ResourceManager.GetString("frmCreatePage_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageButtonCheckIndex() As String
            Get
                Return ResourceManager.GetString("frmCreatePageButtonCheckIndex", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageButtonCreateIndexBook() As String
            Get
                Return ResourceManager.GetString("frmCreatePageButtonCreateIndexBook", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageButtonSetHotLink() As String
            Get
                Return ResourceManager.GetString("frmCreatePageButtonSetHotLink", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageCheckBoxList() As String
            Get
                Return ResourceManager.GetString("frmCreatePageCheckBoxList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageLabelBookFolder() As String
            Get
                Return ResourceManager.GetString("frmCreatePageLabelBookFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageLabelPLFolder() As String
            Get
                Return ResourceManager.GetString("frmCreatePageLabelPLFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmCreatePageTitle() As String
            Get
                Return ResourceManager.GetString("frmCreatePageTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontButtonAdd() As String
            Get
                Return ResourceManager.GetString("frmFontButtonAdd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontButtonClose() As String
            Get
                Return ResourceManager.GetString("frmFontButtonClose", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontButtonRemove() As String
            Get
                Return ResourceManager.GetString("frmFontButtonRemove", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontSize_001() As String
            Get
                Return ResourceManager.GetString("frmFontSize_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontSize_002() As String
            Get
                Return ResourceManager.GetString("frmFontSize_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontSize_003() As String
            Get
                Return ResourceManager.GetString("frmFontSize_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontSize_004() As String
            Get
                Return ResourceManager.GetString("frmFontSize_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontSize_Title() As String
            Get
                Return ResourceManager.GetString("frmFontSize_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontType_001() As String
            Get
                Return ResourceManager.GetString("frmFontType_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontType_002() As String
            Get
                Return ResourceManager.GetString("frmFontType_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmFontType_Title() As String
            Get
                Return ResourceManager.GetString("frmFontType_Title", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_000() As String
            Get
                Return ResourceManager.GetString("frmHotLink_000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_001() As String
            Get
                Return ResourceManager.GetString("frmHotLink_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_002() As String
            Get
                Return ResourceManager.GetString("frmHotLink_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_003() As String
            Get
                Return ResourceManager.GetString("frmHotLink_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_004() As String
            Get
                Return ResourceManager.GetString("frmHotLink_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_005() As String
            Get
                Return ResourceManager.GetString("frmHotLink_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_006() As String
            Get
                Return ResourceManager.GetString("frmHotLink_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_007() As String
            Get
                Return ResourceManager.GetString("frmHotLink_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_008() As String
            Get
                Return ResourceManager.GetString("frmHotLink_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_009() As String
            Get
                Return ResourceManager.GetString("frmHotLink_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_010() As String
            Get
                Return ResourceManager.GetString("frmHotLink_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_011() As String
            Get
                Return ResourceManager.GetString("frmHotLink_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_012() As String
            Get
                Return ResourceManager.GetString("frmHotLink_012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_013() As String
            Get
                Return ResourceManager.GetString("frmHotLink_013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_014() As String
            Get
                Return ResourceManager.GetString("frmHotLink_014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_015() As String
            Get
                Return ResourceManager.GetString("frmHotLink_015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_016() As String
            Get
                Return ResourceManager.GetString("frmHotLink_016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_017() As String
            Get
                Return ResourceManager.GetString("frmHotLink_017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_018() As String
            Get
                Return ResourceManager.GetString("frmHotLink_018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_019() As String
            Get
                Return ResourceManager.GetString("frmHotLink_019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_020() As String
            Get
                Return ResourceManager.GetString("frmHotLink_020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_021() As String
            Get
                Return ResourceManager.GetString("frmHotLink_021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_022() As String
            Get
                Return ResourceManager.GetString("frmHotLink_022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_023() As String
            Get
                Return ResourceManager.GetString("frmHotLink_023", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_024() As String
            Get
                Return ResourceManager.GetString("frmHotLink_024", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_025() As String
            Get
                Return ResourceManager.GetString("frmHotLink_025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_026() As String
            Get
                Return ResourceManager.GetString("frmHotLink_026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_027() As String
            Get
                Return ResourceManager.GetString("frmHotLink_027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_028() As String
            Get
                Return ResourceManager.GetString("frmHotLink_028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_029() As String
            Get
                Return ResourceManager.GetString("frmHotLink_029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_030() As String
            Get
                Return ResourceManager.GetString("frmHotLink_030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_031() As String
            Get
                Return ResourceManager.GetString("frmHotLink_031", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_032() As String
            Get
                Return ResourceManager.GetString("frmHotLink_032", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_033() As String
            Get
                Return ResourceManager.GetString("frmHotLink_033", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_034() As String
            Get
                Return ResourceManager.GetString("frmHotLink_034", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_035() As String
            Get
                Return ResourceManager.GetString("frmHotLink_035", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_036() As String
            Get
                Return ResourceManager.GetString("frmHotLink_036", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_037() As String
            Get
                Return ResourceManager.GetString("frmHotLink_037", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_038() As String
            Get
                Return ResourceManager.GetString("frmHotLink_038", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_039() As String
            Get
                Return ResourceManager.GetString("frmHotLink_039", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLink_040() As String
            Get
                Return ResourceManager.GetString("frmHotLink_040", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkAddFontfamily() As String
            Get
                Return ResourceManager.GetString("frmHotLinkAddFontfamily", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkArrangeSvgScale() As String
            Get
                Return ResourceManager.GetString("frmHotLinkArrangeSvgScale", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonAddIllustFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonAddIllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonAddSWFFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonAddSWFFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonBatchDefFile() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonBatchDefFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonCheckConnectDB() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonCheckConnectDB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonDownIllustFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonDownIllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonDownSWFFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonDownSWFFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonExceptFontEdit() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonExceptFontEdit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonGetPLDefinitionXML() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonGetPLDefinitionXML", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonRemoveIllustFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonRemoveIllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonRemoveSWFFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonRemoveSWFFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonSetCallOutColor() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonSetCallOutColor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonUpIllustFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonUpIllustFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkButtonUpSWFFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkButtonUpSWFFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxAddIDPage() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxAddIDPage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxConvNarrowCase() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxConvNarrowCase", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxCreateHotLinkErrLog() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxCreateHotLinkErrLog", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxIDCATEGORY() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxIDCATEGORY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxIndexCheck() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxIndexCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxInsertMODFile() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxInsertMODFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxMarge() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxMarge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxNoParts() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxNoParts", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxNoUpdatePage() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxNoUpdatePage", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCheckBoxUseOption() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCheckBoxUseOption", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkConnectCheck() As String
            Get
                Return ResourceManager.GetString("frmHotLinkConnectCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkCopySWF() As String
            Get
                Return ResourceManager.GetString("frmHotLinkCopySWF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkDblClickToSC() As String
            Get
                Return ResourceManager.GetString("frmHotLinkDblClickToSC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkEncodeUTF8() As String
            Get
                Return ResourceManager.GetString("frmHotLinkEncodeUTF8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkExceptFontSize() As String
            Get
                Return ResourceManager.GetString("frmHotLinkExceptFontSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkExceptFontType() As String
            Get
                Return ResourceManager.GetString("frmHotLinkExceptFontType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkGroupBoxLength() As String
            Get
                Return ResourceManager.GetString("frmHotLinkGroupBoxLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkGroupBoxLinkItem() As String
            Get
                Return ResourceManager.GetString("frmHotLinkGroupBoxLinkItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkGroupBoxMarge() As String
            Get
                Return ResourceManager.GetString("frmHotLinkGroupBoxMarge", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkGroupBoxOptionItem() As String
            Get
                Return ResourceManager.GetString("frmHotLinkGroupBoxOptionItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelBatchDefFile() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelBatchDefFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelBookFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelBookFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelCheckLostIllust() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelCheckLostIllust", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelCheckNoDateINDEXFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelCheckNoDateINDEXFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelCheckNoDatePLFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelCheckNoDatePLFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelCheckNoIllust() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelCheckNoIllust", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelComputerName() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelComputerName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelDefaultCRMode() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelDefaultCRMode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelDelimiterCharacters() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelDelimiterCharacters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelExceptFontSize() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelExceptFontSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelExceptFontType() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelExceptFontType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelIllustFolderList() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelIllustFolderList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelIndexAddFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelIndexAddFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelIndexFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelIndexFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelInstanceCode() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelInstanceCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelMargeRangeX() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelMargeRangeX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelMargeRangeY() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelMargeRangeY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelMaxLength() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelMaxLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelMinLength() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelMinLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelNGCComment() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelNGCComment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelNGCharacters() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelNGCharacters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelNoImageFileName() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelNoImageFileName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelOKCComment() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelOKCComment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelOKCharacters() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelOKCharacters", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelPDFFolderList() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelPDFFolderList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelPLFolder() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelPLFolder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelSetCallOutColor() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelSetCallOutColor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkLabelSWFFolderList() As String
            Get
                Return ResourceManager.GetString("frmHotLinkLabelSWFFolderList", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkRadioButtonLinkItem1() As String
            Get
                Return ResourceManager.GetString("frmHotLinkRadioButtonLinkItem1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkRadioButtonLinkItem2() As String
            Get
                Return ResourceManager.GetString("frmHotLinkRadioButtonLinkItem2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkRadioButtonOptionItem1() As String
            Get
                Return ResourceManager.GetString("frmHotLinkRadioButtonOptionItem1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkRadioButtonOptionItem2() As String
            Get
                Return ResourceManager.GetString("frmHotLinkRadioButtonOptionItem2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkSetLinkIllustNo() As String
            Get
                Return ResourceManager.GetString("frmHotLinkSetLinkIllustNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkSetLinkSrcAdjust() As String
            Get
                Return ResourceManager.GetString("frmHotLinkSetLinkSrcAdjust", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTabPage1() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTabPage1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTabPage2() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTabPage2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTabPage3() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTabPage3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTabPage3NoService() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTabPage3NoService", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTitle() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkTspanDivide() As String
            Get
                Return ResourceManager.GetString("frmHotLinkTspanDivide", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkUseLocalDTD() As String
            Get
                Return ResourceManager.GetString("frmHotLinkUseLocalDTD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmHotLinkZip() As String
            Get
                Return ResourceManager.GetString("frmHotLinkZip", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_001() As String
            Get
                Return ResourceManager.GetString("frmMain_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_002() As String
            Get
                Return ResourceManager.GetString("frmMain_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_003() As String
            Get
                Return ResourceManager.GetString("frmMain_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_004() As String
            Get
                Return ResourceManager.GetString("frmMain_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_005() As String
            Get
                Return ResourceManager.GetString("frmMain_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_006() As String
            Get
                Return ResourceManager.GetString("frmMain_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_007() As String
            Get
                Return ResourceManager.GetString("frmMain_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_008() As String
            Get
                Return ResourceManager.GetString("frmMain_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_009() As String
            Get
                Return ResourceManager.GetString("frmMain_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_010() As String
            Get
                Return ResourceManager.GetString("frmMain_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_011() As String
            Get
                Return ResourceManager.GetString("frmMain_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_012() As String
            Get
                Return ResourceManager.GetString("frmMain_012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_013() As String
            Get
                Return ResourceManager.GetString("frmMain_013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_014() As String
            Get
                Return ResourceManager.GetString("frmMain_014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_015() As String
            Get
                Return ResourceManager.GetString("frmMain_015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_016() As String
            Get
                Return ResourceManager.GetString("frmMain_016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_017() As String
            Get
                Return ResourceManager.GetString("frmMain_017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Title_Publisher() As String
            Get
                Return ResourceManager.GetString("frmMain_Title_Publisher", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMain_Title1() As String
            Get
                Return ResourceManager.GetString("frmMain_Title1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainAboutBrideliaPublisherToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainAboutBrideliaPublisherToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainCreateFolderBookToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainCreateFolderBookToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainCreateIndexToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainCreateIndexToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainCreatePagesToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainCreatePagesToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainEndToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainEndToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainFileToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainFileToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainHelpToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainHelpToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainHotLinkSettingToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainHotLinkSettingToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainOptionToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainOptionToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainSVGDivideTextNodeToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainSVGDivideTextNodeToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmMainToolToolStripMenuItem() As String
            Get
                Return ResourceManager.GetString("frmMainToolToolStripMenuItem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_001() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_002() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_003() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_004() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_005() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_006() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_007() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_008() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_009() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_010() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSet_011() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSet_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelCompanyName() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelCompanyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelSampleSN() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelSampleSN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelSN() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelSN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelUserCode() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelUserCode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelUserName() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelUserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetLabelVersion() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetLabelVersion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSerialNumberSetText() As String
            Get
                Return ResourceManager.GetString("frmSerialNumberSetText", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_001() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_002() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_003() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_004() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_005() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_006() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_007() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_008() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_009() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_010() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_011() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_012() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_013() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_014() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNode_015() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNode_015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNodeLabelDivideTextNodeStrings() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNodeLabelDivideTextNodeStrings", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNodeLabelLogDir() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNodeLabelLogDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNodeLabelSVGInDir() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNodeLabelSVGInDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNodeLabelSVGOutDir() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNodeLabelSVGOutDir", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property frmSVGDivideTextNodeTitle() As String
            Get
                Return ResourceManager.GetString("frmSVGDivideTextNodeTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Icon1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon1", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property modCreateFolderBookIndex_001() As String
            Get
                Return ResourceManager.GetString("modCreateFolderBookIndex_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateFolderBookIndex_002() As String
            Get
                Return ResourceManager.GetString("modCreateFolderBookIndex_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateFolderBookIndex_003() As String
            Get
                Return ResourceManager.GetString("modCreateFolderBookIndex_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_001() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_002() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_003() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_004() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_005() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreateIndex_006() As String
            Get
                Return ResourceManager.GetString("modCreateIndex_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_001() As String
            Get
                Return ResourceManager.GetString("modCreatePL_001", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_002() As String
            Get
                Return ResourceManager.GetString("modCreatePL_002", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_003() As String
            Get
                Return ResourceManager.GetString("modCreatePL_003", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_004() As String
            Get
                Return ResourceManager.GetString("modCreatePL_004", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_005() As String
            Get
                Return ResourceManager.GetString("modCreatePL_005", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_006() As String
            Get
                Return ResourceManager.GetString("modCreatePL_006", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_007() As String
            Get
                Return ResourceManager.GetString("modCreatePL_007", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_008() As String
            Get
                Return ResourceManager.GetString("modCreatePL_008", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_009() As String
            Get
                Return ResourceManager.GetString("modCreatePL_009", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_010() As String
            Get
                Return ResourceManager.GetString("modCreatePL_010", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_011() As String
            Get
                Return ResourceManager.GetString("modCreatePL_011", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_012() As String
            Get
                Return ResourceManager.GetString("modCreatePL_012", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_013() As String
            Get
                Return ResourceManager.GetString("modCreatePL_013", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_014() As String
            Get
                Return ResourceManager.GetString("modCreatePL_014", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_015() As String
            Get
                Return ResourceManager.GetString("modCreatePL_015", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_016() As String
            Get
                Return ResourceManager.GetString("modCreatePL_016", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_017() As String
            Get
                Return ResourceManager.GetString("modCreatePL_017", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_018() As String
            Get
                Return ResourceManager.GetString("modCreatePL_018", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_019() As String
            Get
                Return ResourceManager.GetString("modCreatePL_019", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_020() As String
            Get
                Return ResourceManager.GetString("modCreatePL_020", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_021() As String
            Get
                Return ResourceManager.GetString("modCreatePL_021", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_022() As String
            Get
                Return ResourceManager.GetString("modCreatePL_022", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_023() As String
            Get
                Return ResourceManager.GetString("modCreatePL_023", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_024() As String
            Get
                Return ResourceManager.GetString("modCreatePL_024", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_025() As String
            Get
                Return ResourceManager.GetString("modCreatePL_025", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_026() As String
            Get
                Return ResourceManager.GetString("modCreatePL_026", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_027() As String
            Get
                Return ResourceManager.GetString("modCreatePL_027", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_028() As String
            Get
                Return ResourceManager.GetString("modCreatePL_028", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_029() As String
            Get
                Return ResourceManager.GetString("modCreatePL_029", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_030() As String
            Get
                Return ResourceManager.GetString("modCreatePL_030", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property modCreatePL_031() As String
            Get
                Return ResourceManager.GetString("modCreatePL_031", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
