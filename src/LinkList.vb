' Loads a tab-separated link list file whose name begins with a page ID, turns its lines into
' LinkListRec entries and, when not in multi-publisher mode, rewrites the LINKLISTINFO table from
' the same lines. Callers set FI first, then call LoadLinkList, which loads the hot-link
' configuration, reads the raw lines into LLRecs, parses them into LLRecsObj and, in that mode,
' pushes them to SQL Server. GetLinkList filters the in-memory records by PNum, while
' GetLinkListFromDB queries the table instead. Problems found in the file are gathered in ErrMsgs
' as resource-built messages, and methods report failure by returning Nothing or a nonzero code.
Option Explicit On
Option Strict On
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.Common
Imports System.IO

Public Class LinkList
    ''' <summary>
    ''' Page ID taken from the file name when FI is set; stays empty until then.
    ''' </summary>
    Private wPageID As String
    Private LLFI As FileInfo
    Private ErrMsgs As ErrMessages
    ''' <summary>
    ''' Raw lines of the file, blank ones included, as read by GetLinkListRecs; both parsing passes
    ''' walk this array.
    ''' </summary>
    Private LLRecs() As String
    ''' <summary>
    ''' Created at construction so LoadLinkList can read MultiPublisher even when the INI file is
    ''' missing and no reload happens.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    Private LinkListTag As String = "LinkList"
    Private LinkTag As String = "Link"
    Private LinkPartsTag As String = "LinkParts"
    Private LinkNewsTag As String = "LinkNews"
    Private LinkNews2Tag As String = "LinkNews2"
    Private PNumTag As String = "PNum"
    Private LinkToTag As String = "LinkTo"
    Private LinkInstanceTag As String = "Instance"
    Private LinkBookIdTag As String = "ID_BOOK"
    Private LinkPageIdTag As String = "ID_PAGE"
    Private LinkItemIdTag As String = "ID_NO"
    ''' <summary>
    ''' Parsed records that GetLinkList searches; stays Nothing until LoadLinkList succeeds or when
    ''' no line is valid.
    ''' </summary>
    Private LLRecsObj() As LinkListRec
    ''' <summary>
    ''' Number of tab-separated fields per record: type, PNum, instance, book, page, illustration
    ''' number and item.
    ''' </summary>
    Private ItemLength As Integer = 7
    Public Sub New()
        LLFI = Nothing
        LLRecsObj = Nothing
        ErrMsgs = New ErrMessages
        wPageID = ""
    End Sub
    Public ReadOnly Property GetPageID() As String
        Get
            Return wPageID
        End Get
    End Property
    ''' <summary>
    ''' Setting the file also derives the page ID, so the value must not be Nothing: LLFI.Name would
    ''' throw.
    ''' </summary>
    Public Property FI() As FileInfo
        Get
            Return LLFI
        End Get
        Set(ByVal value As FileInfo)
            LLFI = value
            ' The page ID is the text before the first underscore, e.g. "P001_links.txt" gives
            ' "P001"; a name with no underscore yields the whole name, extension included.
            Dim LLFIname() As String = Split(LLFI.Name, "_")
            wPageID = CStr(LLFIname(0))
        End Set
    End Property
    Public ReadOnly Property LLErrMsgs() As ErrMessages
        Get
            Return ErrMsgs
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 both before loading and when no record was accepted.
    ''' </summary>
    Public ReadOnly Property LLRecCnt() As Integer
        Get
            If LLRecsObj IsNot Nothing AndAlso LLRecsObj.Length > 0 Then
                Return LLRecsObj.Length
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Returns 0 on success, -1 when the INI file does not exist, otherwise the loader's own code
    ''' passed through unchanged; an exception yields Err.Number.
    ''' </summary>
    Private Function LoadBrideliaINIFile() As Integer
        Try
            If File.Exists(BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration
                HotLinkConfig.INIFileName = BrideliaINIFile
                Dim e1 As Integer = HotLinkConfig.LoadINIFile
                Select Case e1
                    Case 0
                        Return 0
                    Case -1
                        Return -1
                    Case -2
                        Return -2
                    Case Else
                        Return e1
                End Select
            Else
                Return -1
            End If
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Order matters: the configuration must be loaded before MultiPublisher is read, and LLRecs
    ''' must be filled before either parsing pass runs. Returns -1 if the file is missing or empty,
    ''' and 0 once parsing is done, whatever codes the config load and table write gave.
    ''' </summary>
    Public Function LoadLinkList() As Integer
        Try
            Dim e1 As Integer = LoadBrideliaINIFile()
            LLRecs = GetLinkListRecs()
            If LLRecs Is Nothing Then
                Return -1
            End If
            ' Both branches build the in-memory records; only the single-publisher branch also
            ' replaces the database table.
            If HotLinkConfig.MultiPublisher = True Then
                LLRecsObj = AddLLRecsObj()
            Else
                LLRecsObj = AddLLRecsObj()
                e1 = AddLinkListInfoTable()
            End If
            Return 0
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' FI must be set first; otherwise LLFI.Exists throws and the catch returns Nothing with no
    ''' message added.
    ''' </summary>
    Private Function GetLinkListRecs() As String()
        Try
            LLRecs = Nothing
            If LLFI.Exists Then
                Dim LLCnt As Integer = 0
                Dim LLline As String
                ' Read with the system's default ANSI code page; the array grows by one slot per
                ' line.
                Dim sr1 As New StreamReader(LLFI.FullName, System.Text.Encoding.Default)
                Do While True
                    LLline = sr1.ReadLine
                    If LLline Is Nothing Then Exit Do
                    ReDim Preserve LLRecs(LLCnt)
                    LLRecs(LLCnt) = LLline
                    LLCnt += 1
                Loop
                sr1.Close()
                ' A missing file and an empty file add different messages, but both return Nothing
                ' so LoadLinkList stops with -1.
                If LLCnt > 0 Then
                    Return LLRecs
                Else
                    ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_LinkListNoRecord & My.Resources.AP_Check)
                    Return Nothing
                End If
            Else
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_LinkListNone & My.Resources.AP_Check)
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Each non-blank line becomes one LinkListRec if it has a book or page and an accepted type;
    ''' rejected lines add a message and are skipped, and Nothing is returned when none is accepted.
    ''' </summary>
    Private Function AddLLRecsObj() As LinkListRec()
        Try
            Dim LLRec() As String
            Dim LLLoop As Integer = 1
            Dim LLCnt As Integer = 0
            Dim AddNewLink As Boolean
            Dim WorkLLObj() As LinkListRec = Nothing
            Dim ReturnObj() As LinkListRec
            ReturnObj = Nothing
            For Each itm As String In LLRecs
                ' Blank lines are skipped but still counted by LLLoop, so the record numbers in
                ' messages match the file's line numbers.
                If itm.Trim.Length > 0 Then
                    LLRec = Split(itm, vbTab)
                    ' Short lines are padded with empty strings, e.g.
                    ' "LinkParts<tab>P1<tab><tab>B1" splits into 4 fields, becomes 7, and fields 4
                    ' to 6 turn from Nothing into "". Fields beyond the seventh are kept but
                    ' ignored.
                    If LLRec.Length < ItemLength Then
                        ReDim Preserve LLRec(ItemLength - 1)
                        For cnt = 0 To ItemLength - 1
                            If LLRec(cnt) Is Nothing Then LLRec(cnt) = ""
                        Next
                    End If
                    ' A record is kept only if at least one of book (field 3) and page (field 4)
                    ' is non-blank.
                    If LLRec(3).Trim.Length > 0 Or LLRec(4).Trim.Length > 0 Then
                        ' A blank PNum is stored as "NOPARTS", the same key the database queries
                        ' use for a blank PNum.
                        If LLRec(1).Trim.Length = 0 Then LLRec(1) = "NOPARTS"
                        AddNewLink = False
                        ' The type must match exactly, with no trimming and case-sensitively; this
                        ' pass also accepts LinkNews2.
                        If LLRec(0) = LinkPartsTag Or LLRec(0) = LinkNewsTag Or LLRec(0) = LinkNews2Tag Then
                            AddNewLink = True
                        Else
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_LinkListInvalidType & My.Resources.AP_RecordNo & My.Resources.AP_C & LLLoop.ToString)
                            AddNewLink = False
                        End If
                        If AddNewLink Then
                            ReDim Preserve WorkLLObj(LLCnt)
                            'Add new LinkObj to LinkList
                            WorkLLObj(LLCnt).LLType = LLRec(0)
                            WorkLLObj(LLCnt).LLID = LLRec(1)
                            WorkLLObj(LLCnt).LLInstance = LLRec(2)
                            WorkLLObj(LLCnt).LLBook = LLRec(3)
                            WorkLLObj(LLCnt).LLPage = LLRec(4)
                            WorkLLObj(LLCnt).LLIllustNum = LLRec(5)
                            WorkLLObj(LLCnt).LLItem = LLRec(6)
                            LLCnt += 1
                        End If
                    Else
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_LinkListNoLinkPageID & My.Resources.AP_RecordNo & My.Resources.AP_C & LLLoop.ToString)
                    End If
                End If
                LLLoop += 1
            Next
            Return WorkLLObj
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Repeats AddLLRecsObj's parsing but builds one INSERT statement per accepted line. Only
    ''' LinkParts and LinkNews are accepted here, so a LinkNews2 line is kept in memory yet gets an
    ''' invalid-type message in this pass. Because both passes run in single-publisher mode, each
    ''' rejected line adds its message twice. Returns Nothing when no statement was built.
    ''' </summary>
    Private Function CreateQueryStrings() As String()
        Try
            Dim LLRec() As String
            Dim LLLoop As Integer = 1
            Dim LLCnt As Integer = 0
            Dim AddNewLink As Boolean
            Dim ColumnsString As String
            Dim Values As String
            Dim InsertLinkList() As String = Nothing
            If LLRecs.Length = 0 Then Return InsertLinkList
            For Each itm As String In LLRecs
                If itm.Trim.Length > 0 Then
                    LLRec = Split(itm, vbTab)
                    If LLRec.Length < ItemLength Then
                        ReDim Preserve LLRec(ItemLength - 1)
                        For cnt = 0 To ItemLength - 1
                            If LLRec(cnt) Is Nothing Then LLRec(cnt) = ""
                        Next
                    End If
                    If LLRec(3).Trim.Length > 0 Or LLRec(4).Trim.Length > 0 Then
                        If LLRec(1).Trim.Length = 0 Then LLRec(1) = "NOPARTS"
                        AddNewLink = False
                        If LLRec(0) = LinkPartsTag Or LLRec(0) = LinkNewsTag Then
                            AddNewLink = True
                        Else
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_LinkListInvalidType & My.Resources.AP_RecordNo & My.Resources.AP_C & LLLoop.ToString)
                            AddNewLink = False
                        End If
                        If AddNewLink Then
                            'Add new LinkObj to LinkList
                            ColumnsString = "(LINKTYPE,PNUM,LINKINSTANCE,LINKBOOKID,LINKPAGEID,LINKILLUSTNUM,LINKITEM"
                            ' Each of the seven fields is quoted as a string literal after
                            ' doubling single quotes, e.g. O'Brien becomes 'O''Brien'.
                            Values = "VALUES(" & "'" & SqlQuote(LLRec(0)) & "'" & "," & "'" & SqlQuote(LLRec(1)) & "'" & "," & "'" & SqlQuote(LLRec(2)) & "'" & "," & "'" & SqlQuote(LLRec(3)) & "'" & "," & "'" & SqlQuote(LLRec(4)) & "'" & "," & "'" & SqlQuote(LLRec(5)) & "'" & "," & "'" & SqlQuote(LLRec(6)) & "'"
                            ReDim Preserve InsertLinkList(LLCnt)
                            InsertLinkList(LLCnt) = "INSERT" & " " & "INTO" & " " & "LINKLISTINFO" & " " & ColumnsString & ")" & " " & Values & ")"
                            LLCnt += 1
                        End If
                    Else
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_LinkListNoLinkPageID & My.Resources.AP_RecordNo & My.Resources.AP_C & LLLoop.ToString)
                    End If
                End If
                LLLoop += 1
            Next
            Return InsertLinkList
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Nothing becomes an empty string; every apostrophe is doubled so the value stays inside its
    ''' quotes.
    ''' </summary>
    Private Shared Function SqlQuote(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function
    ''' <summary>
    ''' Replaces the whole LINKLISTINFO table with the file's records. If no INSERT was built it
    ''' returns -1 before truncating, so the table keeps its old contents.
    ''' </summary>
    Private Function AddLinkListInfoTable() As Integer
        Try
            Dim InsertLinkList() As String = CreateQueryStrings()
            If InsertLinkList Is Nothing Then Return -1
            Dim Loop1 As Integer
            Dim sqlCmd As SqlCommand
            Dim LinkConfig As New brideliaDbConnection
            Using cnBridelia As SqlConnection = LinkConfig.GetOpenedConnectionUsingBrideliaINI
                ' The statements run one by one with no transaction, so a failure partway through
                ' leaves the table holding only the rows inserted so far, and the catch returns
                ' Err.Number.
                sqlCmd = New SqlCommand("TRUNCATE TABLE LINKLISTINFO", cnBridelia)
                sqlCmd.ExecuteNonQuery()
                For Loop1 = 0 To InsertLinkList.Length - 1
                    sqlCmd = New SqlCommand(InsertLinkList(Loop1), cnBridelia)
                    sqlCmd.ExecuteNonQuery()
                Next
                LinkConfig.CloseConnection()
            End Using
            Return 0
        Catch ex As Exception
            Return Err.Number
        End Try
    End Function
    ''' <summary>
    ''' Filters the in-memory records by exact LLID match. Unlike the database lookups, a blank PNum
    ''' is not mapped to "NOPARTS", so callers must pass that value themselves.
    ''' </summary>
    Public Function GetLinkList(ByVal PNum As String) As LinkListRec()
        Try
            'This function returns a LinkList according to the PNum indicated 
            Dim LLLoop As Integer
            Dim RetLoop As Integer = 0
            Dim RetLL() As LinkListRec = Nothing
            ' If LoadLinkList has not filled LLRecsObj, Length throws and the catch returns
            ' Nothing, the same result as no match.
            If LLRecsObj.Length > 0 Then
                For LLLoop = 0 To LLRecsObj.Length - 1
                    If LLRecsObj(LLLoop).LLID = PNum Then
                        ReDim Preserve RetLL(RetLoop)
                        RetLL(RetLoop) = LLRecsObj(LLLoop)
                        RetLoop += 1
                    End If
                Next
            End If
            Return RetLL
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '2019/11/08
    Public Function GetLinkList_old(ByVal PNum As String) As DataTable
        ' Runs the same lookup as GetLinkListFromDB: blank PNum selects the "NOPARTS" rows, any
        ' other value is passed as a parameter, and Nothing is returned when no row matches.
        Dim LinkConfig As New brideliaDbConnection
        Using cnBridelia As SqlConnection = LinkConfig.GetOpenedConnectionUsingBrideliaINI
            Dim da As New SqlDataAdapter
            da.TableMappings.Add("Table", "LL")

            Dim cm As SqlCommand
            If PNum.Trim.Length = 0 Then
                cm = New SqlCommand("SELECT * FROM LINKLISTINFO WHERE PNUM='" & "NOPARTS" & "'", cnBridelia)
            Else
                cm = New SqlCommand("SELECT * FROM LINKLISTINFO WHERE PNUM=@PNUM", cnBridelia)
                cm.Parameters.AddWithValue("@PNUM", PNum)
            End If
            cm.CommandType = CommandType.Text

            da.SelectCommand = cm
            Dim ds As New DataSet("LL")
            da.Fill(ds)
            LinkConfig.CloseConnection()
            If ds.Tables("LL") Is Nothing Then
                Return Nothing
            End If
            If ds.Tables("LL").Rows.Count > 0 Then
                Return ds.Tables("LL")
            Else
                Return Nothing
            End If
        End Using
    End Function
    '2019/11/08
    Public Function GetLinkListFromDB(ByVal PNum As String) As DataTable
        ' Reads the rows for a PNum from the LINKLISTINFO table instead of memory, so it reflects
        ' the last single-publisher load rather than this object's state.
        Dim LinkConfig As New brideliaDbConnection
        Using cnBridelia As SqlConnection = LinkConfig.GetOpenedConnectionUsingBrideliaINI
            Dim da As New SqlDataAdapter
            ' Maps the adapter's default "Table" name to "LL" so the result can be fetched as
            ' ds.Tables("LL").
            da.TableMappings.Add("Table", "LL")

            Dim cm As SqlCommand

            ' A blank PNum selects the "NOPARTS" rows, matching the substitution made when records
            ' were loaded.
            If PNum.Trim.Length = 0 Then
                cm = New SqlCommand("SELECT * FROM LINKLISTINFO WHERE PNUM='NOPARTS'", cnBridelia)
            Else
                cm = New SqlCommand("SELECT * FROM LINKLISTINFO WHERE PNUM=@PNUM", cnBridelia)
                cm.Parameters.AddWithValue("@PNUM", PNum)
            End If
            cm.CommandType = CommandType.Text


            da.SelectCommand = cm
            Dim ds As New DataSet("LL")
            da.Fill(ds)
            LinkConfig.CloseConnection()
            If ds.Tables("LL") Is Nothing Then
                Return Nothing
            End If
            If ds.Tables("LL").Rows.Count > 0 Then
                Return ds.Tables("LL")
            Else
                Return Nothing
            End If
        End Using
    End Function
End Class
