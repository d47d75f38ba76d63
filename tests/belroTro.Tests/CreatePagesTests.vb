Imports belroTro
Imports Res = belroTro.My.Resources.Resources

''' <summary>
''' One batch run of Create Pages (frmCreatePages.CmdCreatePage, as the -s start runs it) on made
''' input, with MultiPublisher off so that it writes to the SQL Server stand-in.
''' </summary>
Public Class CreatePagesRun
    ''' <summary>
    ''' Dir is the run's work folder, holding the settings file and all input; Output is the one
    ''' *_PAGE folder the job leaves under the book folder, and Read resolves every name against it.
    ''' </summary>
    Public ReadOnly Dir, PageA, PageB, PageC, Output As String
    ''' <summary>
    ''' These are filled once after the run. PageInfo and IllustInfo hold only pages A and B, while
    ''' LinkListInfo holds the whole table, so tests filter it themselves.
    ''' </summary>
    Public ReadOnly PageInfo, IllustInfo, LinkListInfo As DataTable

    Public Sub New()
        ' NewWorkFolder writes a default settings file, clears captured messages and starts the
        ' timer that answers message boxes, so it has to come before anything here reads settings
        ' or shows a box.
        Dir = NewWorkFolder()
        ' Fresh IDs keep rows that earlier runs left in the shared database from matching the
        ' queries below.
        PageA = NewPageId("PA")
        PageB = NewPageId("PB")
        PageC = NewPageId("PC")
        Dim pl As String = Path.Combine(Dir, "PL"), ill As String = Path.Combine(Dir, "ill"), book As String = Path.Combine(Dir, "book")
        Directory.CreateDirectory(pl) : Directory.CreateDirectory(ill) : Directory.CreateDirectory(book)
        File.WriteAllText(Path.Combine(Dir, "def.xml"), Definition)
        ' The header row gives page ID, Japanese title, English title and illustration file; each
        ' later row gives item, part number and name in PARTSDEF order, and WriteLines turns the
        ' bars into tabs.
        WriteLines(Path.Combine(pl, PageA & ".txt"), PageA & "|エンジン|Engine|" & PageA & ".svg", "1|A-100|ボルト", "2|B-200|ナット")
        ' This links part A-100 to page P999 of another book, and both page A's XML and
        ' LINKLISTINFO must show it.
        WriteLines(Path.Combine(pl, PageA & "_LINKLIST.txt"), "LinkParts|A-100||BOOK9|P999|1|1")
        ' The RANGE row has bounds 5 and 100, and the page XML is expected to pad the shorter one
        ' to three characters, as "  5".
        WriteLines(Path.Combine(pl, PageA & "_OPTION.txt"), "COLOR|OPTION|A-100||RED|赤", "SERIAL|RANGE|A-100||5|100")
        ' Page B names an SVG and a PDF. Its HOTLINKSET row has [0-9] at field index 7, counting
        ' from zero, so label 1 gets a link and AB does not.
        WriteLines(Path.Combine(pl, PageB & ".txt"), PageB & "|燃料|Fuel|" & PageB & ".svg|" & PageB & ".pdf",
                   "HOTLINKSET|1|5|N|||-|[0-9]||", "1|C-300|ホース", "AB|D-400|クランプ")
        ' Label 3 has no parts row. The last text has tspans at y 5 and 17, so TspanDivide must
        ' keep both lines. WriteSvg places the four texts at x 20, 60, 100 and 140.
        WriteSvg(Path.Combine(ill, PageA & ".svg"), "1", "2", "3", "<tspan x=""0"" y=""5"">UPPER</tspan><tspan x=""0"" y=""17"">LOWER</tspan>")
        WriteSvg(Path.Combine(ill, PageB & ".svg"), "1", "AB")
        File.WriteAllText(Path.Combine(ill, PageB & ".pdf"), "%PDF-1.4" & vbLf & "%%EOF" & vbLf)
        ' Page C names a missing illustration before one that is found.
        WriteLines(Path.Combine(pl, PageC & ".txt"), PageC & "|座金|Washer|lost.svg|" & PageC & ".svg", "1|E-500|ワッシャ")
        ' The first name on page C is never written, so LostIllust gives it the placeholder as _1,
        ' and this file becomes _2.
        WriteSvg(Path.Combine(ill, PageC & ".svg"), "1")
        WriteSvg(Path.Combine(Dir, "noimage.svg"), "NOIMAGE")
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(Dir, "def.xml")
        c.PDFFolderList = {ill}
        c.TspanDivide = True
        c.LostIllust = True
        c.NoImageFileName = Path.Combine(Dir, "noimage.svg")
        UseDatabase(c, "TEST")
        c.UpdateINIFile()

        ' CmdLine makes the job take its folders from CLPara. The Finally clears it even if the
        ' job throws, so later tests that open windows do not run in command-line mode.
        basPublisher.CmdLine = True
        basPublisher.CLPara.PLDefinitionXML = c.PLDefinitionXML
        basPublisher.CLPara.PLFolder = pl
        basPublisher.CLPara.BookFolder = book
        basPublisher.CLPara.IllustFolder = {ill}
        Try
            Dim job As New frmCreatePages
            ' The job is called directly, not through a button, and its output is read right
            ' after, so it has to finish before it returns.
            job.CmdCreatePage()
        Finally
            basPublisher.CmdLine = False
        End Try
        Output = Directory.GetDirectories(book, "*_PAGE").Single
        PageInfo = Query("SELECT * FROM PAGEINFO WHERE PAGEID IN ('" & PageA & "','" & PageB & "')")
        IllustInfo = Query("SELECT * FROM ILLUSTINFO WHERE PAGEID IN ('" & PageA & "','" & PageB & "')")
        LinkListInfo = Query("SELECT * FROM LINKLISTINFO")
    End Sub

    Public Function Read(name As String) As String
        Return File.ReadAllText(Path.Combine(Output, name))
    End Function
