Option Explicit On
Imports System.IO
Imports System.Text
''' <summary>
''' Holds one option-definition file and serves its tab-separated records in two ways: as an
''' in-memory list built by LoadOptionList, and as OPTIONDEFINFO table rows that are written from
''' the same records and read back by GetOptionList.
''' </summary>
Public Class OptionList
    Private DefXml As DefinitionXML
    ''' <summary>
    ''' Set only by the FI setter: the part of the file name before its first underscore.
    ''' </summary>
    Private wPageID As String
    Private OLFI As FileInfo
    Private ErrMsgs As ErrMessages
    ''' <summary>
    ''' Raw lines of the option file; LoadOptionList fills it, and AddOptionsObj and
    ''' CreateQueryStrings depend on it.
    ''' </summary>
    Private OLRecs() As String
    ''' <summary>
    ''' Replaced by LoadBrideliaINIFile; its OPTIONItem decides which field GetOptionList2 and
    ''' GetOptionListPage match on.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Written into the ODATE column of every INSERT built by CreateQueryStrings.
    ''' </summary>
    Private RegDateTime As Date
    ''' <summary>
    ''' Number of tab-separated columns a record is padded to before SQL generation.
    ''' </summary>
    Private ItemLength As Integer = 6
    ''' <summary>
    ''' In-memory option list; flg is True only after at least one record was parsed.
    ''' </summary>
    Private wOPTIONLIST As GetOptions

    Sub New()
        OLFI = Nothing
        ErrMsgs = New ErrMessages
        wPageID = ""
    End Sub

    ReadOnly Property GetPageID() As String
        Get
            Return wPageID
        End Get
    End Property
    Public Property FI() As FileInfo
        Get
            FI = OLFI
        End Get
        Set(ByVal value As FileInfo)
            Dim wwo() As String
            ' The value must not be Nothing, because the name is split right after it is stored;
            ' for example, "P01_opt.txt" gives the page ID "P01".
            OLFI = value
            wwo = Split(OLFI.Name, "_")
            wPageID = wwo(0)
        End Set

        ' End FI
    End Property

    Public Property DefnitionXml() As DefinitionXML
        Get
            DefnitionXml = DefXml
        End Get
        Set(ByVal value As DefinitionXML)
            DefXml = value
        End Set
    End Property
    Public Property RegDate() As Date
        Get
            Return RegDateTime
        End Get
        Set(ByVal value As Date)
            RegDateTime = value
        End Set
    End Property
    Private Function LoadBrideliaINIFile() As Integer
        Try
            ' A missing INI file returns -1 without touching HotLinkConfig, so the instance
            ' created at construction stays in use.
            If File.Exists(basPublisher.BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = basPublisher.BrideliaINIFile
                Dim RCode As Integer = HotLinkConfig.LoadINIFile
                Select Case RCode
                    Case 0 '処理正常時
                        Return (0)
                    Case -1 '処理失敗時
                        Return (-1)
                    Case -2 'パラメータがNothingか無効な場合
                        Return (-2)
                    Case Else
                        Return (RCode)
                End Select
            End If
            Return (-1)

        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    Public Function LoadOptionList() As Integer
        Try
            ' The INI result is not checked, so loading continues even when the configuration
            ' could not be read.
            Dim ret As Integer = LoadBrideliaINIFile()
            OLRecs = GetOptionListRecs()
            ' Nothing means the file is missing, empty or unreadable; an error message has already
            ' been queued in ErrMsgs.
            If OLRecs Is Nothing Then Return (-1)
            ' AddOptionsObj's result is ignored, so 0 is returned once records were read.
            ret = AddOptionsObj()
            Return (0)
        Catch ex As Exception
            Return (Err.Number)
        End Try
    End Function
    Private Function GetOptionListRecs() As String()
        Try
            OLRecs = Nothing
            If OLFI.Exists Then
                Dim RecCnt As Integer = 0
                ' Reads the file with the system default ANSI code page, not UTF-8.
                Dim sr As New StreamReader(OLFI.FullName, Encoding.Default)
                While True
                    Dim Rec As String = sr.ReadLine
                    ' In VB, comparing a string with Nothing is also True for "", so reading stops
                    ' at the first empty line as well as at end of file, and later lines are never
                    ' loaded.
                    If Rec = Nothing Then Exit While
                    ' The array grows by one element per line, so OLRecs ends with exactly RecCnt
                    ' entries.
                    ReDim Preserve OLRecs(RecCnt)
                    OLRecs(RecCnt) = Rec
                    RecCnt += 1
                End While
                sr.Close()
                ' An empty file, or one whose first line is blank, falls through to the "no
                ' record" error message.
                If RecCnt > 0 Then Return (OLRecs)
                ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_OptionFileNoRecord + My.Resources.AP_Check)
                Return (Nothing)

            Else
                ErrMsgs.Add(My.Resources.AP_Error + My.Resources.AP_C + My.Resources.AP_OptionFileNone + My.Resources.AP_Check)
                Return (Nothing)
            End If


        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    Private Function AddOptionsObj() As Integer
        Try
            Dim OptIDX As Integer = 0
            ' LoadOptionList only calls this with a non-empty OLRecs, so the Else branch is not
            ' reached from there.
            If OLRecs.Length > 0 Then
                Dim LCnt As Integer
                wOPTIONLIST.flg = True
                For LCnt = 0 To OLRecs.Length - 1
                    Dim KaRecs() As String = OLRecs(LCnt).Split(vbTab)
                    ' A record with any field count other than six is resized to seven slots.
                    ' Missing slots become Nothing and extra fields are cut off: "T1<tab>A<tab>P9"
                    ' keeps T1, A and P9 and leaves TAG, DATA1 and DATA2 as Nothing.
                    If KaRecs.Length <> 6 Then ReDim Preserve KaRecs(6)
                    ReDim Preserve wOPTIONLIST.Options(OptIDX)
                    wOPTIONLIST.Options(OptIDX).OPTIONTAG = KaRecs(0)
                    ' If(x, "") turns the padding slots left as Nothing into empty strings, so the
                    ' Trim calls in the lookup methods do not fail.
                    wOPTIONLIST.Options(OptIDX).OPTIONTYPE = If(KaRecs(1), "")
                    wOPTIONLIST.Options(OptIDX).PNUM = If(KaRecs(2), "")
                    wOPTIONLIST.Options(OptIDX).TAG = If(KaRecs(3), "")
                    wOPTIONLIST.Options(OptIDX).DATA1 = If(KaRecs(4), "")
                    wOPTIONLIST.Options(OptIDX).DATA2 = If(KaRecs(5), "")
                    OptIDX += 1
                Next
            Else
                wOPTIONLIST.flg = False
            End If

        Catch ex As Exception
        End Try
    End Function
    ''' <summary>
    ''' Returns the option tags of entries that have a non-blank PNUM and the given type. Only
    ''' consecutive repeats are merged, so the tags A, A, B, A give A, B, A. Returns an empty array
    ''' when nothing matches, and Nothing when the list is empty or was never loaded (the exception
    ''' is caught).
    ''' </summary>
    Public Function GetPartsOptionTags(ByVal OptionType As String) As String()
        Try
            Dim OptTags() As String = Nothing
            If wOPTIONLIST.Options.Length > 0 Then
                Dim CNT As Integer = 0
                Dim OptArray() As String = Nothing
                Dim OneTag As String = ""
                ReDim Preserve OptArray(CNT)
                For LCNT As Integer = 0 To wOPTIONLIST.Options.Length - 1
                    ' And (not AndAlso) evaluates both sides, so a Nothing PNUM would throw here
                    ' and make the method return Nothing.
                    If wOPTIONLIST.Options(LCNT).PNUM.Trim.Length > 0 And
                    wOPTIONLIST.Options(LCNT).OPTIONTYPE = OptionType Then
                        If OneTag <> wOPTIONLIST.Options(LCNT).OPTIONTAG Then
                            OneTag = wOPTIONLIST.Options(LCNT).OPTIONTAG
                            ReDim Preserve OptArray(CNT)
                            OptArray(CNT) = wOPTIONLIST.Options(LCNT).OPTIONTAG
                            CNT += 1
                        End If
                    End If
                Next
                If CNT = 0 Then Return (New String() {})
                Return (OptArray)
            Else
                Return (Nothing)
            End If
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Collects every loaded entry whose key equals the argument. The key is TAG compared with
    ''' TagNum when OPTIONItem is "LINK", and PNUM compared with PNum for "PNum" or any other value.
    ''' </summary>
    Public Function GetOptionList2(ByVal PNum As String, ByVal TagNum As String) As GetOptions
        Try
            Dim CNT As Integer = 0
            GetOptionList2.flg = False
            ' Options always has at least one element, even with no matches, so callers must test
            ' flg rather than the array length.
            ReDim Preserve GetOptionList2.Options(CNT)
            If wOPTIONLIST.flg Then
                For LCNT As Integer = 0 To wOPTIONLIST.Options.Length - 1
                    ' OPTIONItem is re-read on every iteration; the "PNum" branch and the Else
                    ' branch behave the same.
                    If HotLinkConfig.OPTIONItem = "PNum" Then
                        If PNum = wOPTIONLIST.Options(LCNT).PNUM Then
                            GetOptionList2.flg = True
                            ReDim Preserve GetOptionList2.Options(CNT)
                            GetOptionList2.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    ElseIf HotLinkConfig.OPTIONItem = "LINK" Then
                        If TagNum = wOPTIONLIST.Options(LCNT).TAG Then
                            GetOptionList2.flg = True
                            ReDim Preserve GetOptionList2.Options(CNT)
                            GetOptionList2.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    Else
                        If PNum = wOPTIONLIST.Options(LCNT).PNUM Then
                            GetOptionList2.flg = True
                            ReDim Preserve GetOptionList2.Options(CNT)
                            GetOptionList2.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    End If
                Next
            Else
                GetOptionList2.flg = False
                ReDim Preserve GetOptionList2.Options(CNT)
            End If

            Return GetOptionList2
        Catch ex As Exception
            GetOptionList2.flg = False
            ReDim Preserve GetOptionList2.Options(0)
            Return (GetOptionList2)
        End Try
    End Function
    ''' <summary>
    ''' The complement of GetOptionList2: it returns the entries whose key field is blank, meaning
    ''' PNUM, or TAG when OPTIONItem is "LINK". The same one-element and flg rule applies.
    ''' </summary>
    Public Function GetOptionListPage() As GetOptions
        Try
            Dim CNT As Integer = 0
            GetOptionListPage.flg = False
            ReDim Preserve GetOptionListPage.Options(CNT)
            If wOPTIONLIST.flg Then
                For LCNT As Integer = 0 To wOPTIONLIST.Options.Length - 1
                    If HotLinkConfig.OPTIONItem = "PNum" Then
                        ' Trim on PNUM is safe here because AddOptionsObj replaced missing fields
                        ' with "".
                        If wOPTIONLIST.Options(LCNT).PNUM.Trim.Length = 0 Then
                            GetOptionListPage.flg = True
                            ReDim Preserve GetOptionListPage.Options(CNT)
                            GetOptionListPage.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    ElseIf HotLinkConfig.OPTIONItem = "LINK" Then
                        If wOPTIONLIST.Options(LCNT).TAG.Trim.Length = 0 Then
                            GetOptionListPage.flg = True
                            ReDim Preserve GetOptionListPage.Options(CNT)
                            GetOptionListPage.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    Else
                        If wOPTIONLIST.Options(LCNT).PNUM.Trim.Length = 0 Then
                            GetOptionListPage.flg = True
                            ReDim Preserve GetOptionListPage.Options(CNT)
                            GetOptionListPage.Options(CNT) = wOPTIONLIST.Options(LCNT)
                            CNT += 1
                        End If
                    End If
                Next
            Else
                GetOptionListPage.flg = False
                ReDim Preserve GetOptionListPage.Options(CNT)
            End If

            Return GetOptionListPage
        Catch ex As Exception
            GetOptionListPage.flg = False
            ReDim Preserve GetOptionListPage.Options(0)
            Return (GetOptionListPage)
        End Try
    End Function
    ''' <summary>
    ''' Replaces the whole OPTIONDEFINFO table with the current records. It returns -1 when no
    ''' INSERT could be built and Err.Number on any database error.
    ''' </summary>
    Private Function AddOptionDefInfoTable() As Integer
        Try
            ' CreateQueryStrings needs OLRecs, so LoadOptionList must run first.
            Dim QueryString() As String = CreateQueryStrings()
            If QueryString Is Nothing Then Return (-1)
            Dim Cnt As Integer
            Dim SCommand As SqlClient.SqlCommand
            Dim brideliaDBConnection As New brideliaDbConnection
            Using SqlConnection As SqlClient.SqlConnection = brideliaDBConnection.GetOpenedConnectionUsingBrideliaINI
                ' The table is emptied before the inserts without a transaction. If an insert
                ' fails partway, the rows already inserted stay and the earlier contents are gone.
                SCommand = New SqlClient.SqlCommand("TRUNCATE TABLE OPTIONDEFINFO", SqlConnection)
                SCommand.ExecuteNonQuery()

                For Cnt = 0 To QueryString.Length - 1
                    SCommand = New SqlClient.SqlCommand(QueryString(Cnt), SqlConnection)
                    SCommand.ExecuteNonQuery()
                Next
                brideliaDBConnection.CloseConnection()
            End Using
            Return (0)
        Catch ex As Exception
            Return (Err.Number)
        End Try
    End Function
    ''' <summary>
    ''' Builds one INSERT per usable record. SC stays Nothing when every line is blank or rejected,
    ''' and AddOptionDefInfoTable treats that as -1.
    ''' </summary>
    Private Function CreateQueryStrings() As String()
        Try
            ' One-based record number for error messages; it counts blank lines too, so it matches
            ' the line's position in the file.
            Dim LoopCNT As Integer = 1
            Dim ArrayCNT As Integer = 0
            Dim ItemString As String
            Dim Rec() As String
            Dim SC() As String = Nothing

            If OLRecs.Length = 0 Then Return (SC)
            Dim SubValues As String
            Dim VLU As String
            For Each wRec As String In OLRecs
                Dim frec() As String
                ItemString = wRec
                If ItemString.Trim.Length > 0 Then
                    frec = Split(ItemString, vbTab)
                    ' Short records are padded to ItemLength slots. The padding is Nothing, and
                    ' string concatenation turns it into '' in the VALUES list.
                    If frec.Length < ItemLength Then ReDim Preserve frec(ItemLength - 1)
                    ' A record without an option code or an option type is reported with its
                    ' record number and skipped. Each rejecting branch advances LoopCNT itself,
                    ' because Continue For skips the increment at the end of the loop.
                    If frec(0).Trim.Length <= 0 Then
                        ErrMsgs.Add(My.Resources.AP_Check + My.Resources.AP_C + My.Resources.AP_OptionInvalidDefinition + My.Resources.AP_RecordNo + My.Resources.AP_C + LoopCNT.ToString)
                        LoopCNT += 1
                        Continue For
                    End If
                    If frec(1).Trim.Length <= 0 Then
                        ErrMsgs.Add(My.Resources.AP_Check + My.Resources.AP_C + My.Resources.AP_OptionInvalidType + My.Resources.AP_RecordNo + My.Resources.AP_C + LoopCNT.ToString)
                        LoopCNT += 1
                        Continue For
                    End If

                    SubValues = "(ODATE,OPTIONCODE,OPTIONTYPE,PNUM,TAG,DATA1,DATA2"
                    ' Each value is wrapped in single quotes and its embedded quotes are doubled,
                    ' so O'Neil is written as 'O''Neil'.
                    VLU = "VALUES('" + SqlDateText(RegDateTime) + "','" + Replace(frec(0), "'", "''") + "','" + Replace(frec(1), "'", "''") + "','" + Replace(frec(2), "'", "''") + "','" + Replace(frec(3), "'", "''") + "','" + Replace(frec(4), "'", "''") + "','" + Replace(frec(5), "'", "''") + "'"

                    ReDim Preserve SC(ArrayCNT)
                    SC(ArrayCNT) = "INSERT INTO OPTIONDEFINFO " + SubValues + ")" + " " + VLU + ")"
                    ArrayCNT += 1
                End If
                LoopCNT += 1
            Next
            Return (SC)
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    ''' <summary>
    ''' Returns the OPTIONDEFINFO rows matching both PNum and TagNum. It returns Nothing for a blank
    ''' PNum or an empty result. PNum itself must not be Nothing, because it is trimmed outside any
    ''' Try.
    ''' </summary>
    Public Function GetOptionList(ByVal PNum As String, ByVal TagNum As String) As DataTable
        Dim brideliaDbConnection As New brideliaDbConnection
        Using sqlConnection As SqlClient.SqlConnection = brideliaDbConnection.GetOpenedConnectionUsingBrideliaINI
            Dim SQLDataAdapter As New SqlClient.SqlDataAdapter
            ' Maps the adapter's default "Table" name to "OL", so the filled table can be found
            ' under that name.
            SQLDataAdapter.TableMappings.Add("Table", "OL")
            If PNum.Trim.Length > 0 Then
                Dim sqlCommand As New SqlClient.SqlCommand("SELECT * FROM OPTIONDEFINFO WHERE PNUM=@PNUM And TAG=@TAG", sqlConnection)
                sqlCommand.CommandType = CommandType.Text
                sqlCommand.Parameters.AddWithValue("@PNUM", PNum)
                ' A Nothing TagNum is matched against an empty TAG.
                sqlCommand.Parameters.AddWithValue("@TAG", If(TagNum, ""))
                SQLDataAdapter.SelectCommand = sqlCommand                       ' SELECTコマンドの設定
                Dim OLDataSet As New DataSet("OL")                                      ' ＤataSetの生成
                SQLDataAdapter.Fill(OLDataSet)
                brideliaDbConnection.CloseConnection()
                If OLDataSet.Tables("OL") Is Nothing Then Return (Nothing)
                If OLDataSet.Tables("OL").Rows.Count > 0 Then
                    Dim OLDataTable As DataTable = OLDataSet.Tables("OL")
                    Return (OLDataTable)
                Else
                    Return (Nothing)
                End If
            Else
                brideliaDbConnection.CloseConnection()
                Return (Nothing)
            End If
        End Using
    End Function
End Class

''' <summary>
''' Validates a license number against the user code and today's date and, on success, stores the
''' license data in the INI configuration.
''' </summary>
Public Class SerialNumber
    Private HotlinkConfig As HotLinkConfiguration
    Private SNum As String
    Private UCode As String
    Private UName As String
    Private Company As String
    Private CntDate As String
    ''' <summary>
    ''' The contract date below which MultiPublisher is switched off. It is compared as a yyyyMMdd
    ''' string.
    ''' </summary>
    Private Const BaseContDate As String = "20091001"
    '文字の開始コード
    Private Const ICode As String =
        "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
    '暗号
    Private Const OCode As String =
        "MQPZ2F5JB4SR6EAU7WNVD9OK0IHLT3G1CX8Y"

    '並び替えパターン 1
    '並び替えパターン 2
    Private Const eCode As String = "2413"
    ''' <summary>
    ''' Digit k at position i moves the i-th character of each 4-character block to slot k during
    ''' decoding. The two constants above it are not read in this class.
    ''' </summary>
    Private Const dCode As String = "3142"

    '並び替えパターン 3
    '並び替えパターン 4
    Private Const e1Code As String = "53621487"
    ''' <summary>
    ''' The same rule applies to the eight 3-character groups.
    ''' </summary>
    Private Const d1Code As String = "54261387"


    'ライセンス番号の長さ
    Private Const LNumLength1 As Integer = 29
    ''' <summary>
    ''' A license number has 29 characters as entered and 24 after ArrangeSNum removes every
    ''' character outside [0-9A-Z], so exactly five such characters are expected.
    ''' </summary>
    Private Const LNumLength As Integer = 24

    '会社コード
    Private Const AFTMCode As String = "AFTM"


    Public Property ContractDate() As String

        Get
            ContractDate = CntDate
        End Get
        Set(ByVal value As String)
            CntDate = value
        End Set
        'End ContractDate
    End Property
    Public Property LicenseNumber() As String
        Get
            LicenseNumber = SNum
        End Get
        Set(ByVal value As String)
            SNum = value
        End Set
        ' End LicenseNumber
    End Property
    Public Property UserCode() As String
        Get
            UserCode = UCode
        End Get
        Set(ByVal value As String)
            UCode = value
        End Set
        'End UserCode
    End Property
    Public Property UserName() As String
        Get
            UserName = UName
        End Get
        Set(ByVal value As String)
            UName = value
        End Set
        ' End UserName
    End Property
    Public Property CompanyName() As String
        Get
            CompanyName = Company
        End Get
        Set(ByVal value As String)
            Company = value
        End Set
        ' End CompanyName
    End Property
    Private Function LoadBrideliaINIFile() As Integer
        Try
            If File.Exists(basPublisher.BrideliaINIFile) Then
                HotlinkConfig = New HotLinkConfiguration
                HotlinkConfig.INIFileName = basPublisher.BrideliaINIFile
                Dim RCode As Integer = HotlinkConfig.LoadINIFile
                Select Case RCode
                    Case 0 '処理正常時
                        Return (0)
                    Case -1 '処理失敗時
                        Return (-1)
                    Case -2 'パラメータがNothingか無効な場合
                        Return (-2)
                    Case Else
                        Return (RCode)
                End Select
            End If
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Returns the contract date as a "20yyMMdd" string built from decoded positions 18–23.
    ''' Decoding errors give "".
    ''' </summary>
    Public Function GetContractDate() As String
        Try
            Dim ReturnNum As String = ""
            Dim ARNum As String
            If SNum.Trim.Length = LNumLength1 Then
                ARNum = ArrangeSNum()
            Else
                Return (-5)
            End If
            ARNum = DecodeSNum(ARNum)
            Dim PreCntDate As String = "20" + ARNum.Substring(18, 2) + ARNum.Substring(20, 2) + ARNum.Substring(22, 2)
            Return (PreCntDate)
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Runs the checks in a fixed order: INI load, then user-code format, then serial decoding. The
    ''' INI must load first because HotlinkConfig is written only on success.
    ''' </summary>
    Public Function CheckLicenseNumber() As Integer
        Try
            Dim RC As Integer = LoadBrideliaINIFile()
            ' Any nonzero INI result, whatever its value, becomes -1.
            If RC <> 0 Then Return (-1)
            If CheckUserCode() = False Then Return (-3)
            RC = CheckSNum()
            Select Case RC
                Case 0
                    HotlinkConfig.UserCode = UCode
                    HotlinkConfig.SerialNumber = SNum
                    HotlinkConfig.UserName = UName
                    HotlinkConfig.CompanyName = Company
                    Dim CntDate1 As String = GetContractDate()
                    ' Compares the strings in ordinal order. It works because both are eight-digit
                    ' yyyyMMdd: "20090915" is before the base date, so MultiPublisher becomes
                    ' False.
                    If BaseContDate > CntDate1 Then
                        HotlinkConfig.MultiPublisher = False
                    Else
                        HotlinkConfig.MultiPublisher = True
                    End If

                    ' The result of the INI update is not checked, so success returns 0
                    ' regardless.
                    RC = HotlinkConfig.UpdateINIFile
                    Return (0)

                ' Maps CheckSNum codes to caller codes: expired gives -2, a start date in the
                ' future or a user mismatch gives -3, a wrong fixed code gives -4, and a malformed
                ' number gives -5.
                Case -1
                    Return (-2)
                Case -2
                    Return (-3)
                Case -3
                    Return (-3)
                Case -4
                    Return (-4)
                Case Is < -4
                    Return (-5)
            End Select
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Accepts only a trimmed code of exactly eight characters, each matching [0-9A-Z]; anything
    ''' else, including Nothing, returns False.
    ''' </summary>
    Private Function CheckUserCode() As Boolean
        Try
            Dim CNT As Integer
            Dim UCD As String = UCode.Trim
            If UCD.Length = 8 Then
                For CNT = 0 To UCD.Length - 1
                    If UCD(CNT) Like "[0-9A-Z]" Then
                    Else
                        Return (False)
                    End If
                Next
            Else
                Return (False)
            End If
            Return (True)
        Catch ex As Exception
            Return (False)
        End Try
    End Function
    Private Function ArrangeSNum() As String
        Try
            Dim CNT As Integer
            Dim OneValue As String = ""
            ' Keeps only characters matching [0-9A-Z], dropping separators, so the result is
            ' shorter than the input when separators are present.
            If SNum.Trim.Length > 0 Then
                For CNT = 0 To SNum.Trim.Length - 1
                    If SNum(CNT) Like "[0-9A-Z]" Then OneValue = OneValue + SNum(CNT)
                Next
                Return (OneValue)
            End If
            Return (OneValue)
        Catch ex As Exception
            Return (Nothing)
        End Try
    End Function
    Private Function DecodeSNum(ByVal inStr As String) As String

        Dim outStr As String = ""
        Dim Str As String = ""
        Dim c As String
        Dim strs() As String
        Dim flg As Boolean
        Dim g As Integer
        Dim h As Integer
        Dim i As Integer

        Try
            Str = inStr

            ' Decoding needs exactly 24 characters; any other length returns Nothing.
            If Len(Trim(Str)) <> LNumLength Then
                Return (Nothing)
            End If

            '暗号を文字列に戻す

            For g = 1 To Len(Str)
                ' First stage: each character is looked up in OCode and replaced by the character
                ' at the same position in ICode.
                c = Mid(Str, g, 1)
                flg = False
                For h = 1 To Len(OCode)
                    If c = Mid(OCode, h, 1) Then
                        outStr = outStr + Mid(ICode, h, 1)
                        flg = True
                        Exit For
                    End If
                Next h
                ' A character not found in OCode makes the whole number undecodable.
                If flg = False Then
                    Return Nothing
                End If
            Next g

            Str = outStr
            outStr = ""

            ' Second stage: six blocks of four characters (24 in total) are reordered within each
            ' block by dCode. Mid returns a digit string, which implicit conversion turns into a
            ' number for the index.
            For h = 0 To 5
                c = Mid(Str, h * Len(dCode) + 1, Len(dCode))
                ReDim strs(Len(dCode) - 1)
                For i = 1 To Len(dCode)
                    strs(Mid(dCode, i, 1) - 1) = Mid(c, i, 1)
                Next
                For i = 0 To Len(dCode) - 1
                    outStr = outStr + strs(i)
                Next
            Next

            Str = outStr
            outStr = ""

            ' Third stage: eight 3-character groups are reordered by d1Code. Group i is placed in
            ' the slot given by the digit at position i+1.
            ReDim strs(7)
            For i = 0 To 7
                strs(Mid(d1Code, i + 1, 1) - 1) = Mid(Str, i * 3 + 1, 3)
            Next

            For i = 0 To 7
                outStr = outStr + strs(i)
            Next

            Return outStr

        Catch ex As Exception
            Return Nothing
        End Try


    End Function
    ''' <summary>
    ''' Checks the decoded layout. Positions 0–5 hold an expiry date (yyMMdd), 6–9 must equal
    ''' AFTMCode, 10–17 must equal UCode, and 18–23 hold the contract start date. When every check
    ''' passes, no Return runs and the Integer default 0 is returned.
    ''' </summary>
    Private Function CheckSNum() As Integer
        Try
            Dim CntDate As DateTime
            Dim CDate0 As DateTime
            Dim CDate1 As DateTime
            Dim CNum As String

            If SNum.Trim.Length = LNumLength1 Then
                CNum = ArrangeSNum()
            Else
                Return (-5)
            End If
            ' If decoding returns Nothing, the Substring calls below throw, and the Catch returns
            ' -5. An impossible date such as month 13 does the same.
            CNum = DecodeSNum(CNum)
            CntDate = DateTime.Now
            ' Years are always read as 20yy.
            CDate0 = New DateTime(("20" + CNum.Substring(0, 2)), CNum.Substring(2, 2), CNum.Substring(4, 2))
            CDate1 = New DateTime(("20" + CNum.Substring(18, 2)), CNum.Substring(20, 2), CNum.Substring(22, 2))

            ' DateTime.Now includes the time of day, so the license counts as expired from just
            ' after midnight of the expiry day.
            If CntDate > CDate0 Then
                Return (-1)
            End If
            If CntDate < CDate1 Then
                Return (-2)
            End If
            ' The comparison is case-sensitive against UCode exactly as stored, without the Trim
            ' that CheckUserCode applies.
            If CNum.Substring(10, 8) <> UCode Then
                Return (-3)
            End If
            If CNum.Substring(6, 4) <> AFTMCode Then
                Return (-4)
            End If

        Catch ex As Exception
            Return (-5)
        End Try
    End Function
End Class
