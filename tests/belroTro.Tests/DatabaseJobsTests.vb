Imports belroTro
Imports Res = belroTro.My.Resources.Resources

''' <summary>Create Index, DB backup and DB merge, on pages that Create Pages wrote to the stand-in.</summary>
Public Class DatabaseJobsTests
    Implements IClassFixture(Of CreatePagesRun)
    Private ReadOnly Run As CreatePagesRun

    ''' <summary>
    ''' xUnit makes one fixture per class, so this class gets its own Create Pages run, separate
    ''' from the one CreatePagesTests reads.
    ''' </summary>
    Public Sub New(run As CreatePagesRun)
        Me.Run = run
    End Sub

    ''' <summary>
    ''' Other tests call NewWorkFolder, which repoints the settings file. This puts back the
    ''' fixture's file, with the folders and database the run used, and empties Messages so
    ''' Messages(0) is this test's first box.
    ''' </summary>
    Private Sub UseRunSettings()
        basPublisher.BrideliaINIFile = Path.Combine(Run.Dir, "bridelia.ini")
        Messages.Clear()
    End Sub

    ''' <summary>Sets the folders and definition, then runs Create Index's Execute until its first message.</summary>
    Private Function ExecuteCreateIndex(index As String, book As String, added As String, definition As String) As frmCreateIndex
        ' Each call rewrites the fixture's settings file, so folders set by an earlier call are
        ' replaced.
        Dim c As HotLinkConfiguration = Config()
        c.IndexFolder = index
        c.BookFolder = book
        c.IndexAddFolder = added
        c.PLDefinitionXML = definition
        c.UpdateINIFile()
        Dim f As New frmCreateIndex
        f.Show()
        Press(f.ButtonCreateIndexBook)
        ' The button may return before the job ends, so this waits up to a minute; the first
        ' captured box marks the end of Execute.
        Assert.True(WaitFor(Function() Messages.Count > 0, 60))
        Return f
    End Function

    <Fact>
    Public Sub CreateIndexReadsThePagesBackFromTheDatabase()
        UseRunSettings()
        Dim index As String = Path.Combine(Run.Dir, "index"), book As String = Path.Combine(Run.Dir, "book")
        Directory.CreateDirectory(index)
        ' The index file gives the book code and title, then the page IDs that Create Index reads
        ' back from the rows the fixture's run wrote.
        WriteLines(Path.Combine(index, "BOOK1.txt"), "BOOK1|部品ｶﾀﾛｸﾞ", Run.PageA, Run.PageB)
        ' A second, empty SEARCHDEF makes the definition load give its -1 warning.
        File.WriteAllText(Path.Combine(Run.Dir, "def_warn.xml"), Definition.Replace("</brideliaDefinition>", "<SEARCHDEF/></brideliaDefinition>"))
        Dim f As frmCreateIndex = ExecuteCreateIndex(index, book, "", Path.Combine(Run.Dir, "def_warn.xml"))
        Assert.Equal(Res.frmCreateIndex_005, Messages(0))
        ' The book folder also holds the run's page XML, so only the file with _Index in its path
        ' is taken, and exactly one must exist.
        Dim xml As String = File.ReadAllText(Directory.GetFiles(book, "*.xml", SearchOption.AllDirectories).Single(Function(x) x.Contains("_Index")))
        Assert.Contains(Run.PageA & "_1", xml)
        Assert.Contains("エンジン", xml)
        Assert.Contains(Run.PageB & ".svg", xml)
        ' Execute leaves exactly one subfolder in the index folder. Its Error.txt, read in the
        ' default encoding, must carry the extra-definition warning.
        Dim backup As String = Directory.GetDirectories(index).Single
        Assert.Contains(Res.AP_InvalidExtraDefinition, File.ReadAllText(Path.Combine(backup, "Error.txt"), Text.Encoding.Default))

        ' A test run on the index folder that Execute emptied keeps Execute's backup.
        Press(f.ButtonCheckIndex)
        ' This waits for a second box and for the form to be enabled again, so the check run is
        ' over before the backup is inspected.
        Assert.True(WaitFor(Function() Messages.Count > 1 AndAlso f.Enabled, 60))
        Assert.True(File.Exists(Path.Combine(backup, "BOOK1.txt")))
        f.Close()
    End Sub

    <Fact>
    Public Sub CreateIndexReportsAnAddedFileThatIsAlreadyThere()
        UseRunSettings()
        Dim index As String = Path.Combine(Run.Dir, "index2"), book As String = Path.Combine(Run.Dir, "book2"), added As String = Path.Combine(Run.Dir, "added")
        For Each d As String In {index, book, added}
            Directory.CreateDirectory(d)
        Next
        WriteLines(Path.Combine(index, "BOOK2.txt"), "BOOK2|部品ｶﾀﾛｸﾞ", Run.PageA)
        ' An empty index.xml already in the added folder is enough to get the already-there
        ' report.
        File.WriteAllText(Path.Combine(added, "index.xml"), "")
        Dim f As frmCreateIndex = ExecuteCreateIndex(index, book, added, Path.Combine(Run.Dir, "def.xml"))
        Assert.Equal(Res.frmCreateIndex_006, Messages(0))
        f.Close()
    End Sub

    <Fact>
    Public Sub BackupWritesTheTablesToTextFiles()
        UseRunSettings()
        Dim outDir As String = Path.Combine(Run.Dir, "backup")
        Directory.CreateDirectory(outDir)
        Dim f As New frmDbBackUp
        f.Show()
        ' The backup runs inside Press, and the timer answers its box during that call, so the
        ' files can be read at once.
        f.TextBoxDbOutFolder.Text = outDir
        Press(f.ButtonDbBackUp)
        ' Rows are written tab-separated, so page A's ID followed by a tab marks its PAGEINFO row.
        Assert.Contains(Run.PageA & vbTab, File.ReadAllText(Path.Combine(outDir, "PAGEINFO.txt"), Text.Encoding.Default))
        Assert.Contains(Run.PageB & ".svg", File.ReadAllText(Path.Combine(outDir, "ILLUSTINFO.txt"), Text.Encoding.Default))
        Assert.True(File.Exists(Path.Combine(outDir, "BOOKINFO.txt")))
        f.Close()
    End Sub
End Class

Public Class MergeTests

    Private Shared Function Execute(database As String, sql As String, ParamArray values As Object()) As Integer
        Dim db As New brideliaDbConnection With {.ServerName = "127.0.0.1,1433", .DBName = database, .UserID = "bridelia", .Password = "bridelia"}
        Dim cn As SqlClient.SqlConnection = db.GetOpenedConnection()
        Using cmd As New SqlClient.SqlCommand(sql, cn)
            For i As Integer = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, values(i))
            Next
            Execute = cmd.ExecuteNonQuery()
        End Using
        db.CloseConnection()
    End Function

    <Fact>
    Public Sub WorkTableAndMergeCopyRowsAcrossDatabases()
        ' Only the fresh settings file is needed here; the returned folder is not used.
        NewWorkFolder()
        Dim c As HotLinkConfiguration = Config()
        UseDatabase(c, "MERGE")
        c.UpdateINIFile()
        ' The MERGE tables are emptied so the checks see only this test's rows. The OLD database
        ' is not emptied, so a fresh page ID keeps its row apart.
        For Each t As String In {"PAGEINFO", "ILLUSTINFO", "BOOKINFO"}
            Execute("bridelia_MERGE", "DELETE FROM " & t)
        Next
        Dim page As String = NewPageId("PM")
        Execute("bridelia_OLD", "INSERT INTO PAGEINFO (PAGEID,PDATE,PDATA01) VALUES(@p0,@p1,@p2)", page, "2020/05/10 09:00:00", "旧ﾍﾟｰｼﾞ")
        Dim own As String = NewPageId("PN")
        Execute("bridelia_MERGE", "INSERT INTO PAGEINFO (PAGEID,PDATE,PDATA01) VALUES(@p0,@p1,@p2)", own, "2021/01/01 09:00:00", "現ﾍﾟｰｼﾞ")

        Dim f As New frmMargeDB
        f.Show()
        f.TextBoxOldDb.Text = "OLD"
        f.TextBoxNewDB.Text = "MERGE"
        f.DateTimePicker.Value = New Date(2000, 1, 1)
        ' A second work-table run before merging must not copy the rows twice.
        Press(f.ButtonCreateWorkTable)
        Press(f.ButtonCreateWorkTable)
        Press(f.ButtonMargeDB)
        ' Each press waits while its box is answered, so three boxes means each of the three
        ' presses reported once.
        Assert.Equal(3, Messages.Count)

        ' Query goes through the settings file, which UseDatabase pointed at the MERGE database.
        Dim rows As DataTable = Query("SELECT * FROM PAGEINFO")
        Dim merged As DataRow = rows.Select("PAGEID='" & page & "'").Single
        Assert.Equal("旧ﾍﾟｰｼﾞ", merged("PDATA01"))
        ' The merged row keeps its text from OLD, but its PDATE must come out earlier than the
        ' value inserted there.
        Assert.True(CDate(merged("PDATE")) < New Date(2020, 5, 10))
        ' The merge target's own rows are not inserted a second time.
        Assert.Single(rows.Select("PAGEID='" & own & "'"))
        f.Close()
    End Sub
End Class