End Class

Public Class CreatePagesTests
    Implements IClassFixture(Of CreatePagesRun)
    Private ReadOnly Run As CreatePagesRun

    ''' <summary>
    ''' xUnit builds one CreatePagesRun for this class and hands the same instance to every test, so
    ''' the batch job runs once and the tests only read its results.
    ''' </summary>
    Public Sub New(run As CreatePagesRun)
        Me.Run = run
    End Sub

    <Fact>
    Public Sub BatchRunWritesHotLinkedPagesAndTheirRows()
        Dim svg As String = Run.Read(Run.PageA & "_1.svg")
        Assert.Contains("pushIllustParts('id1')", svg)
        Assert.True(File.Exists(Path.Combine(Run.Output, Run.PageA & "_1.js")))
        Assert.True(File.Exists(Path.Combine(Run.Output, ".mod")))
        Dim page As String = Run.Read(Run.PageA & ".xml")
        Assert.Contains("<JA_TITLE>エンジン</JA_TITLE>", page)
        Assert.Contains("P999", page)
        Assert.Contains("<COLOR>RED</COLOR>", page)
        ' After the run, the parts-list folder must hold exactly one subfolder, and that subfolder
        ' must contain Error.txt.
        Dim moved As String = Directory.GetDirectories(Path.Combine(Run.Dir, "PL")).Single
        Assert.True(File.Exists(Path.Combine(moved, "Error.txt")))
        Assert.Equal(1, Run.PageInfo.Select("PAGEID='" & Run.PageA & "'").Length)
        Assert.Equal(1, Run.LinkListInfo.Select("PNUM='A-100' AND LINKPAGEID='P999'").Length)
    End Sub

    <Fact>
    Public Sub MissingIllustrationKeepsItsPlaceholderBeforeTheNextOne()
        Assert.Contains("NOIMAGE", Run.Read(Run.PageC & "_1.svg"))
        Assert.Contains("pushIllustParts('id1')", Run.Read(Run.PageC & "_2.svg"))
    End Sub

    <Fact>
    Public Sub RangeOptionPadsTheShorterLowerBound()
        Dim page As String = Run.Read(Run.PageA & ".xml")
        Assert.Contains("<num_s>  5</num_s>", page)
        Assert.Contains("<num_e>100</num_e>", page)
    End Sub

    <Fact>
    Public Sub TspanDivideKeepsEachLineOfAText()
        ' The first line's tspan sits at y 5, not 0, as illustration tools usually write it.
        Dim svg As String = Run.Read(Run.PageA & "_1.svg")
        Assert.Contains(">UPPER</tspan>", svg)
        Assert.Contains(">LOWER</tspan>", svg)
    End Sub

    <Fact>
    Public Sub SavedSvgKeepsTheW3CDoctype()
        Dim svg As String = Run.Read(Run.PageA & "_1.svg")
        Assert.Contains("""http://www.w3.org/TR/2001/REC-SVG-20010904/DTD/svg10.dtd""", svg)
        ' Once the one expected system identifier is blanked out, no other quoted svg10.dtd
        ' followed by a space may remain.
        Assert.DoesNotContain("svg10.dtd"" ", svg.Replace("REC-SVG-20010904/DTD/svg10.dtd""", ""))
    End Sub

    <Fact>
    Public Sub HotLinkSetRowReadsEachColumnForItsSetting()
        ' Column 7 holds the OK characters [0-9]: "1" is linked, "AB" is not.
        Dim svg As String = Run.Read(Run.PageB & "_1.svg")
        Assert.Contains("pushIllustParts('id1')", svg)
        Assert.DoesNotContain("pushIllustParts('id2')", svg)
    End Sub

    <Fact>
    Public Sub PageWithAPdfStaysInTheDatabase()
        Assert.True(File.Exists(Path.Combine(Run.Output, Run.PageB & "_1.pdf")))
        Assert.Equal(1, Run.PageInfo.Select("PAGEID='" & Run.PageB & "'").Length)
        Assert.Equal(1, Run.IllustInfo.Select("PAGEID='" & Run.PageB & "'").Length)
    End Sub

    <Fact>
    Public Sub WindowRefusesAMissingBookFolder()
        Dim dir As String = NewWorkFolder()
        Directory.CreateDirectory(Path.Combine(dir, "PL"))
        WriteLines(Path.Combine(dir, "PL", "P1.txt"), "P1|t|t|P1.svg", "1|A-1|x")
        File.WriteAllText(Path.Combine(dir, "def.xml"), Definition)
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(dir, "def.xml")
        c.PLFolder = Path.Combine(dir, "PL")
        ' BookFolder names a folder that is never created, so the button must refuse with the
        ' book-folder message.
        c.BookFolder = Path.Combine(dir, "nobook")
        c.MultiPublisher = True
        c.UpdateINIFile()
        Dim f As New frmCreatePages
        f.Show()
        Press(f.ButtonCreatePages)
        ' The timer answers the box and records its text; the wait allows up to ten seconds.
        Assert.True(WaitFor(Function() Messages.Count > 0, 10))
        Assert.Equal(Res.AP_BookFolderNotDefined & Res.AP_PleaseCheck, Messages(0))
        f.Close()
    End Sub
End Class
