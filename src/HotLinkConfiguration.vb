' Loads, holds and saves the settings of the HOTLINK section of an INI file, then checks that the
' configured files and folders exist on disk. LoadINIFile reads every key through GetBrideliaINI
' into the private fields. The properties only read and write those fields, and UpdateINIFile
' writes them all back through SetBrideliaINI. Flags are stored as "Y"/"N", and lists are stored
' as ";"-joined strings that load splits back into arrays. Set INIFileName before calling
' LoadINIFile or UpdateINIFile. The Check functions read the loaded path fields and return 0, a
' negative status, or a VB error number.
Imports System.IO

Public Class HotLinkConfiguration
    ''' <summary>
    ''' Path of the INI file used by every load and save. LoadINIFile refuses to run when it is
    ''' empty or Nothing, but UpdateINIFile does not check it.
    ''' </summary>
    Private INIFile As String = ""
    ''' <summary>
    ''' These initial values last only until LoadINIFile runs. A missing or empty key then replaces
    ''' them with "", because every string key is read with an empty default.
    ''' </summary>
    Private wOKCharacters As String = "[-0-9A-Z]"
    ''' <summary>
    ''' Lengths are kept as strings and written back exactly as read, so no numeric check happens
    ''' here.
    ''' </summary>
    Private wMinLength As String = "1"
    Private wMaxLength As String = "7"
    Private wDelimiterCharacters As String = ""
    Private wNGCharacters As String = ""
    ''' <summary>
    ''' Nothing until LoadINIFile or a caller assigns it. After a load it is never Nothing, because
    ''' Split of an empty string gives a one-element array holding "".
    ''' </summary>
    Private wIllustFolderList() As String = Nothing
    Private wPLDefinitionXML As String = ""
    Private wPLFolder As String = ""
    Private wIndexFolder As String = ""
    Private wBookFolder As String = ""
    Private wMarge As Boolean = False
    Private wMargeRangeX As Single = 0.0!
    Private wMargeRangeY As Single = 0.0!
    ''' <summary>
    ''' Opaque black. LoadINIFile's fill-in rule for an empty CallOutColor key produces this same
    ''' colour.
    ''' </summary>
    Private wCalloutColor As Color = Color.FromArgb(255, 0, 0, 0)
    ''' <summary>
    ''' Stored in whatever case it was read or set. Only the DefaultCRMode getter uppercases it.
    ''' </summary>
    Private wDefaultCRMode As String = "C"
    Private wNoParts As Boolean = False
    Private wNoUPdatePage As String = False
    ''' <summary>
    ''' Although this starts as True, LoadINIFile sets it to False whenever the key is missing or is
    ''' anything other than "Y".
    ''' </summary>
    Private wInsertMODFile As Boolean = True
    Private wCreateHotLinkErrLog As Boolean = False
    Private wComputerName As String
    Private wInstanceCode As String = ""
    Private wSQLServerLoginID As String = ""
    Private wSQLServerPassword As String = ""
    Private wSerialNumber As String = ""
    Private wUserCode As String = ""
    Private wCompanyName As String = ""
    Private wUserName As String = ""
    Private wUseOption As Boolean = False
    Private wCheckIndex As Boolean = False
    Private wConvNarrowCase As Boolean
    Private wAddIDPage As Boolean
    ''' <summary>
    ''' Unlike most string keys, LinkItem falls back to "PNum" on load when the key is missing or
    ''' empty.
    ''' </summary>
    Private wLinkItem As String = "PNum"
    Private wFolderBookInFolder As String = ""
    Private wFolderBookOutFolder As String = ""
    Private wDblClickToSC As Boolean = False
    Private wTspanDivide As Boolean = False
    Private wAddFontfamily As Boolean = False
    ''' <summary>
    ''' Starts True, but a load without a "Y" value turns it False, as with InsertMODFile.
    ''' </summary>
    Private wUseLocalDTD As Boolean = True
    ''' <summary>
    ''' The four font-exception lists stay Nothing until loaded or assigned. UpdateINIFile deletes
    ''' the INI key for any list still Nothing.
    ''' </summary>
    Private wExceptFontType() As String
    Private wExceptFontSize() As String
    Private wExceptAllFontType() As String
    Private wExceptAllFontSize() As String
    Private wMultiPublisher As Boolean = False
    Private wNoIllust As Boolean = False
    Private wLostIllust As Boolean = False
    Private wNoImageFileName As String = ""
    Private wNoDatePLFolder As Boolean = False
    ''' <summary>
    ''' Starts True and, like the other flags, becomes False on load unless the key holds exactly
    ''' "Y".
    ''' </summary>
    Private wSetLinkIllustNo As Boolean = True
    Private wEncodeUTF8 As Boolean
    Private wBatFile As String = ""
    Private wOptionItem As String = "PNum"
    Private wNoDateINDEXFolder As Boolean = False
    Private wCopySWF As Boolean = False
    Private wSwfFolderList() As String = Nothing
    Private wPdfFolderList() As String = Nothing
    Private wZip As Boolean = False
    Private wIDCATEGORY As Boolean = False
    Private wIDCATEGORYtext As String = ""
    Private wIndexAddFolder As String = ""
    Private wSVGInDir As String = ""
    Private wSVGOutDir As String = ""
    Private wDivideTextNodeLogDir As String = ""
    Private wDivideTextNodeStrings As String = ""
    Private wJALVOTECSrc As String = ""
    Private wJALVOTECBook As String = ""
    Public Property INIFileName As String
        Get
            Return INIFile
        End Get
        Set(value As String)
            INIFile = value
        End Set
    End Property
    Public Property MinLength As String
        Get
            Return wMinLength
        End Get
        Set(value As String)
            wMinLength = value
        End Set
    End Property
    Public Property MaxLength As String
        Get
            Return wMaxLength
        End Get
        Set(value As String)
            wMaxLength = value
        End Set
    End Property
    Public Property DelimiterCharacters As String
        Get
            Return wDelimiterCharacters
        End Get
        Set(value As String)
            wDelimiterCharacters = value
        End Set
    End Property
    Public Property OKCharacters As String
        Get
            Return wOKCharacters
        End Get
        Set(value As String)
            wOKCharacters = value
        End Set
    End Property
    Public Property NGCharacters As String
        Get
            Return wNGCharacters
        End Get
        Set(value As String)
            wNGCharacters = value
        End Set
    End Property
    Public Property PLDefinitionXML As String
        Get
            Return wPLDefinitionXML
        End Get
        Set(value As String)
            wPLDefinitionXML = value
        End Set
    End Property
    ''' <summary>
    ''' Persisted as "Y" or "N"; only "Y" reads back as True.
    ''' </summary>
    Public Property Marge As Boolean
        Get
            Return wMarge
        End Get
        Set(value As Boolean)
            wMarge = value
        End Set
    End Property
    ''' <summary>
    ''' Read with CSng and written with CStr. Both follow the current culture, so a value such as
    ''' 1.5 is saved in that culture's decimal format.
    ''' </summary>
    Public Property MargeRangeX As Single
        Get
            Return wMargeRangeX
        End Get
        Set(value As Single)
            wMargeRangeX = value
        End Set
    End Property
    Public Property MargeRangeY As Single
        Get
            Return wMargeRangeY
        End Get
        Set(value As Single)
            wMargeRangeY = value
        End Set
    End Property
    Public Property DefaultCRMode As String
        Get
            ' Uppercases on every read without changing the stored value. For example, a stored
            ' "c" is returned as "C", but UpdateINIFile still writes "c".
            Return StrConv(wDefaultCRMode, VbStrConv.Uppercase)
        End Get
        Set(value As String)
            wDefaultCRMode = value
        End Set
    End Property
    Public Property NoParts As Boolean
        Get
            Return wNoParts
        End Get
        Set(value As Boolean)
            wNoParts = value
        End Set
    End Property
    Public Property NoUpdatePage As Boolean
        Get
            Return wNoUPdatePage
        End Get
        Set(value As Boolean)
            wNoUPdatePage = value
        End Set
    End Property
    Public Property InsertMODFile As Boolean
        Get
            Return wInsertMODFile
        End Get
        Set(value As Boolean)
            wInsertMODFile = value
        End Set
    End Property
    Public Property CreateHotLinkErrLog As Boolean
        Get
            Return wCreateHotLinkErrLog
        End Get
        Set(value As Boolean)
            wCreateHotLinkErrLog = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array itself, not a copy, so changing its elements changes what
    ''' UpdateINIFile will join and write.
    ''' </summary>
    Public Property IllustFolderList() As String()
        Get
            Return wIllustFolderList
        End Get
        Set(ByVal Value As String())
            wIllustFolderList = Value
        End Set
    End Property
    Public Property PLFolder As String
        Get
            Return wPLFolder
        End Get
        Set(value As String)
            wPLFolder = value
        End Set
    End Property

    Public Property IndexFolder As String
        Get
            Return wIndexFolder
        End Get
        Set(value As String)
            wIndexFolder = value
        End Set
    End Property

    Public Property BookFolder As String
        Get
            Return wBookFolder
        End Get
        Set(value As String)
            wBookFolder = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as four decimal numbers in A;R;G;B order. For example, opaque red is written as
    ''' "255;255;0;0".
    ''' </summary>
    Public Property CallOutColor As Color
        Get
            Return wCalloutColor
        End Get
        Set(value As Color)
            wCalloutColor = value
        End Set
    End Property
    Public Property ComputerName As String
        Get
            Return wComputerName
        End Get
        Set(value As String)
            wComputerName = value
        End Set
    End Property
    Public Property InstanceCode As String
        Get
            Return wInstanceCode
        End Get
        Set(value As String)
            wInstanceCode = value
        End Set
    End Property
    Public Property SQLServerLoginID As String
        Get
            Return wSQLServerLoginID
        End Get
        Set(value As String)
            wSQLServerLoginID = value
        End Set
    End Property
    Public Property SQLServerPassword As String
        Get
            Return wSQLServerPassword
        End Get
        Set(value As String)
            wSQLServerPassword = value
        End Set
    End Property
    Public Property SerialNumber As String
        Get
            Return wSerialNumber
        End Get
        Set(value As String)
            wSerialNumber = value
        End Set
    End Property
    Public Property UserCode As String
        Get
            Return wUserCode
        End Get
        Set(value As String)
            wUserCode = value
        End Set
    End Property
    Public Property CompanyName As String
        Get
            Return wCompanyName
        End Get
        Set(value As String)
            wCompanyName = value
        End Set
    End Property
    Public Property UserName As String
        Get
            Return wUserName
        End Get
        Set(value As String)
            wUserName = value
        End Set
    End Property
    Public Property UserOption As Boolean
        Get
            Return wUseOption
        End Get
        Set(value As Boolean)
            wUseOption = value
        End Set
    End Property
    Public Property CheckIndex As Boolean
        Get
            Return wCheckIndex
        End Get
        Set(value As Boolean)
            wCheckIndex = value
        End Set
    End Property
    Public Property ConvNarrowCase As Boolean
        Get
            Return wConvNarrowCase
        End Get
        Set(value As Boolean)
            wConvNarrowCase = value
        End Set
    End Property
    Public Property AddIDPage As Boolean
        Get
            Return wAddIDPage
        End Get
        Set(value As Boolean)
            wAddIDPage = value
        End Set
    End Property
    ''' <summary>
    ''' Returned as read. An empty key on load gives "PNum", not "".
    ''' </summary>
    Public Property LinkItem As String
        Get
            Return wLinkItem
        End Get
        Set(value As String)
            wLinkItem = value
        End Set
    End Property

    Public Property FolerBookInFolder As String
        Get
            Return wFolderBookInFolder
        End Get
        Set(value As String)
            wFolderBookInFolder = value
        End Set
    End Property
    Public Property FolerBookOutFolder As String
        Get
            Return wFolderBookOutFolder
        End Get
        Set(value As String)
            wFolderBookOutFolder = value
        End Set
    End Property

    Public Property DblClickToSC As Boolean
        Get
            Return wDblClickToSC
        End Get
        Set(value As Boolean)
            wDblClickToSC = value
        End Set
    End Property
    Public Property TspanDivide As Boolean
        Get
            Return wTspanDivide
        End Get
        Set(value As Boolean)
            wTspanDivide = value
        End Set
    End Property
    Public Property AddFontfamily As Boolean
        Get
            Return wAddFontfamily
        End Get
        Set(value As Boolean)
            wAddFontfamily = value
        End Set
    End Property
    Public Property UseLocalDTD As Boolean
        Get
            Return wUseLocalDTD
        End Get
        Set(value As Boolean)
            wUseLocalDTD = value
        End Set
    End Property

    ''' <summary>
    ''' Like the other list properties, this hands out the live array. A caller editing an element
    ''' edits the saved setting.
    ''' </summary>
    Public Property ExceptFontType() As String()
        Get
            Return wExceptFontType
        End Get
        Set(ByVal Value As String())
            wExceptFontType = Value
        End Set
    End Property
    Public Property ExceptFontSize() As String()
        Get
            Return wExceptFontSize
        End Get
        Set(ByVal Value As String())
            wExceptFontSize = Value
        End Set
    End Property
    Public Property ExceptAllFontType() As String()
        Get
            Return wExceptAllFontType
        End Get
        Set(ByVal Value As String())
            wExceptAllFontType = Value
        End Set
    End Property
    Public Property ExceptAllFontSize() As String()
        Get
            Return wExceptAllFontSize
        End Get
        Set(ByVal Value As String())
            wExceptAllFontSize = Value
        End Set
    End Property

    Public Property MultiPublisher As Boolean
        Get
            Return wMultiPublisher
        End Get
        Set(value As Boolean)
            wMultiPublisher = value
        End Set
    End Property

    Public Property NoIllust As Boolean
        Get
            Return wNoIllust
        End Get
        Set(value As Boolean)
            wNoIllust = value
        End Set
    End Property

    Public Property LostIllust As Boolean
        Get
            Return wLostIllust
        End Get
        Set(value As Boolean)
            wLostIllust = value
        End Set
    End Property
    Public Property NoImageFileName As String
        Get
            Return wNoImageFileName
        End Get
        Set(value As String)
            wNoImageFileName = value
        End Set
    End Property
    Public Property NoDatePLFolder As Boolean
        Get
            Return wNoDatePLFolder
        End Get
        Set(value As Boolean)
            wNoDatePLFolder = value
        End Set
    End Property
    Public Property NoDateINDEXFolder As Boolean
        Get
            Return wNoDateINDEXFolder
        End Get
        Set(value As Boolean)
            wNoDateINDEXFolder = value
        End Set
    End Property
    Public Property SetLinkIllustNo As Boolean
        Get
            Return wSetLinkIllustNo
        End Get
        Set(value As Boolean)
            wSetLinkIllustNo = value
        End Set
    End Property
    Public Property SetEncodeUTF8 As Boolean
        Get
            Return wEncodeUTF8
        End Get
        Set(value As Boolean)
            wEncodeUTF8 = value
        End Set
    End Property

    Public Property BatFile As String
        Get
            Return wBatFile
        End Get
        Set(value As String)
            wBatFile = value
        End Set
    End Property
    ''' <summary>
    ''' Loaded with a "PNum" fallback, the same as LinkItem.
    ''' </summary>
    Public Property OPTIONItem As String
        Get
            Return wOptionItem
        End Get
        Set(value As String)
            wOptionItem = value
        End Set
    End Property
    Public Property SetCopySWF As Boolean
        Get
            Return wCopySWF
        End Get
        Set(value As Boolean)
            wCopySWF = value
        End Set
    End Property
    Public Property SWFFolderList() As String()
        Get
            Return wSwfFolderList
        End Get
        Set(ByVal Value As String())
            wSwfFolderList = Value
        End Set
    End Property
    Public Property SetZip As Boolean
        Get
            Return wZip
        End Get
        Set(value As Boolean)
            wZip = value
        End Set
    End Property
    Public Property SetIDCATEGORY As Boolean
        Get
            Return wIDCATEGORY
        End Get
        Set(value As Boolean)
            wIDCATEGORY = value
        End Set
    End Property
    Public Property IDCATEGORYtext As String
        Get
            Return wIDCATEGORYtext
        End Get
        Set(value As String)
            wIDCATEGORYtext = value
        End Set
    End Property
    Public Property IndexAddFolder As String
        Get
            Return wIndexAddFolder
        End Get
        Set(value As String)
            wIndexAddFolder = value
        End Set
    End Property
    Public Property SVGInDir As String
        Get
            Return wSVGInDir
        End Get
        Set(value As String)
            wSVGInDir = value
        End Set
    End Property
    Public Property SVGOutDir As String
        Get
            Return wSVGOutDir
        End Get
        Set(value As String)
            wSVGOutDir = value
        End Set
    End Property
    Public Property DivideTextNodeLogDir As String
        Get
            Return wDivideTextNodeLogDir
        End Get
        Set(value As String)
            wDivideTextNodeLogDir = value
        End Set
    End Property
    Public Property DivideTextNodeStrings As String
        Get
            Return wDivideTextNodeStrings
        End Get
        Set(value As String)
            wDivideTextNodeStrings = value
        End Set
    End Property
    Public Property PDFFolderList() As String()
        Get
            Return wPdfFolderList
        End Get
        Set(ByVal Value As String())
            wPdfFolderList = Value
        End Set
    End Property

    Public Property JALVOTECSrc As String
        Get
            Return wJALVOTECSrc
        End Get
        Set(value As String)
            wJALVOTECSrc = value
        End Set
    End Property
    Public Property JALVOTECBook As String
        Get
            Return wJALVOTECBook
        End Get
        Set(value As String)
            wJALVOTECBook = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0 on success, -2 when no path is set, -1 when the file does not exist, or the VB
    ''' error number when any read or conversion fails. Because On Error jumps straight to the
    ''' handler, a failure partway through leaves the earlier fields already updated and the later
    ''' ones at their previous values.
    ''' </summary>
    Public Function LoadINIFile() As Integer
        On Error GoTo L1
        LoadINIFile = 0

        ' In VB a String compared with = Nothing is also true for "", so an empty path returns -2
        ' as well.
        If INIFile = Nothing Then
            Return -2
        End If

        ' The existence check runs before any read. Without it, the profile reads would just
        ' return defaults, and the load would silently blank the settings.
        If File.Exists(INIFile) = False Then
            Return -1
        End If

        ' GetBrideliaINI returns the default both for a missing key and for one with an empty
        ' value, so either case stores "" here.
        wMinLength = GetBrideliaINI(INIFile, "HOTLINK", "MinLength", "")
        wMaxLength = GetBrideliaINI(INIFile, "HOTLINK", "MaxLength", "")
        wOKCharacters = GetBrideliaINI(INIFile, "HOTLINK", "OKCharacters", "")
        wDelimiterCharacters = GetBrideliaINI(INIFile, "HOTLINK", "DelimiterCharacters", "")
        wNGCharacters = GetBrideliaINI(INIFile, "HOTLINK", "NGCharacters", "")
        wDefaultCRMode = GetBrideliaINI(INIFile, "HOTLINK", "DefaultCRMode", "")
        wPLDefinitionXML = GetBrideliaINI(INIFile, "HOTLINK", "PLDefinitionXML", "")
        wPLFolder = GetBrideliaINI(INIFile, "HOTLINK", "PLFolder", "")
        wIndexFolder = GetBrideliaINI(INIFile, "HOTLINK", "IndexFolder", "")
        wBookFolder = GetBrideliaINI(INIFile, "HOTLINK", "BookFolder", "")

        ' Folder lists are ";"-separated. For example, "C:\a;D:\b" becomes {"C:\a", "D:\b"}, and
        ' an empty value becomes a single "" element.
        Dim wStr As String = GetBrideliaINI(INIFile, "HOTLINK", "IllustFolderList", "")
        wIllustFolderList = Split(wStr, ";")

        wComputerName = GetBrideliaINI(INIFile, "HOTLINK", "ComputerName", "")
        wInstanceCode = GetBrideliaINI(INIFile, "HOTLINK", "InstanceCode", "")
        wSQLServerLoginID = GetBrideliaINI(INIFile, "HOTLINK", "SQLServerLoginID", "")
        wSQLServerPassword = GetBrideliaINI(INIFile, "HOTLINK", "SQLServerPassword", "")
        wSerialNumber = GetBrideliaINI(INIFile, "HOTLINK", "SerialNumber", "")
        wUserCode = GetBrideliaINI(INIFile, "HOTLINK", "UserCode", "")
        wCompanyName = GetBrideliaINI(INIFile, "HOTLINK", "CompanyName", "")
        wUserName = GetBrideliaINI(INIFile, "HOTLINK", "UserName", "")

        wFolderBookInFolder = GetBrideliaINI(INIFile, "HOTLINK", "FolderBookInFolder", "")
        wFolderBookOutFolder = GetBrideliaINI(INIFile, "HOTLINK", "FolderBookOutFolder", "")

        ' LinkItem is read with "PNum" as the fallback instead of "", so it is never empty after a
        ' load.
        wLinkItem = GetBrideliaINI(INIFile, "HOTLINK", "LinkItem", "PNum")

        Dim ExceptionStr As String
        ' Each exception list is split the same way as the folder lists. A trailing ";" yields a
        ' final empty element.
        ExceptionStr = GetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_FONT_TYPE", "")
        wExceptFontType = Split(ExceptionStr, ";")
        ExceptionStr = GetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_FONT_SIZE", "")
        wExceptFontSize = Split(ExceptionStr, ";")
        ExceptionStr = GetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_ALL_FONT_TYPE", "")
        wExceptAllFontType = Split(ExceptionStr, ";")
        ExceptionStr = GetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_ALL_FONT_SIZE", "")
        wExceptAllFontSize = Split(ExceptionStr, ";")

        ' The match is exact and case-sensitive. "y", "Yes" or a missing key all give False, so
        ' every flag below follows this rule too.
        wStr = GetBrideliaINI(INIFile, "HOTLINK", "Marge", "")
        If wStr = "Y" Then
            wMarge = True
        Else
            wMarge = False
        End If

        ' An empty value is treated as 0. A non-numeric value makes CSng raise an error, which
        ' ends the load through the handler.
        wStr = GetBrideliaINI(INIFile, "HOTLINK", "MargeRangeX", "")
        If wStr = vbNullString Then
            wStr = CStr(0)
        End If
        wMargeRangeX = CSng(wStr)

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "MargeRangeY", "")
        If wStr = vbNullString Then
            wStr = CStr(0)
        End If
        wMargeRangeY = CSng(wStr)

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "NoParts", "")
        If wStr = "Y" Then
            wNoParts = True
        Else
            wNoParts = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "NoUpdatePage", "")
        If wStr = "Y" Then
            wNoUPdatePage = True
        Else
            wNoUPdatePage = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "InsertMODFile", "")
        If wStr = "Y" Then
            wInsertMODFile = True
        Else
            wInsertMODFile = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "CreateHotLinkErrLog", "")
        If wStr = "Y" Then
            wCreateHotLinkErrLog = True
        Else
            wCreateHotLinkErrLog = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "ConvNarrowCase", "")
        If wStr = "Y" Then
            wConvNarrowCase = True
        Else
            wConvNarrowCase = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "AddIDPage", "")
        If wStr = "Y" Then
            wAddIDPage = True
        Else
            wAddIDPage = False
        End If

        ' CallOutColor is expected as A;R;G;B decimal parts separated by ";".
        wStr = GetBrideliaINI(INIFile, "HOTLINK", "CallOutColor", "")
        Dim wAYes() As String
        wAYes = Split(wStr, ";")
        ' Resizing to indices 0..3 pads short lists with Nothing entries and drops any parts
        ' beyond the fourth.
        ReDim Preserve wAYes(3)
        Dim Idx As Integer
        For Idx = 0 To 3
            ' Empty or missing parts default to 255 for alpha and 0 for colour. For example,
            ' "255;200" becomes 255,200,0,0, and an empty key becomes opaque black.
            If wAYes(Idx) = vbNullString Then
                If Idx = 0 Then
                    wAYes(Idx) = "255"
                Else
                    wAYes(Idx) = "0"
                End If
            End If
        Next
        ' A non-numeric part makes CInt fail, and a number outside 0..255 makes FromArgb throw.
        ' Either way the handler returns the error number and the colour keeps its previous value.
        wCalloutColor = Color.FromArgb(CInt(wAYes(0)), CInt(wAYes(1)), CInt(wAYes(2)), CInt(wAYes(3)))

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "UseOption", "")
        If wStr = "Y" Then
            wUseOption = True
        Else
            wUseOption = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "CheckIndex", "")
        If wStr = "Y" Then
            wCheckIndex = True
        Else
            wCheckIndex = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "DblClickToSC", "")
        If wStr = "Y" Then
            wDblClickToSC = True
        Else
            wDblClickToSC = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "TspanDivide", "")
        If wStr = "Y" Then
            wTspanDivide = True
        Else
            wTspanDivide = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "AddFontfamily", "")
        If wStr = "Y" Then
            wAddFontfamily = True
        Else
            wAddFontfamily = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "UseLocalDTD", "")
        If wStr = "Y" Then
            wUseLocalDTD = True
        Else
            wUseLocalDTD = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "MultiPublisher", "")
        If wStr = "Y" Then
            wMultiPublisher = True
        Else
            wMultiPublisher = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "NoIllust", "")
        If wStr = "Y" Then
            wNoIllust = True
        Else
            wNoIllust = False
        End If

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "LostIllust", "")
        If wStr = "Y" Then
            wLostIllust = True
        Else
            wLostIllust = False
        End If

        wNoImageFileName = GetBrideliaINI(INIFile, "HOTLINK", "NoImageFileName", "")

        ' These keys use the section name "HotLink". Profile section and key names are not
        ' case-sensitive, so they land in the same section as "HOTLINK".
        wStr = GetBrideliaINI(INIFile, "HotLink", "NoDatePLFolder", "")
        If wStr = "Y" Then
            wNoDatePLFolder = True
        Else
            wNoDatePLFolder = False
        End If
        wStr = GetBrideliaINI(INIFile, "HotLink", "NoDateINDEXFolder", "")
        If wStr = "Y" Then
            wNoDateINDEXFolder = True
        Else
            wNoDateINDEXFolder = False
        End If


        wStr = GetBrideliaINI(INIFile, "HotLink", "SetLinkIllustNo", "")
        If wStr = "Y" Then
            wSetLinkIllustNo = True
        Else
            wSetLinkIllustNo = False
        End If

        wStr = GetBrideliaINI(INIFile, "HotLink", "EncodeUTF8", "")
        If wStr = "Y" Then
            wEncodeUTF8 = True
        Else
            wEncodeUTF8 = False
        End If

        wBatFile = GetBrideliaINI(INIFile, "HotLink", "BatFile", "")

        ' OptionItem falls back to "PNum" in the same way as LinkItem.
        wOptionItem = GetBrideliaINI(INIFile, "HOTLINK", "OptionItem", "PNum")

        wStr = GetBrideliaINI(INIFile, "HotLink", "CopySWF", "")
        If wStr = "Y" Then
            wCopySWF = True
        Else
            wCopySWF = False
        End If

        ' The SWF and PDF folder lists use the same ";" format and empty-key result as
        ' IllustFolderList.
        wStr = GetBrideliaINI(INIFile, "HOTLINK", "SwfFolderList", "")
        wSwfFolderList = Split(wStr, ";")

        wStr = GetBrideliaINI(INIFile, "HotLink", "ZIP", "")
        If wStr = "Y" Then
            wZip = True
        Else
            wZip = False
        End If

        wStr = GetBrideliaINI(INIFile, "HotLink", "IDCATEGORY", "")
        If wStr = "Y" Then
            wIDCATEGORY = True
        Else
            wIDCATEGORY = False
        End If

        wIDCATEGORYtext = GetBrideliaINI(INIFile, "HotLink", "IDCATEGORYTEXT", "")

        wIndexAddFolder = GetBrideliaINI(INIFile, "HOTLINK", "IndexAddFolder", "")
        wSVGInDir = GetBrideliaINI(INIFile, "HOTLINK", "SVGInDir", "")
        wSVGOutDir = GetBrideliaINI(INIFile, "HOTLINK", "SVGOutDir", "")
        wDivideTextNodeLogDir = GetBrideliaINI(INIFile, "HOTLINK", "DivideTextNodeLogDir", "")
        wDivideTextNodeStrings = GetBrideliaINI(INIFile, "HOTLINK", "DivideTextNodeStrings", "")

        wStr = GetBrideliaINI(INIFile, "HOTLINK", "PdfFolderList", "")
        wPdfFolderList = Split(wStr, ";")

        ' The keys KATOSRC and KATOBOOK hold JALVOTECSrc and JALVOTECBook. UpdateINIFile writes to
        ' the same key names.
        wJALVOTECSrc = GetBrideliaINI(INIFile, "HotLink", "KATOSRC", "")
        wJALVOTECBook = GetBrideliaINI(INIFile, "HotLink", "KATOBOOK", "")

        ' Leaves before the handler label, so a clean run returns the 0 set at the start.
        Exit Function
L1:
        ' vbEmpty compares as 0 here. Any raised error replaces the result with its positive
        ' number and is then cleared, so the caller sees only the return code.
        If Err.Number <> vbEmpty Then
            LoadINIFile = Err.Number
            Err.Clear()
        End If

    End Function

    ''' <summary>
    ''' Writes every field to the INI file and returns 0, or the VB error number of the first
    ''' failure. SetBrideliaINI throws when a write fails, so the keys after that one are not
    ''' written. The file path is not checked first.
    ''' </summary>
    Public Function UpdateINIFile() As Integer
        On Error GoTo L0
        UpdateINIFile = 0

        ' String fields are written exactly as held, including the "" values that a load stores
        ' for missing keys.
        SetBrideliaINI(INIFile, "HOTLINK", "MinLength", wMinLength)
        SetBrideliaINI(INIFile, "HOTLINK", "MaxLength", wMaxLength)
        SetBrideliaINI(INIFile, "HOTLINK", "OKCharacters", wOKCharacters)
        SetBrideliaINI(INIFile, "HOTLINK", "DelimiterCharacters", wDelimiterCharacters)
        SetBrideliaINI(INIFile, "HOTLINK", "NGCharacters", wNGCharacters)
        SetBrideliaINI(INIFile, "HOTLINK", "PLDefinitionXML", wPLDefinitionXML)
        SetBrideliaINI(INIFile, "HOTLINK", "IndexFolder", wIndexFolder)
        SetBrideliaINI(INIFile, "HOTLINK", "PLFolder", wPLFolder)
        SetBrideliaINI(INIFile, "HOTLINK", "BookFolder", wBookFolder)
        SetBrideliaINI(INIFile, "HOTLINK", "ComputerName", wComputerName)
        SetBrideliaINI(INIFile, "HOTLINK", "InstanceCode", wInstanceCode)
        SetBrideliaINI(INIFile, "HOTLINK", "SQLServerLoginID", wSQLServerLoginID)
        SetBrideliaINI(INIFile, "HOTLINK", "SQLServerPassword", wSQLServerPassword)
        SetBrideliaINI(INIFile, "HOTLINK", "SerialNumber", wSerialNumber)
        SetBrideliaINI(INIFile, "HOTLINK", "UserCode", wUserCode)
        SetBrideliaINI(INIFile, "HOTLINK", "CompanyName", wCompanyName)
        SetBrideliaINI(INIFile, "HOTLINK", "UserName", wUserName)
        SetBrideliaINI(INIFile, "HOTLINK", "LinkItem", wLinkItem)
        SetBrideliaINI(INIFile, "HOTLINK", "FolderBookInFolder", wFolderBookInFolder)
        SetBrideliaINI(INIFile, "HOTLINK", "FolderBookOutFolder", wFolderBookOutFolder)

        Dim Idx As Integer
        Dim wStr As String = Nothing
        Dim wStrA As String
        Dim wStrR As String
        Dim wStrG As String
        Dim wStrB As String
        ' Joins the array back into the ";" form that LoadINIFile splits. For example, {"C:\a",
        ' "D:\b"} becomes "C:\a;D:\b". A Nothing or zero-length array leaves wStr Nothing, which
        ' removes the key.
        If wIllustFolderList Is Nothing = False Then
            For Idx = 0 To wIllustFolderList.Length - 1
                If Idx = 0 Then
                    wStr = wIllustFolderList(Idx)
                Else
                    wStr = wStr & ";" & wIllustFolderList(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "IllustFolderList", wStr)


        ' wStr must be reset before each list, or an empty list would write the previous list's
        ' joined text.
        wStr = Nothing
        If wExceptFontType Is Nothing = False Then
            For Idx = 0 To wExceptFontType.Length - 1
                If Idx = 0 Then
                    wStr = wExceptFontType(Idx)
                Else
                    wStr = wStr & ";" & wExceptFontType(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_FONT_TYPE", wStr)

        wStr = Nothing
        If wExceptFontSize Is Nothing = False Then
            For Idx = 0 To wExceptFontSize.Length - 1
                If Idx = 0 Then
                    wStr = wExceptFontSize(Idx)
                Else
                    wStr = wStr & ";" & wExceptFontSize(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_FONT_SIZE", wStr)

        wStr = Nothing
        If wExceptAllFontType Is Nothing = False Then
            For Idx = 0 To wExceptAllFontType.Length - 1
                If Idx = 0 Then
                    wStr = wExceptAllFontType(Idx)
                Else
                    wStr = wStr & ";" & wExceptAllFontType(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_ALL_FONT_TYPE", wStr)

        wStr = Nothing
        If wExceptAllFontSize Is Nothing = False Then
            For Idx = 0 To wExceptAllFontSize.Length - 1
                If Idx = 0 Then
                    wStr = wExceptAllFontSize(Idx)
                Else
                    wStr = wStr & ";" & wExceptAllFontSize(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "EXCEPT_ALL_FONT_SIZE", wStr)

        ' The channels are written as bytes in decimal, in the same A;R;G;B order that LoadINIFile
        ' parses.
        wStrA = wCalloutColor.A.ToString
        wStrR = wCalloutColor.R.ToString
        wStrG = wCalloutColor.G.ToString
        wStrB = wCalloutColor.B.ToString

        SetBrideliaINI(INIFile, "HOTLINK", "CallOutColor", wStrA & ";" & wStrR & ";" & wStrG & ";" & wStrB)

        ' Flags go out as "Y" or "N", the only forms the load's "Y" test tells apart.
        If wMarge = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "Marge", wStr)

        ' Goes through the property, which returns the same field, and is formatted by CStr in the
        ' current culture.
        SetBrideliaINI(INIFile, "HOTLINK", "MargeRangeX", CStr(MargeRangeX))
        SetBrideliaINI(INIFile, "HOTLINK", "MargeRangeY", CStr(MargeRangeY))

        ' The raw value is saved, not the uppercased one the property returns.
        SetBrideliaINI(INIFile, "HOTLINK", "DefaultCRMode", wDefaultCRMode)

        If wNoParts = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "NoParts", wStr)

        If wNoUPdatePage = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "NoUpdatePage", wStr)

        If wInsertMODFile = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "InsertMODFile", wStr)

        If wConvNarrowCase = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "ConvNarrowCase", wStr)

        If wAddIDPage = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "AddIDPage", wStr)

        ' Reads the flag through its property, which returns wCreateHotLinkErrLog unchanged.
        If CreateHotLinkErrLog = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "CreateHotLinkErrLog", wStr)

        If wUseOption = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "UseOption", wStr)

        If wCheckIndex = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "CheckIndex", wStr)

        If wDblClickToSC = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "DblClickToSC", wStr)

        If wTspanDivide = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "TspanDivide", wStr)

        If wAddFontfamily = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "AddFontfamily", wStr)

        If wUseLocalDTD = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "UseLocalDTD", wStr)

        If wMultiPublisher = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "MultiPublisher", wStr)

        If wNoIllust = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "NoIllust", wStr)

        If wLostIllust = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "LostIllust", wStr)

        SetBrideliaINI(INIFile, "HOTLINK", "NoImageFileName", wNoImageFileName)

        If wNoDatePLFolder = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "NoDatePLFolder", wStr)


        If wNoDateINDEXFolder = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "NoDateINDEXFolder", wStr)

        If wSetLinkIllustNo = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        ' Mixed-case section names here still resolve to the one HOTLINK section, matching the
        ' keys LoadINIFile reads.
        SetBrideliaINI(INIFile, "HotLink", "SetLinkIllustNo", wStr)
        If wEncodeUTF8 = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HotLink", "EncodeUTF8", wStr)
        SetBrideliaINI(INIFile, "HOTLINK", "BatFile", wBatFile)
        SetBrideliaINI(INIFile, "HOTLINK", "OptionItem", wOptionItem)

        If wCopySWF = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HotLink", "CopySWF", wStr)

        ' Reset for the same reason as the first list. wStr still holds the last flag's "Y" or "N"
        ' at this point.
        wStr = Nothing
        If wSwfFolderList Is Nothing = False Then
            For Idx = 0 To wSwfFolderList.Length - 1
                If Idx = 0 Then
                    wStr = wSwfFolderList(Idx)
                Else
                    wStr = wStr & ";" & wSwfFolderList(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "SwfFolderList", wStr)

        If wZip = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HotLink", "ZIP", wStr)

        If wIDCATEGORY = True Then
            wStr = "Y"
        Else
            wStr = "N"
        End If
        SetBrideliaINI(INIFile, "HotLink", "IDCATEGORY", wStr)

        SetBrideliaINI(INIFile, "HotLink", "IDCATEGORYTEXT", wIDCATEGORYtext)

        SetBrideliaINI(INIFile, "HOTLINK", "IndexAddFolder", wIndexAddFolder)
        SetBrideliaINI(INIFile, "HOTLINK", "SVGInDir", wSVGInDir)
        SetBrideliaINI(INIFile, "HOTLINK", "SVGOutDir", wSVGOutDir)
        SetBrideliaINI(INIFile, "HOTLINK", "DivideTextNodeLogDir", wDivideTextNodeLogDir)
        SetBrideliaINI(INIFile, "HOTLINK", "DivideTextNodeStrings", wDivideTextNodeStrings)

        ' PdfFolderList is joined like the other lists. A Nothing array deletes the key, and the
        ' next load reads it back as a single "" element.
        wStr = Nothing
        If wPdfFolderList Is Nothing = False Then
            For Idx = 0 To wPdfFolderList.Length - 1
                If Idx = 0 Then
                    wStr = wPdfFolderList(Idx)
                Else
                    wStr = wStr & ";" & wPdfFolderList(Idx)
                End If
            Next
        End If
        SetBrideliaINI(INIFile, "HOTLINK", "PdfFolderList", wStr)

        SetBrideliaINI(INIFile, "HOTLINK", "KATOSRC", wJALVOTECSrc)
        SetBrideliaINI(INIFile, "HOTLINK", "KATOBOOK", wJALVOTECBook)

        ' Skips the handler, so a full write returns 0.
        Exit Function
