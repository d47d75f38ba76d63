' Merges page, illustration and book records from an older bridelia_ database into the current
' one, in two steps the user runs in order. The work-table button reads PAGEINFO, ILLUSTINFO and
' BOOKINFO from the older database named in TextBoxOldDb. It shifts each row's PDATE so that the
' table's earliest date lands about one day before the DateTimePicker value, then refills that
' database's WORK_ tables. The merge button reads those WORK_ tables back and inserts their rows
' into the same-named tables of the database in TextBoxNewDB. The INI settings loaded when the
' form opens supply the server, login and password for every connection, and ErrMsgs collects the
' progress lines that CreateErrorLog writes out.
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO.StreamWriter

Public Class frmMargeDB
    ''' <summary>
    ''' Holds the server name and SQL Server login used by every connection string. It is replaced
    ''' by a freshly loaded instance in LoadBrideliaINIFile; if the INI file is missing, this
    ''' initial instance stays in place with whatever defaults it has.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Message list shared by the INI loader, both buttons and CreateErrorLog; it stays Nothing
    ''' until the form's Load handler creates it.
    ''' </summary>
    Private ErrMsgs As ErrMessages
    Private Function GetConnectionString_WorkDB(wDb As String) As String
        ' Every name gets the bridelia_ prefix and targets the SQLEXPRESS instance on the configured
        ' computer with the INI's SQL Server login. A wDb of "old" opens bridelia_old.
        Return ("Data Source=" & Me.HotLinkConfig.ComputerName & "\SQLEXPRESS;Database=" & "bridelia_" & wDb _
                & ";User ID=" & Me.HotLinkConfig.SQLServerLoginID & ";Password=" & Me.HotLinkConfig.SQLServerPassword & ";")
    End Function

    ''' <summary>
    ''' bridelia.iniファイルの読込み
    ''' </summary>
    ''' <returns>0=正常
    '''         -1=bridelia.iniファイルが存在しない
    '''         -2=bridelia.iniファイルの定義が不正
    ''' </returns>
    ''' <remarks></remarks>
    Private Function LoadBrideliaINIFile() As Integer

        Dim intFuncRet As Integer
        Try
            ' A missing file leaves the Try here and reaches the final Return -1 without any
            ' message; only a -1 returned by LoadINIFile itself is reported.
            If System.IO.File.Exists(BrideliaINIFile) = False Then
                Exit Try
            End If
            'Bridelia.iniファイルの読込み
            HotLinkConfig = New HotLinkConfiguration

            HotLinkConfig.INIFileName = BrideliaINIFile
            ' Result codes from LoadINIFile: 0 is success, -1 and -2 are the documented file
            ' errors, and any other value is passed through to the caller after being reported.
            intFuncRet = HotLinkConfig.LoadINIFile

            ' CmdLine decides where each error goes: into ErrMsgs when running from a command
            ' line, or into a message box otherwise.
            Select Case intFuncRet
                Case 0
                    Return 0
                Case -1

                    '2018/11/12 bridelia.iniファイルのエラーメッセージ出力方式を修正
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "INIﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck)
                    Else
                        MsgBox(My.Resources.AP_ININone & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                    End If
                    Return -1

                Case -2

                    '2018/11/12 bridelia.iniファイルのエラーメッセージ出力方式を修正
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck)
                    Else
                        MsgBox(My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck, vbExclamation, My.Resources.AP_Check)
                    End If
                    Return -2
                Case Else
                    If CmdLine = True Then
                        ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & intFuncRet.ToString)
                    Else
                        MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & intFuncRet.ToString, MsgBoxStyle.Critical, My.Resources.AP_Error)
                    End If
                    Return intFuncRet
            End Select
        Catch ex As Exception
            If CmdLine = True Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message)
            Else
                MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            ' An exception returns the VB Err.Number rather than one of the documented codes.
            Return Err.Number

        End Try
        Return -1
    End Function

    Private Sub frmDbBackUpForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim intFuncRet As Integer
        Dim myCultureInfo = My.Application.Culture

        Dim myCultureName = myCultureInfo.Name

        ' Sets the UI culture to the application culture's own name, so resource lookups and UI
        ' formatting follow the same culture.
        My.Application.ChangeUICulture(myCultureName)

        ToolStripStatusLabel1.Text = ""
        ' This must be created before LoadBrideliaINIFile runs, because the loader writes its
        ' errors into ErrMsgs in command-line mode.
        ErrMsgs = New ErrMessages
        ' ComputerName for every connection string comes from this load, which reports a failure.
        intFuncRet = LoadBrideliaINIFile()

        Me.Text = "ﾃﾞｰﾀﾍﾞｰｽﾏｰｼﾞ処理"
        Me.LabelBackDate.Text = "登録日付の変更"

        Me.ButtonMargeDB.Text = "ﾏｰｼﾞ実行"
        Me.ButtonCreateWorkTable.Text = "WTBL作成"
        Me.ButtonEnd.Text = "終了"
        Me.LabelNewDB.Text = "現在のDB(ﾏｰｼﾞ先DB)"
        Me.LabelOldDb.Text = "ﾏｰｼﾞ元DB"

    End Sub

    Private Sub ButtonEnd_Click(sender As Object, e As EventArgs) Handles ButtonEnd.Click

        ' The configuration is released before closing; any handler that ran after this would
        ' build connection strings from Nothing.
        HotLinkConfig = Nothing

        Me.Close()

    End Sub

    Private Function GetDataTable(wDb As String, wTbl As String) As DataTable
        Dim oCnString As String = GetConnectionString_WorkDB(wDb)
        Using cn As SqlConnection = New SqlConnection(oCnString)
            Dim ds As DataSet = New DataSet("WTABLE")

            Dim adp As SqlDataAdapter = New SqlDataAdapter()
            ' The adapter's default result name "Table" is mapped to "WTABLE", so the filled table
            ' is found under that name below.
            adp.TableMappings.Add("Table", "WTABLE")


            cn.Open()
            Dim cmd As SqlCommand = New SqlCommand("SELECT * FROM " & wTbl, cn)
            cmd.CommandType = CommandType.Text
            adp.SelectCommand = cmd

            adp.Fill(ds)

            cn.Close()

            ' Fill creates the mapped table even for a query that returns no rows, so an empty
            ' source table comes back as an empty DataTable, not Nothing.
            If ds.Tables("WTABLE") Is Nothing Then
                Return Nothing
            End If
            Dim dt As DataTable = ds.Tables("WTABLE")

            Return dt
        End Using

    End Function
    Private Function GetMargedTable(OldDb As String, wTbl As String) As DataTable
        Dim oCnString As String = GetConnectionString_WorkDB(OldDb)

        Dim dbConnect As New brideliaDbConnection

        ' The work table is read through the connection configured in the INI, not through the
        ' database typed in TextBoxNewDB.
        Dim cn As SqlConnection = dbConnect.GetOpenedConnectionUsingBrideliaINI


        Dim ds As DataSet = New DataSet("WTBL")

        Dim adp As SqlDataAdapter = New SqlDataAdapter()
        adp.TableMappings.Add("Table", "WTBL")
        Dim strSQL As String

        ' This connection targets bridelia_<OldDb> directly. Opening it throws if that database
        ' cannot be reached with the INI login, which stops the read before any query runs.
        Dim oldDBcn As SqlConnection = New SqlConnection(oCnString)

        Try
            oldDBcn.Open()

            'ﾏｰｼﾞ元DBのWORKテーブルを取得する
            strSQL = "SELECT * FROM [bridelia_" & Replace(OldDb, "]", "]]") & "].[dbo].[WORK_" & wTbl & "]"


            ' Only the rows of WORK_<wTbl> in bridelia_<OldDb> are read, since the current table's own
            ' rows are already in it. Both databases must be on the server this connection reaches,
            ' and WORK_<wTbl> needs the current table's columns in the same order. A closing bracket
            ' is doubled so the name stays inside [ ].
            Dim cmd As SqlCommand = New SqlCommand(strSQL, cn)

            cmd.CommandType = CommandType.Text
            adp.SelectCommand = cmd

            adp.Fill(ds)

        Finally
            ' Both connections are closed whether or not the fill succeeds. An exception from Open
            ' or Fill still propagates to the button handler.
            dbConnect.CloseConnection()
            oldDBcn.Close()
        End Try

        If ds.Tables("WTBL") Is Nothing Then
            Return Nothing
        End If
        Dim dt As DataTable = ds.Tables("WTBL")

        Return dt

    End Function

    Private Sub ButtonCreateWorkTable_Click(sender As Object, e As EventArgs) Handles ButtonCreateWorkTable.Click

        ' A new list replaces any lines left over from an earlier run, including the row counts
        ' added by the merge button, so the log written below holds only this run's header and
        ' footer.
        ErrMsgs = New ErrMessages

        ErrMsgs.Add("<-------- bridelia DB Marged -------------------->")
        ErrMsgs.Add("")
        ErrMsgs.Add("  ﾃﾞｰﾀﾍﾞｰｽﾏｰｼﾞ処理　開始時間:　" & DateTime.Now.ToString())
        ErrMsgs.Add("")
        ErrMsgs.Add("------------------------------------------------------------")

        Dim strMargeDB As String = TextBoxOldDb.Text.Trim
        Dim strCurrentDB As String = TextBoxNewDB.Text.Trim
        Dim strFuncRet As String

        ' Each table gets its own shift, computed from its own earliest PDATE, so the three work
        ' tables can be moved by different numbers of days. The returned values are assigned but
        ' not checked, and an exception in any step ends the handler before the log is written.
        strFuncRet = UpdatePAGEINFOTableRegTime(strMargeDB)


        strFuncRet = UpdateILLUSTINFOTableRegTime(strMargeDB)

        strFuncRet = UpdateBOOKINFOTableRegTime(strMargeDB)

        ToolStripStatusLabel1.Text = ""

        ErrMsgs.Add("------------------------------------------------------------")
        ErrMsgs.Add("")
        ErrMsgs.Add("  終了時間:" & DateTime.Now.ToString())
        ErrMsgs.Add("------------------------------------------------")

        ' The log is written before the list is cleared; clearing first would leave CreateErrorLog
        ' with nothing to write.
        strFuncRet = CreateErrorLog()
        strFuncRet = ErrMsgs.Clear()

        MsgBox("処理が終了しました", MsgBoxStyle.OkOnly, "登録日時更新TBL作成")

    End Sub

    ''' <summary>
    ''' ﾏｰｼﾞ処理実行ボタンのClickイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonMargeDB_Click(sender As Object, e As EventArgs) Handles ButtonMargeDB.Click
        Dim strMargeDB As String = TextBoxOldDb.Text.Trim
        Dim strCurrentDB As String = TextBoxNewDB.Text.Trim
        Dim dtMargedTable As DataTable
        Dim strFuncRet As String


        ToolStripStatusLabel1.Text = "PAGEINFOのﾏｰｼﾞﾃﾞｰﾀ取得"
        ' Requires the work-table step to have filled WORK_PAGEINFO in the older database first;
        ' otherwise there are no rows, or old rows, to merge.
        dtMargedTable = GetMargedTable(strMargeDB, "PAGEINFO")

        strFuncRet = UpdateNewPAGEINFOTable(strCurrentDB, "PAGEINFO", dtMargedTable)
        dtMargedTable = Nothing

        ToolStripStatusLabel1.Text = "ILLUSTINFOのﾏｰｼﾞﾃﾞｰﾀ取得"
        dtMargedTable = GetMargedTable(strMargeDB, "ILLUSTINFO")

        strFuncRet = UpdateNewILLUSTINFOTable(strCurrentDB, "ILLUSTINFO", dtMargedTable)
        dtMargedTable = Nothing

        ToolStripStatusLabel1.Text = "BOOKINFOのﾏｰｼﾞﾃﾞｰﾀ取得"
        dtMargedTable = GetMargedTable(strMargeDB, "BOOKINFO")

        strFuncRet = UpdateNewBOOKINFOTable(strCurrentDB, "BOOKINFO", dtMargedTable)
        dtMargedTable = Nothing

        ToolStripStatusLabel1.Text = ""

        MsgBox("処理が終了しました", MsgBoxStyle.OkOnly, "ﾏｰｼﾞ処理")

    End Sub

    ''' <summary>
    ''' Appends every row of dt_marged to PAGEINFO in bridelia_&lt;NewDB&gt; with one INSERT per
    ''' row. It assumes dt_marged has the PAGEINFO layout: column 1 is PAGEID, column 2 is PDATE,
    ''' then the data columns, then two trailing columns that are not copied. The count of inserted
    ''' rows is added to ErrMsgs.
    ''' </summary>
    Public Function UpdateNewPAGEINFOTable(NewDB As String, NewTable As String, dt_marged As DataTable) As Integer
        Dim oldDR As DataRow

        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String
        Dim cmdAdd As SqlCommand
        Dim intCol As Integer
        Dim strReplace As String
        Dim lngMargeRecordCount As Long

        Dim strNewCnString As String = GetConnectionString_WorkDB(NewDB)

        Dim cnNew As SqlConnection = New SqlConnection(strNewCnString)
        Try
            cnNew.Open()

            lngMargeRecordCount = 0

            ' dt_marged must not be Nothing; reading Rows from Nothing throws before any insert.
            ' An insert that fails part-way leaves the rows already inserted in place, because no
            ' transaction is used.
            For Each oldDR In dt_marged.Rows
                strSQLCol = "(PAGEID,PDATE"
                ' Column 0 is never copied, and CDate throws on a NULL PDATE. Every value,
                ' including the date, is sent as a quoted string, so SQL Server converts it to the
                ' column's type.
                strSQLVal = "VALUES('" & ReplaceApostrophe(oldDR.ItemArray(1).ToString.Trim) & "','" & SqlDateText(CDate(oldDR.ItemArray(2))) + "'"
                ' The status text updates on rows 0, 2000, 4000 and so on. Refresh repaints the
                ' form, because the loop runs on the UI thread and the form could not repaint
                ' itself otherwise.
                If (lngMargeRecordCount Mod 2000) = 0 Then
                    ToolStripStatusLabel1.Text = "ﾏｰｼﾞされたPAGEINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt_marged.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If

                ' Takes columns 3 through Length-3. For a 15-column row, that means indices 3 to
                ' 12, and indices 13 and 14 are left out.
                For intCol = 3 To oldDR.ItemArray.Length - 3  'WPAGEINFOﾃｰﾌﾞﾙのﾃﾞｰﾀ部項目分ループ

                    'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                    If InStr(oldDR.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                        strReplace = ReplaceApostrophe(oldDR.ItemArray(intCol).ToString.Trim)
                    Else
                        strReplace = oldDR.ItemArray(intCol).ToString.Trim
                    End If
                    ' Builds the target column name from the source position. Index 3 gives
                    ' PDATA01 and index 12 gives PDATA10. The two-digit format holds up to
                    ' PDATA99.
                    strSQLCol = strSQLCol & ",PDATA" & Microsoft.VisualBasic.Right("00" & (intCol - 2).ToString, 2)
                    strSQLVal = strSQLVal & ",'" & strReplace & "'"

                Next

                ' For a 15-column row, the statement is INSERT INTO PAGEINFO
                ' (PAGEID,PDATE,PDATA01..PDATA10) VALUES(...), with twelve quoted values.
                strSQLIns = "INSERT INTO PAGEINFO " & strSQLCol & ") " & strSQLVal & ")"
                cmdAdd = New SqlCommand(strSQLIns, cnNew)
                cmdAdd.ExecuteNonQuery()
                lngMargeRecordCount = lngMargeRecordCount + 1
            Next

            ErrMsgs.Add("    PAGEINFOﾃｰﾌﾞﾙに追加したﾏｰｼﾞﾚｺｰﾄﾞ件数:" & lngMargeRecordCount.ToString)

        Finally
            cnNew.Close()
        End Try

    End Function

    ''' <summary>
    ''' マージ元から取得したBOOKINFOﾃﾞｰﾀを現在のDBのBOOKINFOテーブルにマージする
    '''  マージされた現在のBOOKINFOテーブルを更新する
    ''' </summary>
    ''' <param name="NewDB">処理対象とする現在のDB</param>
    ''' <param name="NewTable">処理対象とする更新対象テーブル名</param>
    ''' <param name="dt_marged">追加する項目を含むマージ元から作成
    '''  したテーブル</param>
    ''' <returns>0:正常</returns>
    Public Function UpdateNewBOOKINFOTable(NewDB As String, NewTable As String, dt_marged As DataTable) As Integer
        Dim oldDR As DataRow

        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String
        Dim cmdAdd As SqlCommand
        Dim intCol As Integer
        Dim strReplace As String
        Dim lngMargeRecordCount As Long

        Dim strNewCnString As String = GetConnectionString_WorkDB(NewDB)

        Dim cnNew As SqlConnection = New SqlConnection(strNewCnString)
        cnNew.Open()

        lngMargeRecordCount = 0

        ' Same row layout and column rules as the PAGEINFO merge, with BDATA01, BDATA02 and so on
        ' as the data columns. This method has no Finally, so an exception leaves cnNew open.
        For Each oldDR In dt_marged.Rows
            strSQLCol = "(BOOKID,PDATE"
            strSQLVal = "VALUES('" & ReplaceApostrophe(oldDR.ItemArray(1).ToString.Trim) & "','" & SqlDateText(CDate(oldDR.ItemArray(2))) + "'"
            If (lngMargeRecordCount Mod 2000) = 0 Then
                ToolStripStatusLabel1.Text = "ﾏｰｼﾞされたBOOKINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt_marged.Rows.Count.ToString & ") "
                Me.Refresh()
            End If

            For intCol = 3 To oldDR.ItemArray.Length - 3  'WPAGEINFOﾃｰﾌﾞﾙのﾃﾞｰﾀ部項目分ループ

                'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                If InStr(oldDR.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                    strReplace = ReplaceApostrophe(oldDR.ItemArray(intCol).ToString.Trim)
                Else
                    strReplace = oldDR.ItemArray(intCol).ToString.Trim
                End If
                ' Index 3 maps to BDATA01; the number is the source index minus 2, padded to two
                ' digits.
                strSQLCol = strSQLCol & ",BDATA" & Microsoft.VisualBasic.Right("00" & (intCol - 2).ToString, 2)
                strSQLVal = strSQLVal & ",'" & strReplace & "'"

            Next

            strSQLIns = "INSERT INTO BOOKINFO " & strSQLCol & ") " & strSQLVal & ")"
            cmdAdd = New SqlCommand(strSQLIns, cnNew)
            cmdAdd.ExecuteNonQuery()
            lngMargeRecordCount = lngMargeRecordCount + 1
        Next

        ErrMsgs.Add("    BOOKINFOﾃｰﾌﾞﾙに追加したﾏｰｼﾞﾚｺｰﾄﾞ件数:" & lngMargeRecordCount.ToString)

        cnNew.Close()

    End Function
    ''' <summary>
    ''' マージ元から取得したILLUSTINFOﾃﾞｰﾀを現在のDBのILLUSTINFOテーブルにマージする
    '''  マージされた現在のILLUSTINFOテーブルを更新する
    ''' </summary>
    ''' <param name="NewDB">処理対象とする現在のDB</param>
    ''' <param name="NewTable">処理対象とする更新対象テーブル名</param>
    ''' <param name="dt_marged">追加する項目を含むマージ元から作成
    '''  したテーブル</param>
    ''' <returns>0:正常</returns>
    Public Function UpdateNewILLUSTINFOTable(NewDB As String, NewTable As String, dt_marged As DataTable) As Integer
        Dim oldDR As DataRow

        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String

        Dim cmdAdd As SqlCommand
        Dim intCol As Integer
        Dim strReplace As String
        Dim lngMargeRecordCount As Long

        Dim strNewCnString As String = GetConnectionString_WorkDB(NewDB)

        Dim cnNew As SqlConnection = New SqlConnection(strNewCnString)


        cnNew.Open()

        lngMargeRecordCount = 0

        For Each oldDR In dt_marged.Rows
            ' The column list is fixed at six names, so each WORK_ILLUSTINFO row must have exactly
            ' seven columns. Column 0 is skipped, columns 1 and 2 fill PAGEID and PDATE, and
            ' columns 3 to 6 fill the four ILLUST columns.
            strSQLCol = "INSERT INTO ILLUSTINFO (PAGEID,PDATE,ILLUSTID,ILLUSTNAME,ILLUSTSRC,ILLUSTSIZE) "
            strSQLVal = "VALUES('" & ReplaceApostrophe(oldDR.ItemArray(1).ToString.Trim) & "','" & SqlDateText(CDate(oldDR.ItemArray(2))) + "'"
            If (lngMargeRecordCount Mod 2000) = 0 Then
                ToolStripStatusLabel1.Text = "ﾏｰｼﾞされたILLUSTINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt_marged.Rows.Count.ToString & ") "
                Me.Refresh()
            End If

            ' Unlike the PAGEINFO and BOOKINFO merges, this loop runs to the last column, so no
            ' trailing columns are dropped.
            For intCol = 3 To oldDR.ItemArray.Length - 1  'WPAGEINFOﾃｰﾌﾞﾙのﾃﾞｰﾀ部項目分ループ

                'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                If InStr(oldDR.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                    strReplace = ReplaceApostrophe(oldDR.ItemArray(intCol).ToString.Trim)
                Else
                    strReplace = oldDR.ItemArray(intCol).ToString.Trim
                End If
                strSQLVal = strSQLVal & ",'" & strReplace & "'"

            Next

            strSQLIns = strSQLCol & strSQLVal & ")"
            cmdAdd = New SqlCommand(strSQLIns, cnNew)
            cmdAdd.ExecuteNonQuery()
            lngMargeRecordCount = lngMargeRecordCount + 1
        Next

        ErrMsgs.Add("    ILLUSTINFOﾃｰﾌﾞﾙに追加したﾏｰｼﾞﾚｺｰﾄﾞ件数:" & lngMargeRecordCount.ToString)

        cnNew.Close()

    End Function


    ''' <summary>
    ''' Rebuilds WORK_BOOKINFO in bridelia_&lt;wDb&gt; from that database's BOOKINFO, copying each
    ''' row with PDATE moved back by intBackDay days. The data columns follow the same BDATA
    ''' numbering and the same two-trailing-column cut as the BOOKINFO merge.
    ''' </summary>
    Public Function UpdateBOOKINFOTableRegTime(wDb As String) As Integer
        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String
        Dim cmdAdd As SqlCommand
        Dim intBackDay As Integer
        Dim dt1, dt2, d1 As DateTime
        Dim wTimeSpan As TimeSpan
        Dim intCol As Integer
        Dim strReplace As String

        Dim lngMargeRecordCount As Long

        Dim strCnString As String = GetConnectionString_WorkDB(wDb)
        Dim cn As SqlConnection = New SqlConnection(strCnString)

        '前日時以降の日付の件数取得
        ToolStripStatusLabel1.Text = "BOOKINFOﾃﾞｰﾀの先頭日時取得"
        ' The earliest PDATE is read on its own connection before the main connection opens. An
        ' empty table gives DateTime.MinValue.
        d1 = GetOldDate(wDb, "BOOKINFO")

        dt1 = DateTimePicker.Value

        ' TimeSpan.Days truncates toward zero. If the earliest PDATE is 9 days and 4 hours after
        ' the picker value, Days is 9 and intBackDay is 10, so the earliest row lands 20 hours
        ' before the picker value.
        wTimeSpan = d1.Subtract(dt1)

        ' When the earliest date is before the picker value, the offset goes negative and dates
        ' move forward. For example, -3 days -2 hours gives Days -3, intBackDay -2, and every date
        ' moves 2 days later.
        intBackDay = wTimeSpan.Days + 1 '2016/11/07
        '基準日時以降のWORK_PAGEINFOﾃﾞｰﾀ作成
        Dim dt As DataTable = GetDataTable(wDb, "BOOKINFO")

        Try
            cn.Open()
            ' The work table is emptied first, so it holds only this run's shifted rows. The
            ' DELETE is not undone if a later insert fails.
            cmdAdd = New SqlCommand("DELETE FROM WORK_BOOKINFO", cn)
            cmdAdd.ExecuteNonQuery()

            lngMargeRecordCount = 0

            For Each OldDr As DataRow In dt.Rows
                strSQLCol = "(BOOKID,PDATE"
                dt2 = CDate(OldDr.ItemArray(2))
                ' Every row moves by the same whole number of days, keeping its time of day and
                ' its spacing from the other rows.
                dt2 = dt2.AddDays(intBackDay * (-1))

                strSQLVal = "VALUES('" & ReplaceApostrophe(OldDr.ItemArray(1).ToString.Trim) & "','" & SqlDateText(dt2) & "'"
                If (lngMargeRecordCount Mod 2000) = 0 Then
                    ToolStripStatusLabel1.Text = "WORK_BOOKINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If

                For intCol = 3 To OldDr.ItemArray.Length - 3  'ﾃﾞｰﾀ部項目分ループ

                    'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                    If InStr(OldDr.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                        strReplace = ReplaceApostrophe(OldDr.ItemArray(intCol).ToString.Trim)
                    Else
                        strReplace = OldDr.ItemArray(intCol).ToString.Trim
                    End If
                    strSQLCol = strSQLCol & ",BDATA" & Microsoft.VisualBasic.Right("00" & (intCol - 2).ToString, 2)
                    strSQLVal = strSQLVal & ",'" & strReplace & "'"
                Next
                strSQLIns = "INSERT INTO WORK_BOOKINFO " & strSQLCol & ") " & strSQLVal & ")"
                cmdAdd = New SqlCommand(strSQLIns, cn)
                cmdAdd.ExecuteNonQuery()
                lngMargeRecordCount = lngMargeRecordCount + 1
            Next
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Same procedure as the BOOKINFO version, applied to PAGEINFO and WORK_PAGEINFO with PDATA
    ''' column names.
    ''' </summary>
    Public Function UpdatePAGEINFOTableRegTime(wDb As String) As Integer
        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String
        Dim cmdAdd As SqlCommand
        Dim intBackDay As Integer
        Dim dt1, dt2, d1 As DateTime
        Dim wTimeSpan As TimeSpan
        Dim intCol As Integer
        Dim strReplace As String

        Dim lngMargeRecordCount As Long

        Dim strCnString As String = GetConnectionString_WorkDB(wDb)
        Dim cn As SqlConnection = New SqlConnection(strCnString)

        '前日時以降の日付の件数取得
        ToolStripStatusLabel1.Text = "PAGEINFOﾃﾞｰﾀの先頭日時取得"
        d1 = GetOldDate(wDb, "PAGEINFO")

        dt1 = DateTimePicker.Value

        wTimeSpan = d1.Subtract(dt1)

        intBackDay = wTimeSpan.Days + 1 '2016/11/07
        '基準日時以降のWORK_PAGEINFOﾃﾞｰﾀ作成
        Dim dt As DataTable = GetDataTable(wDb, "PAGEINFO")

        Try
            cn.Open()
            cmdAdd = New SqlCommand("DELETE FROM WORK_PAGEINFO", cn)
            cmdAdd.ExecuteNonQuery()

            lngMargeRecordCount = 0

            For Each OldDr As DataRow In dt.Rows
                strSQLCol = "(PAGEID,PDATE"
                dt2 = CDate(OldDr.ItemArray(2))
                dt2 = dt2.AddDays(intBackDay * (-1))

                strSQLVal = "VALUES('" & ReplaceApostrophe(OldDr.ItemArray(1).ToString.Trim) & "','" & SqlDateText(dt2) & "'"
                If (lngMargeRecordCount Mod 2000) = 0 Then
                    ToolStripStatusLabel1.Text = "WORK_PAGEINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If

                For intCol = 3 To OldDr.ItemArray.Length - 3  'ﾃﾞｰﾀ部項目分ループ

                    'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                    If InStr(OldDr.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                        strReplace = ReplaceApostrophe(OldDr.ItemArray(intCol).ToString.Trim)
                    Else
                        strReplace = OldDr.ItemArray(intCol).ToString.Trim
                    End If
                    strSQLCol = strSQLCol & ",PDATA" & Microsoft.VisualBasic.Right("00" & (intCol - 2).ToString, 2)
                    strSQLVal = strSQLVal & ",'" & strReplace & "'"
                Next
                strSQLIns = "INSERT INTO WORK_PAGEINFO " & strSQLCol & ") " & strSQLVal & ")"
                cmdAdd = New SqlCommand(strSQLIns, cn)
                cmdAdd.ExecuteNonQuery()
                lngMargeRecordCount = lngMargeRecordCount + 1
            Next
        Finally
            cn.Close()
        End Try
    End Function
    ''' <summary>
    ''' Same shifting procedure for ILLUSTINFO, but using the fixed six-column insert, so each
    ''' source row must have exactly seven columns.
    ''' </summary>
    Public Function UpdateILLUSTINFOTableRegTime(wDb As String) As Integer
        Dim strSQLCol As String
        Dim strSQLVal As String
        Dim strSQLIns As String
        Dim cmdAdd As SqlCommand
        Dim intBackDay As Integer
        Dim dt1, dt2, d1 As DateTime
        Dim wTimeSpan As TimeSpan
        Dim intCol As Integer
        Dim strReplace As String

        Dim lngMargeRecordCount As Long

        Dim strCnString As String = GetConnectionString_WorkDB(wDb)
        Dim cn As SqlConnection = New SqlConnection(strCnString)

        '前日時以降の日付の件数取得
        ToolStripStatusLabel1.Text = "ILLUSTINFOﾃﾞｰﾀの先頭日時取得"
        d1 = GetOldDate(wDb, "ILLUSTINFO")

        dt1 = DateTimePicker.Value

        wTimeSpan = d1.Subtract(dt1)
        intBackDay = wTimeSpan.Days + 1

        '基準日時以降のILLUSTINFOテーブルのﾚｺｰﾄﾞ取得
        Dim dt As DataTable = GetDataTable(wDb, "ILLUSTINFO")

        Try
            cn.Open()
            cmdAdd = New SqlCommand("DELETE FROM WORK_ILLUSTINFO", cn)
            cmdAdd.ExecuteNonQuery()

            lngMargeRecordCount = 0

            For Each OldDr As DataRow In dt.Rows

                strSQLCol = "INSERT INTO WORK_ILLUSTINFO (PAGEID,PDATE,ILLUSTID,ILLUSTNAME,ILLUSTSRC,ILLUSTSIZE) "
                dt2 = CDate(OldDr.ItemArray(2))

                dt2 = dt2.AddDays(intBackDay * (-1))

                strSQLVal = "VALUES('" & ReplaceApostrophe(OldDr.ItemArray(1).ToString.Trim) & "','" & SqlDateText(dt2) & "'"
                If (lngMargeRecordCount Mod 2000) = 0 Then
                    ToolStripStatusLabel1.Text = "WORK_ILLUSTINFOﾃﾞｰﾀの出力(" & lngMargeRecordCount.ToString & "/" & dt.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If
                ' All columns from index 3 onward are copied, matching the four ILLUST names in
                ' the column list.
                For intCol = 3 To OldDr.ItemArray.Length - 1
                    'ﾃﾞｰﾀ部項目内に'文字が含まれている場合は''に変換してINSERT
                    If InStr(OldDr.ItemArray(intCol).ToString.Trim, "'") > 0 Then
                        strReplace = ReplaceApostrophe(OldDr.ItemArray(intCol).ToString.Trim)
                    Else
                        strReplace = OldDr.ItemArray(intCol).ToString.Trim
                    End If
                    strSQLVal = strSQLVal & ",'" & strReplace & "'"

                Next
                strSQLIns = strSQLCol & strSQLVal & ")"
                cmdAdd = New SqlCommand(strSQLIns, cn)
                cmdAdd.ExecuteNonQuery()
                lngMargeRecordCount = lngMargeRecordCount + 1
            Next
        Finally
            cn.Close()
        End Try
    End Function

    ''' <summary>
    ''' Whole days from wDateTime1 to wDateTime2, truncated toward zero. Two days 23 hours gives 2,
    ''' and minus one day 5 hours gives -1.
    ''' </summary>
    Public Function GetBackDays(wDateTime1 As DateTime, wDateTime2 As DateTime) As Integer
        Dim intBackDay As Integer = 0

        intBackDay = wDateTime2.Subtract(wDateTime1).Days

        Return intBackDay
    End Function
    Private Function GetOldDate(wDb As String, wTbl As String) As DateTime

        Dim oCnString As String = GetConnectionString_WorkDB(wDb)
        Dim cn As SqlConnection = New SqlConnection(oCnString)

        Dim ds As DataSet = New DataSet("WDB")

        Dim adp As SqlDataAdapter = New SqlDataAdapter()
        adp.TableMappings.Add("Table", "WDB")

        cn.Open()
        ' Sorting by PDATE makes the first row the earliest date. SQL Server sorts NULLs first, so
        ' a NULL PDATE would reach the DateTime assignment below as DBNull.
        Dim cmd As SqlCommand = New SqlCommand("SELECT PDATE FROM " & wTbl & " ORDER BY PDATE", cn)
        cmd.CommandType = CommandType.Text
        adp.SelectCommand = cmd

        adp.Fill(ds)

        cn.Close()

        If ds.Tables("WDB") Is Nothing Then
            GetOldDate = DateTime.MinValue
            Exit Function
        End If
        Dim dt As DataTable = ds.Tables("WDB")
        If dt.Rows.Count > 0 Then

            ' The object from the first row is converted implicitly to DateTime as the return
            ' value.
            GetOldDate = dt.Rows(0).ItemArray(0)
        Else
            GetOldDate = DateTime.MinValue
        End If
        dt = Nothing
    End Function
    Private Function CheckTableExist(wDb As String, wTbl As String) As Boolean

        Dim oCnString As String = GetConnectionString_WorkDB(wDb)
        Dim cn As SqlConnection = New SqlConnection(oCnString)

        Dim ds As DataSet = New DataSet("OLDDB")

        Dim adp As SqlDataAdapter = New SqlDataAdapter()
        adp.TableMappings.Add("Table", "OLDDB")

        cn.Open()

        ' The table name goes in as a parameter to object_id. The IsUserTable check means views
        ' and system objects with that name count as absent.
        Dim cmd As SqlCommand = New SqlCommand("select * from sysobjects where ID = object_id(@tbl) and ObjectProperty(ID,'IsUserTable')=1", cn)
        cmd.Parameters.AddWithValue("@tbl", wTbl)
        cmd.CommandType = CommandType.Text
        adp.SelectCommand = cmd

        adp.Fill(ds)

        cn.Close()

        If ds.Tables("OLDDB") Is Nothing Then
            CheckTableExist = False
            Exit Function
        End If
        Dim dt As DataTable = ds.Tables("OLDDB")
        If dt.Rows.Count > 0 Then
            CheckTableExist = True
        Else
            CheckTableExist = False
        End If
        dt = Nothing
    End Function

    ''' <summary>
    ''' Drops wTbl from bridelia_&lt;wDb&gt;. It returns -1 if the connection cannot open or the
    ''' DROP fails. On success it runs off the end and returns Integer's default of 0.
    ''' </summary>
    Public Function DeleteTable(wDb As String, wTbl As String) As Integer
        Try
            Dim strSQL As String
            Dim cmdSQL As SqlCommand

            Dim strCnString As String = GetConnectionString_WorkDB(wDb)
            Dim cn As SqlConnection = New SqlConnection()

            strSQL = "DROP TABLE " & wTbl

            Try
                cn.ConnectionString = strCnString
                cn.Open()

            Catch iexp As Exception
                Return -1

            End Try


            cmdSQL = New SqlCommand(strSQL, cn)
            cmdSQL.ExecuteNonQuery()

            cn.Close()

        Catch ex As Exception
            Return -1

        End Try

    End Function
    ''' <summary>
    ''' データ項目値内に「'」が含まれている場合、DBに登録する時に
    ''' 「''」にしないとエラーになるので変換する
    ''' </summary>
    ''' <param name="wStr">変換対象とする文字列</param>
    ''' <returns></returns>
    Private Function ReplaceApostrophe(wStr As String) As String

        ' Trimming happens only when an apostrophe is present; otherwise the input comes back
        ' unchanged. For example, it's becomes it''s, which SQL reads back as a single apostrophe
        ' inside the quoted value.
        If InStr(wStr.Trim, "'") > 0 Then
            ReplaceApostrophe = Replace(wStr.Trim, "'", "''")
        Else
            ReplaceApostrophe = wStr
        End If
    End Function
    Private Function CreateErrorLog() As Integer
        Dim strMsgs() As String = Nothing
        Dim intCount As Integer

        Try

            ' FileMode.Create overwrites the log from the previous run. Encoding.Default writes
            ' with the system's ANSI code page.
            Dim writer As New IO.StreamWriter(
            New IO.FileStream(Application.CommonAppDataPath & "\dbMargelog.txt",
                        IO.FileMode.Create), System.Text.Encoding.Default)


            strMsgs = ErrMsgs.GetErrMessages

            ' An empty message list returns -1, so a caller cannot tell it apart from a write
            ' failure.
            If strMsgs Is Nothing Then
                Return -1
            Else
                For intCount = 0 To strMsgs.Length - 1
                    writer.WriteLine(strMsgs(intCount))
                Next
            End If

            writer.Close()

            Return 0

        Catch ex As Exception
            Return -1
        End Try

    End Function

End Class
