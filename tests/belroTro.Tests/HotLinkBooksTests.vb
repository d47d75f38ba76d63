Imports belroTro
Imports Res = belroTro.My.Resources.Resources

''' <summary>
''' One publish of HotLink books (frmCreateJALVOTECBooks, its publish button) on made input: a book
''' HB-01 with a tree-layout TOC and a derived book HB-02 with a flat-layout TOC, with MultiPublisher off.
''' </summary>
Public Class HotLinkBooksRun
    ''' <summary>
    ''' FinalMessage is the first box the publish raised; Output is the one folder under books that
    ''' holds HB-01 and HB-02.
    ''' </summary>
    Public ReadOnly Dir, PageA, PageB, Output, FinalMessage As String
    Public ReadOnly PageInfo As DataTable
    ''' <summary>
    ''' This is set a second before the press so the PDATE check accepts rows stamped just before
    ''' the click.
    ''' </summary>
    Public ReadOnly RunStart As Date

    Public Sub New()
        Dir = NewWorkFolder()
        ' Fresh IDs keep this run's PAGEINFO rows apart from rows that earlier runs left in the
        ' shared database.
        PageA = NewPageId("HA")
        PageB = NewPageId("HB")
        Dim src As String = Path.Combine(Dir, "src"), ill As String = Path.Combine(Dir, "ill"), books As String = Path.Combine(Dir, "books")
        ' TOC holds the index files and PL the parts lists, both under the source folder that
        ' JALVOTECSrc names; ill and books are the illustration and output roots.
        For Each d As String In {Path.Combine(src, "TOC"), Path.Combine(src, "PL"), ill, books}
            Directory.CreateDirectory(d)
        Next
        ' A second, empty SEARCHDEF makes the definition load give its -1 warning.
        File.WriteAllText(Path.Combine(Dir, "def.xml"), Definition.Replace("</brideliaDefinition>", "<SEARCHDEF/></brideliaDefinition>"))
        ' Tree layout: a chapter row (short), then page group rows: part code, part titles, group ID, page number, titles.
        WriteLines(Path.Combine(src, "TOC", "index.txt"), "HB-01|HotLinkﾌﾞｯｸ", "C1|第1章|Chapter 1",
                   "|P1|部品群|Parts||" & PageA & "|1|ｴﾝｼﾞﾝ|Engine||||||", "|P1|部品群|Parts||" & PageB & "|2|燃料|Fuel")
        ' Flat layout: line 2 is NOTHING; column 3 is the group ID, 5 to 7 the titles.
        WriteLines(Path.Combine(src, "TOC", "derived_HB-02.txt"), "HB-02|派生ﾌﾞｯｸ", "NOTHING", "|||" & PageA & "||ｴﾝｼﾞﾝ派生|Engine")
        WriteLines(Path.Combine(src, "PL", PageA & ".txt"), PageA & "|ｴﾝｼﾞﾝ|Engine|" & PageA & ".svg", "1|A-100|ボルト", "2|B-200|ナット")
        ' This links part A-100 on page A to page B.
        WriteLines(Path.Combine(src, "PL", PageA & "_LINKLIST.txt"), "LinkParts|A-100||HB|" & PageB & "|1|1")
        WriteLines(Path.Combine(src, "PL", PageB & ".txt"), PageB & "|燃料|Fuel|" & PageB & ".svg", "1|C-300|ホース")
        ' Page B's option list must end up inside page B's XML as COLOR BLUE, not as a page of its
        ' own.
        WriteLines(Path.Combine(src, "PL", PageB & "_OPTION.txt"), "COLOR|OPTION|C-300||BLUE|青")
        ' Label 9 has no parts row, and Error.txt must name it on the line after the
        ' modCreatePL_017 heading.
        WriteSvg(Path.Combine(ill, PageA & ".svg"), "1", "2", "9")
        WriteSvg(Path.Combine(ill, PageB & ".svg"), "1")
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(Dir, "def.xml")
        c.IllustFolderList = {ill}
        c.JALVOTECSrc = src
        c.JALVOTECBook = books
        UseDatabase(c, "TEST")
        c.UpdateINIFile()

        Dim f As New frmCreateJALVOTECBooks
        f.Show()
        ' With this checked, the publish must also produce HB-02 from derived_HB-02.txt.
        f.CheckBoxDrrivedBook.Checked = True
        RunStart = Date.Now.AddSeconds(-1)
        Press(f.ButtonPublishing)
        ' This waits up to a minute for the closing box, which the timer answers No; its text
        ' becomes FinalMessage.
        Assert.True(WaitFor(Function() Messages.Count > 0, 60))
        FinalMessage = Messages(0)
        f.Close()
        ' Single requires the publish to have made exactly one folder under books.
        Output = Directory.GetDirectories(books).Single
        PageInfo = Query("SELECT * FROM PAGEINFO WHERE PAGEID IN ('" & PageA & "','" & PageB & "')")
    End Sub

    Public Function Read(ParamArray parts As String()) As String
        ' Output is put in front of the parts, so tests name only the book folder and the file.
        Return File.ReadAllText(Path.Combine({Output}.Concat(parts).ToArray))
    End Function