L0:
        If Err.Number <> vbEmpty Then
            UpdateINIFile = Err.Number
            Err.Clear()
        End If
    End Function

    ''' <summary>
    ''' Returns 0 when the PL definition file exists, -2 when it does not, or a VB error number. A
    ''' path that cannot form a FileInfo, such as an empty one, throws and reaches the Catch.
    ''' </summary>
    Public Function CheckDefinitonFIleExists() As Integer
        Dim Result As Integer
        Try
            Dim PLDefinitionFileInfo As New System.IO.FileInfo(wPLDefinitionXML)
            ' FullName is always the resolved absolute path, so this test sees the expanded path,
            ' not the raw setting.
            If PLDefinitionFileInfo.FullName.Trim.Length > 0 Then
                ' Exists is False for a directory with that name, so pointing the setting at a
                ' folder gives -2.
                If PLDefinitionFileInfo.Exists = True Then
                    Result = 0
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            ' Inside a VB Catch block, Err is filled from the caught exception, so this yields a
            ' positive error number, not a negative status.
            Result = Err.Number
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Same codes as the definition check, plus -3 when the PL folder exists but holds no files.
    ''' </summary>
    Public Function CheckPLFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim PLFolderInfo As New System.IO.DirectoryInfo(wPLFolder)
            If PLFolderInfo.FullName.Trim.Length > 0 Then
                If PLFolderInfo.Exists = True Then
                    ' GetFiles lists only files directly in the folder. A folder that contains
                    ' only subfolders still gives -3.
                    If PLFolderInfo.GetFiles.Length > 0 Then
                        Result = 0
                    Else
                        Result = -3
                    End If
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Checks IndexFolder with the same 0, -1, -2, -3 or error-number scheme as
    ''' CheckPLFolderExists.
    ''' </summary>
    Public Function CheckIndexFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim IndexFolderInfo As New System.IO.DirectoryInfo(wIndexFolder)
            If IndexFolderInfo.FullName.Trim.Length > 0 Then
                If IndexFolderInfo.Exists = True Then
                    If IndexFolderInfo.GetFiles.Length > 0 Then
                        Result = 0
                    Else
                        Result = -3
                    End If
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' The book folder only has to exist. An empty folder still returns 0, since no file count is
    ''' taken.
    ''' </summary>
    Public Function CheckbookFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim BookFolderInfo As New System.IO.DirectoryInfo(wBookFolder)
            If BookFolderInfo.FullName.Trim.Length > 0 Then
                If BookFolderInfo.Exists = True Then
                    Result = 0
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Checks the FolderBook input folder for existence only, returning 0, -1, -2 or an error
    ''' number.
    ''' </summary>
    Public Function CheckFolderBookInFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim FBookInFolderInfo As New System.IO.DirectoryInfo(wFolderBookInFolder)
            If FBookInFolderInfo.FullName.Trim.Length > 0 Then
                If FBookInFolderInfo.Exists = True Then
                    Result = 0
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function
    ''' <summary>
    ''' Same existence-only check for the FolderBook output folder.
    ''' </summary>
    Public Function CheckFolderBookOutFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim FBookOutFolderInfo As New System.IO.DirectoryInfo(wFolderBookOutFolder)
            If FBookOutFolderInfo.FullName.Trim.Length > 0 Then
                If FBookOutFolderInfo.Exists = True Then
                    Result = 0
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Like the PL and index checks, this returns -3 when the added index folder exists but has no
    ''' files at its top level.
    ''' </summary>
    Public Function CheckIndexAddFolderExists() As Integer
        Dim Result As Integer
        Try
            Dim IndexAddFolderInfo As New System.IO.DirectoryInfo(wIndexAddFolder)
            If IndexAddFolderInfo.FullName.Trim.Length > 0 Then
                If IndexAddFolderInfo.Exists = True Then
                    If IndexAddFolderInfo.GetFiles.Length > 0 Then
                        Result = 0
                    Else
                        Result = -3
                    End If
                Else
                    Result = -2
                End If
            Else
                Result = -1
            End If
        Catch ex As Exception
            Result = Err.Number
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Reads one key through GetPrivateProfileString, passing "" as the API default. It then
    ''' substitutes strDefault itself whenever nothing was copied, so an empty value and a missing
    ''' key behave the same.
    ''' </summary>
    Private Function GetBrideliaINI(ByVal strFileName As String, ByVal strSectionName As String, ByVal strKeyName As String, ByVal strDefault As String) As String
        Dim retVal As New System.Text.StringBuilder
        Dim strRet As String = ""
        Dim lngRet As Long

        ' The buffer length passed to the API is 1024 characters. Longer values come back cut to
        ' fit the buffer.
        retVal.Capacity = 1024
        lngRet = GetPrivateProfileString(strSectionName, strKeyName, "", retVal, retVal.Capacity, strFileName)
        ' The API returns the number of characters copied. Zero means the key, section or file was
        ' missing, or the value was empty.
        If lngRet > 0 Then
            strRet = retVal.ToString
        Else
            strRet = strDefault
        End If
        Return strRet
    End Function

    ''' <summary>
    ''' Returns True when the API reports success with a nonzero result, and throws an IOException
    ''' when it returns zero. A Nothing value deletes the key.
    ''' </summary>
    Private Function SetBrideliaINI(ByVal strFileName As String, ByVal strSectionName As String, ByVal strKeyName As String, ByVal strValue As String) As Boolean
        ' This exception is what UpdateINIFile's On Error handler catches and turns into its
        ' return code.
        If WritePrivateProfileString(strSectionName, strKeyName, strValue, strFileName) = 0 Then
            Throw New IOException("Could not write " & strKeyName & " to " & strFileName)
        End If
        Return True
    End Function
End Class
