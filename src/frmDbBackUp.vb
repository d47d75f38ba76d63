' Exports three database tables, PAGEINFO, ILLUSTINFO and BOOKINFO, to tab-separated text files in
' a folder the user picks. The Load handler reads the INI settings into HotLinkConfig and creates
' the ErrMsgs list. The folder button fills the output path box, and the run button passes that
' path to one Create…Backup function per table. Each Create function pulls its whole table through
' the matching Get…Table function, writes one line per row, and returns 0 or -1. The click handler
' combines those results into a single success or error message.
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Public Class frmDbBackUp
    ''' <summary>
    ''' Created along with the form so the Load handler can set INIFileName on it directly;
    ''' LoadBrideliaINIFile swaps in a fresh instance.
    ''' </summary>
    Private HotLinkConfig As New HotLinkConfiguration
    ''' <summary>
    ''' Stays Nothing until the Load handler runs, so any CmdLine-mode error path that calls
    ''' ErrMsgs.Add needs Load to have run first.
    ''' </summary>
    Private ErrMsgs As ErrMessages
    Private BackDate As DateTime

    ' BrideliaINI.iniファイルを読み込む
    Private Function LoadBrideliaINIFile() As Integer

        ' Return codes: 0 means loaded, -1 means the INI file is absent or LoadINIFile reported it
        ' missing, -2 means a required entry is not defined, and any other value is passed back as
        ' it came. A missing file at the Exists check returns -1 without any message.
        Try
            '処理対象ファイルの取得

            If System.IO.File.Exists(BrideliaINIFile) Then
                HotLinkConfig = New HotLinkConfiguration()
                HotLinkConfig.INIFileName = BrideliaINIFile
                Dim ret As Integer = HotLinkConfig.LoadINIFile()
                Select Case ret
                    Case 0
                        Return 0
                    Case (-1)
                        ' In command-line mode the error is queued in ErrMsgs instead of shown, so
                        ' nothing blocks on a dialog.
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & "INIﾌｧｲﾙが存在しません。" & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININone & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -1
                    Case (-2)
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Check & My.Resources.AP_C & My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck)
                        Else
                            MsgBox(My.Resources.AP_ININotDefined & My.Resources.AP_PleaseCheck, MsgBoxStyle.Exclamation, My.Resources.AP_Check)
                        End If
                        Return -2
                    Case Else
                        If CmdLine = True Then
                            ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ret.ToString)
                        Else
                            MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ret.ToString, MsgBoxStyle.Critical, My.Resources.AP_Error)
                        End If
                        Return ret
                End Select
            Else
                Return -1
            End If
        Catch ex As Exception
            If CmdLine = True Then
                ErrMsgs.Add(My.Resources.AP_Error & My.Resources.AP_C & My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message)
            Else
                MsgBox(My.Resources.AP_IndexFolderLoadError & My.Resources.AP_C & ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
            End If
            ' An exception returns the VB Err.Number set by the Catch, not one of the codes above.
            Return Err.Number
        End Try
    End Function


    Private Sub frmDbBackUpForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim ci As String = My.Application.Culture.Name
        ' Applies the application's current culture name as the UI culture, so My.Resources
        ' strings load in that culture.
        My.Application.ChangeUICulture(ci)
        HotLinkConfig.INIFileName = BrideliaINIFile
        ' The result code is not checked here; the form opens whatever LoadINIFile returns.
        Dim ret As Integer = HotLinkConfig.LoadINIFile()

        '各種フォームエラー初期化
        ErrMsgs = New ErrMessages
        Me.Text = "ﾃﾞｰﾀﾍﾞｰｽﾀﾞｳﾝﾛｰﾄﾞ"
        LabelDBOutFolder.Text = "出力ﾌｫﾙﾀﾞ"
        ButtonGetDbOutFolder.Text = "参照"
        ButtonDbBackUp.Text = "実行"
        ButtonEnd.Text = "終了"
        ToolStripStatusLabel1.Text = ""

    End Sub


    Private Sub ButtonEnd_Click(sender As System.Object, e As System.EventArgs) Handles ButtonEnd.Click
        HotLinkConfig = Nothing
        Me.Close()
    End Sub


    Private Sub ButtonGetDbOutFolder_Click(sender As System.Object, e As System.EventArgs) Handles ButtonGetDbOutFolder.Click
        Dim di As DirectoryInfo
        ' The dialog starts at the current folder only when the box holds non-blank text.
        ' DirectoryInfo.FullName turns a relative entry into an absolute path first.
        If TextBoxDbOutFolder.Text.Trim.Length > 0 Then
            di = New DirectoryInfo(TextBoxDbOutFolder.Text)
        Else
            di = Nothing
        End If

        With FolderBrowserDialog
            '上部に表示する説明テキストを指定する
            .Description = "出力ﾌｫﾙﾀﾞの設定"
            '初期選択するパスを指定する
            If di IsNot Nothing Then
                .SelectedPath = di.FullName
            End If

            'ダイアログを表示する
            If .ShowDialog() = DialogResult.OK Then
                'OKボタンがクリックされたとき、選択されたパスを表示する
                TextBoxDbOutFolder.Text = .SelectedPath
            End If
        End With


    End Sub

    Private Sub ButtonDbBackUp_Click(sender As System.Object, e As System.EventArgs) Handles ButtonDbBackUp.Click
        'ページインフォの出力
        Try

            Dim ret As Integer
            Dim OutFolder As String
            ' An empty box gives paths such as "\PAGEINFO.txt", which Windows resolves to the root
            ' of the current drive.
            OutFolder = TextBoxDbOutFolder.Text
            ret = CreatePAGEINFOBackup(OutFolder)
            ' Or does not short-circuit, so all three exports run even after a failure. Each
            ' returns 0 or -1, so for example 0 Or -1 Or 0 gives -1, and one failed table is
            ' enough to show the error box.
            ret = ret Or CreateILLUSTINFOBackup(OutFolder)
            ret = ret Or CreateBOOKINFOBackup(OutFolder)
            ToolStripStatusLabel1.Text = ""
            If ret <> 0 Then
                MsgBox("処理中にｴﾗｰが発生しました。", MsgBoxStyle.Critical, My.Resources.AP_Error)
            Else
                MsgBox("処理が終了しました。", vbOKOnly, "ﾊﾞｯｸｱｯﾌﾟ処理")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.AP_Error)
        End Try
    End Sub

    Private Function CreatePAGEINFOBackup(ByVal OutFolder As String) As Integer
        Dim sw As System.IO.StreamWriter = Nothing
        Try

            Dim dtPageInfo As DataTable
            Dim dr As DataRow
            ' FileMode.Create overwrites any earlier PAGEINFO.txt. Encoding.Default writes in the
            ' system ANSI code page.
            sw = New System.IO.StreamWriter(New System.IO.FileStream(OutFolder & "\PAGEINFO.txt", IO.FileMode.Create), System.Text.Encoding.Default)

            Dim outString As String
            Dim cnt As Integer
            Dim cntRow As Long
            ToolStripStatusLabel1.Text = "PAGEINFOﾃﾞｰﾀの取得"
            ' The export runs on the UI thread, so Refresh is needed for the status text to
            ' repaint before the long query and loop.
            Me.Refresh()
            ' If this returns Nothing, reading .Rows throws; the Catch turns that into -1.
            dtPageInfo = GetPageInfoTable()
            cntRow = 0
            For Each dr In dtPageInfo.Rows
                cntRow += 1
                ' Progress updates every 10,000 rows to limit repaints. For example, with 25,000
                ' rows the label shows 10000/25000 and then 20000/25000.
                If (cntRow Mod 10000) = 0 Then
                    ToolStripStatusLabel1.Text = "PAGEINFOﾃﾞｰﾀの出力(" & cntRow.ToString & "/" & dtPageInfo.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If
                outString = ""
                For cnt = 0 To dr.ItemArray.Length - 1
                    If cnt = 0 Then
                        ' The first column goes through CDbl, and the Double is then converted
                        ' back to a string. For example, " 00123 " becomes "123". A non-numeric or
                        ' empty first value throws, which fails the whole table and leaves a
                        ' partly written file.
                        outString = CDbl(dr.ItemArray(cnt).ToString.Trim)
                    Else
                        ' Each value is trimmed and tab-joined; DBNull values write as empty
                        ' fields.
                        outString += vbTab & dr.ItemArray(cnt).ToString.Trim
                    End If
                Next
                sw.WriteLine(outString)
            Next

            sw.Close()
            Return 0
        Catch ex As Exception
            ' Closes the writer so the file handle is released even when the export fails partway
            ' through.
            If sw IsNot Nothing Then sw.Close()
            Me.Enabled = True
            Return -1
        End Try
    End Function
    Private Function GetPageInfoTable() As DataTable
        Dim DBConnection As New brideliaDbConnection()
        ' The connection comes from the INI-based helper already opened, and the Using block
        ' disposes it even on the early return.
        Using cn As SqlConnection = DBConnection.GetOpenedConnectionUsingBrideliaINI()
            Dim ds As New DataSet("PAGEINFO")
            Dim da As New SqlDataAdapter
            ' Mapping the adapter's default "Table" name to "PAGEINFO" lets Fill store the result
            ' under the name looked up just below.
            da.TableMappings.Add("Table", "PAGEINFO")
            ' SELECT * loads the entire table into memory before any line is written, so memory
            ' grows with the table size.
            Dim cm As New SqlCommand("SELECT * FROM PAGEINFO", cn)
            cm.CommandType = CommandType.Text
            da.SelectCommand = cm
            da.Fill(ds)
            ' CloseConnection is called on the helper before the Using block also disposes cn.
            DBConnection.CloseConnection()
            If ds.Tables("PAGEINFO") Is Nothing Then
                Return Nothing
            End If
            Dim dt As DataTable = ds.Tables("PAGEINFO")
            Return dt
        End Using
    End Function
    Private Function CreateILLUSTINFOBackup(ByVal OutFolder As String) As Integer
        Dim sw As System.IO.StreamWriter = Nothing
        Try

            Dim dtIllustInfo As DataTable
            Dim dr As DataRow
            ' Same output rules as PAGEINFO.txt: overwrite on create, ANSI encoding, a
            ' CDbl-formatted first column, then trimmed values joined by tabs.
            sw = New System.IO.StreamWriter(New System.IO.FileStream(OutFolder & "\ILLUSTINFO.txt", IO.FileMode.Create), System.Text.Encoding.Default)

            Dim outString As String
            Dim cnt As Integer
            Dim cntRow As Long
            ToolStripStatusLabel1.Text = "ILLUSTINFOﾃﾞｰﾀの取得"
            Me.Refresh()
            dtIllustInfo = GetIllustInfoTable()
            cntRow = 0
            For Each dr In dtIllustInfo.Rows
                cntRow += 1
                If (cntRow Mod 10000) = 0 Then
                    ToolStripStatusLabel1.Text = "ILLUSTINFOﾃﾞｰﾀの出力(" & cntRow.ToString & "/" & dtIllustInfo.Rows.Count.ToString & ") "
                    Me.Refresh()
                End If
                outString = ""
                For cnt = 0 To dr.ItemArray.Length - 1
                    If cnt = 0 Then
                        outString = CDbl(dr.ItemArray(cnt).ToString.Trim)
                    Else
                        outString += vbTab & dr.ItemArray(cnt).ToString.Trim
                    End If
                Next
                sw.WriteLine(outString)
            Next

            sw.Close()
            ' Drops the form's only reference to the table, so its rows can be garbage-collected
            ' before the next export starts.
            dtIllustInfo = Nothing
            Return 0
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            Me.Enabled = True
            Return -1
        End Try
    End Function
    Private Function GetIllustInfoTable() As DataTable
        Dim DBConnection As New brideliaDbConnection()
        Using cn As SqlConnection = DBConnection.GetOpenedConnectionUsingBrideliaINI()
            Dim ds As New DataSet("ILLUSTINFO")
            Dim da As New SqlDataAdapter
            ' Same fill pattern as GetPageInfoTable, with ILLUSTINFO as the mapped table name.
            da.TableMappings.Add("Table", "ILLUSTINFO")
            Dim cm As New SqlCommand("SELECT * FROM ILLUSTINFO", cn)
            cm.CommandType = CommandType.Text
            da.SelectCommand = cm
            da.Fill(ds)
            DBConnection.CloseConnection()
            If ds.Tables("ILLUSTINFO") Is Nothing Then
                Return Nothing
            End If
            Dim dt As DataTable = ds.Tables("ILLUSTINFO")
            Return dt
        End Using
    End Function
    Private Function CreateBOOKINFOBackup(ByVal OutFolder As String) As Integer
        Dim sw As System.IO.StreamWriter = Nothing
        Try

            Dim dtBookInfo As DataTable
            Dim dr As DataRow
            sw = New System.IO.StreamWriter(New System.IO.FileStream(OutFolder & "\BOOKINFO.txt", IO.FileMode.Create), System.Text.Encoding.Default)

            Dim outString As String
            Dim cnt As Integer
            Dim cntRow As Long
            ToolStripStatusLabel1.Text = "BOOKINFOﾃﾞｰﾀの取得"
            Me.Refresh()
            dtBookInfo = GetBookInfoTable()
            cntRow = 0
            ' Unlike the other two exports, BOOKINFO shows a single status message with no row
            ' counts during the loop.
            ToolStripStatusLabel1.Text = "BOOKINFOﾃﾞｰﾀの出力 "
            Me.Refresh()
            For Each dr In dtBookInfo.Rows
                cntRow += 1
                outString = ""
                For cnt = 0 To dr.ItemArray.Length - 1
                    If cnt = 0 Then
                        ' As with the other tables, the first column must parse as a number, or
                        ' the export returns -1.
                        outString = CDbl(dr.ItemArray(cnt).ToString.Trim)
                    Else
                        outString += vbTab & dr.ItemArray(cnt).ToString.Trim
                    End If
                Next
                sw.WriteLine(outString)
            Next

            sw.Close()
            dtBookInfo = Nothing
            Return 0
        Catch ex As Exception
            If sw IsNot Nothing Then sw.Close()
            Me.Enabled = True
            Return -1
        End Try
    End Function
    Private Function GetBookInfoTable() As DataTable
        Dim DBConnection As New brideliaDbConnection()
        ' Opens its own connection, separate from the ones used by the other two Get functions.
        Using cn As SqlConnection = DBConnection.GetOpenedConnectionUsingBrideliaINI()
            Dim ds As New DataSet("BOOKINFO")
            Dim da As New SqlDataAdapter
            da.TableMappings.Add("Table", "BOOKINFO")
            Dim cm As New SqlCommand("SELECT * FROM BOOKINFO", cn)
            cm.CommandType = CommandType.Text
            da.SelectCommand = cm
            da.Fill(ds)
            DBConnection.CloseConnection()
            If ds.Tables("BOOKINFO") Is Nothing Then
                Return Nothing
            End If
            Dim dt As DataTable = ds.Tables("BOOKINFO")
            Return dt
        End Using
    End Function
End Class