End Class

Public Class HotLinkBooksTests
    Implements IClassFixture(Of HotLinkBooksRun)
    Private ReadOnly Run As HotLinkBooksRun

    Public Sub New(run As HotLinkBooksRun)
        Me.Run = run
    End Sub

    <Fact>
    Public Sub PublishWritesTheBookWithItsTreeIndexAndPages()
        ' The expected message is the success text plus the error-log hint, because Error.txt gets
        ' both the unmatched label and the definition warning.
        Assert.Equal(Res.frmCreatePage_006 & Res.AP_ShowErrorLog1, Run.FinalMessage)
        Dim index As String = Run.Read("HB-01", "index.xml")
        Assert.Contains("<CHAP", index)
        Assert.Contains("ID=""" & Run.PageB & """", index)
        Assert.Contains("pushIllustParts('id1')", Run.Read("HB-01", Run.PageA & "_1.svg"))
        Assert.True(File.Exists(Path.Combine(Run.Output, "HB-01", ".mod")))
        Assert.Contains("HB-02", Directory.GetDirectories(Run.Output).Select(Function(d) Path.GetFileName(d)))
        ' SkipWhile drops the lines before the modCreatePL_017 heading, and ElementAt(1) is the
        ' line after it, which must mention label 9.
        Assert.Contains("9", File.ReadAllLines(Path.Combine(Run.Output, "Error.txt"), Text.Encoding.Default).SkipWhile(Function(l) Not l.Contains(Res.modCreatePL_017)).ElementAt(1))
        Assert.Contains(Res.AP_InvalidExtraDefinition, File.ReadAllText(Path.Combine(Run.Output, "Error.txt"), Text.Encoding.Default))
    End Sub

    <Fact>
    Public Sub PagesGoToTheDatabaseWithTheRunsDate()
        Assert.Equal(2, Run.PageInfo.Rows.Count)
        For Each row As DataRow In Run.PageInfo.Rows
            ' RunStart is already a second early, so each row must be stamped no more than two
            ' seconds before the press.
            Assert.True(CDate(row("PDATE")) >= Run.RunStart.AddSeconds(-1))
        Next
    End Sub

    <Fact>
    Public Sub OptionListIsAttachedAndNotPublishedAsAPage()
        Assert.Contains("<COLOR>BLUE</COLOR>", Run.Read("HB-01", Run.PageB & ".xml"))
        Assert.False(File.Exists(Path.Combine(Run.Output, "HB-01", Run.PageB & "_OPTION.xml")))
    End Sub

    <Fact>
    Public Sub FlatLayoutLinksToTheGroupsPage()
        Dim index As String = Run.Read("HB-02", "index.xml")
        ' In the flat layout, the group ID column links to the page's first illustration page,
        ' PageA_1.
        Assert.Contains("<ID_PAGE>" & Run.PageA & "_1</ID_PAGE>", index)
    End Sub

    <Fact>
    Public Sub ShortTocRowsKeepTheIndex()
        Assert.Contains("第1章", Run.Read("HB-01", "index.xml"))
    End Sub

    <Fact>
    Public Sub ASecondPublishTakesOnlyItsOwnPartsLists()
        Dim dir As String = NewWorkFolder()
        Dim page As String = NewPageId("HS")
        File.WriteAllText(Path.Combine(dir, "def.xml"), Definition)
        For Each book As String In {"HS-01", "HS-02"}
            Directory.CreateDirectory(Path.Combine(dir, book, "TOC"))
            Directory.CreateDirectory(Path.Combine(dir, book, "PL"))
            ' Both books list the same page in the flat layout.
            WriteLines(Path.Combine(dir, book, "TOC", "index.txt"), book & "|ﾌﾞｯｸ", "NOTHING", "|||" & page & "||ｴﾝｼﾞﾝ|Engine")
        Next
        ' Only the first book has a parts list.
        WriteLines(Path.Combine(dir, "HS-01", "PL", page & ".txt"), page & "|ｴﾝｼﾞﾝ|Engine|" & page & ".svg", "1|A-100|ボルト")
        ' The illustration sits in the work folder itself, which IllustFolderList names.
        WriteSvg(Path.Combine(dir, page & ".svg"), "1")
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(dir, "def.xml")
        c.IllustFolderList = {dir}
        UseDatabase(c, "TEST")
        c.UpdateINIFile()

        Dim f As New frmCreateJALVOTECBooks
        f.Show()
        Directory.CreateDirectory(Path.Combine(dir, "books"))
        ' Text boxes set after Show take over from the settings file for each press.
        f.TextBoxBookDir.Text = Path.Combine(dir, "books")
        For Each book As String In {"HS-01", "HS-02"}
            f.TextBoxSourceDir.Text = Path.Combine(dir, book)
            Messages.Clear()
            Press(f.ButtonPublishing)
            ' This waits for the box and for the form to be enabled again, so one publish is over
            ' before the source folder changes.
            Assert.True(WaitFor(Function() Messages.Count > 0 AndAlso f.Enabled, 60))
            ' Output folders are named to the second.
            Threading.Thread.Sleep(1100)
        Next
        f.Close()
        ' Only HS-01's publish may write the page XML; HS-02 has no parts list and must not pick
        ' up the one HS-01 loaded.
        Assert.Single(Directory.GetFiles(Path.Combine(dir, "books"), page & ".xml", SearchOption.AllDirectories))
    End Sub

    <Fact>
    Public Sub EndSavesTheFoldersAndAMissingSourceIsRefused()
        Dim dir As String = NewWorkFolder()
        Dim f As New frmCreateJALVOTECBooks
        f.Show()
        f.TextBoxSourceDir.Text = Path.Combine(dir, "nosrc")
        f.TextBoxBookDir.Text = dir
        File.WriteAllText(Path.Combine(dir, "def.xml"), Definition)
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(dir, "def.xml")
        c.UpdateINIFile()
        Press(f.ButtonPublishing)
        ' Single right after Press works because the refusal box is shown and answered inside the
        ' click.
        Assert.Equal(Res.frmCreateKATOBOOK_001 & "が存在しません。確認してください。", Messages.Single)
        ' ButtonEnd writes both text boxes to the settings file, which Config then reads back.
        Press(f.ButtonEnd)
        Assert.Equal(Path.Combine(dir, "nosrc"), Config().JALVOTECSrc)
        Assert.Equal(dir, Config().JALVOTECBook)
    End Sub
End Class
