Imports belroTro
Imports Res = belroTro.My.Resources.Resources

Public Class FolderBookTests

    ''' <summary>A book folder: index.txt with three pages, their parts lists and illustrations.</summary>
    Private Function MakeBook(parent As String, name As String) As String()
        Dim dir As String = Path.Combine(parent, name)
        Directory.CreateDirectory(dir)
        ' The three fresh IDs are listed in index.txt in this order after the book line, and the
        ' array is returned in the same order for the order check.
        Dim pages As String() = {NewPageId("F"), NewPageId("F"), NewPageId("F")}
        WriteLines(Path.Combine(dir, "index.txt"), {name & "|ﾌｫﾙﾀﾞﾌﾞｯｸ"}.Concat(pages).ToArray)
        For Each p As String In pages
            WriteLines(Path.Combine(dir, p & ".txt"), p & "|ﾍﾟｰｼﾞ" & p & "|Page|" & p & ".svg|" & p & ".pdf", "1|A-100|ボルト")
            WriteSvg(Path.Combine(dir, p & ".svg"), "1")
            File.WriteAllText(Path.Combine(dir, p & ".pdf"), "%PDF-1.4" & vbLf & "%%EOF" & vbLf)
        Next
        ' This links part A-100 on the first page to the second page of the same book.
        WriteLines(Path.Combine(dir, pages(0) & "_LINKLIST.txt"), "LinkParts|A-100||" & name & "|" & pages(1) & "|1|1")
        ' The test expects S100 from the second line to appear as FR_SERIAL in the book's
        ' index.xml.
        WriteLines(Path.Combine(dir, "SEARCHLINKLIST.TXT"), "CAT|ENGINE", "S100|S199")
        Return pages
    End Function

    Private Function Publish(inFolder As String, outFolder As String, multi As Boolean) As String
        ' def.xml is written into the output folder's parent, beside it.
        Dim dir As String = Path.GetDirectoryName(outFolder)
        File.WriteAllText(Path.Combine(dir, "def.xml"), Definition)
        Dim c As HotLinkConfiguration = Config()
        c.PLDefinitionXML = Path.Combine(dir, "def.xml")
        c.FolerBookInFolder = inFolder
        c.FolerBookOutFolder = outFolder
        c.MultiPublisher = multi
        UseDatabase(c, "TEST")
        c.UpdateINIFile()
        Dim f As New FrmCreateFolderBook
        f.Show()
        Press(f.ButtonCreateFolderBook)
        ' This allows up to a minute for the job's box. The first captured text is returned after
        ' the form is closed.
        Assert.True(WaitFor(Function() Messages.Count > 0, 60))
        f.Close()
        Return Messages(0)
    End Function

    <Fact>
    Public Sub EverySubfolderBecomesABookWithItsIndexAndSearchList()
        Dim dir As String = NewWorkFolder()
        Dim pages As String() = MakeBook(Path.Combine(dir, "in"), "BOOKA")
        MakeBook(Path.Combine(dir, "in"), "BOOKB")
        Directory.CreateDirectory(Path.Combine(dir, "out"))
        ' A trailing \* on the input folder makes each subfolder, here BOOKA and BOOKB, a book of
        ' its own under out.
        Assert.StartsWith("ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成処理が終了しました。", Publish(Path.Combine(dir, "in") & "\*", Path.Combine(dir, "out"), True))

        Dim book As String = Path.Combine(dir, "out", "BOOKA")
        Dim index As String = File.ReadAllText(Path.Combine(book, "index.xml"))
        ' The pages must appear in the index in the order index.txt lists them.
        Assert.True(index.IndexOf(pages(0)) < index.IndexOf(pages(1)) AndAlso index.IndexOf(pages(1)) < index.IndexOf(pages(2)))
        Assert.Contains("<FR_SERIAL>S100</FR_SERIAL>", index)
        Assert.DoesNotContain("00:00:00", index)
        Assert.Contains("pushIllustParts", File.ReadAllText(Path.Combine(book, pages(0) & "_1.svg")))
        Assert.True(File.Exists(Path.Combine(book, pages(0) & "_1.pdf")))
        Assert.True(File.Exists(Path.Combine(dir, "out", "BOOKB", "index.xml")))
    End Sub

    <Fact>
    Public Sub WithoutMultiPublisherThePagesComeFromTheWorkTables()
        Dim dir As String = NewWorkFolder()
        Dim pages As String() = MakeBook(dir, "BOOKW")
        Directory.CreateDirectory(Path.Combine(dir, "out"))
        ' Here the input is the book folder itself, without \*, and MultiPublisher is off.
        Publish(Path.Combine(dir, "BOOKW"), Path.Combine(dir, "out"), False)

        Dim index As String = File.ReadAllText(Path.Combine(dir, "out", "BOOKW", "index.xml"))
        For Each p As String In pages
            Assert.Contains("ﾍﾟｰｼﾞ" & p, index)
        Next
        ' The work table must hold exactly three rows, one per page, and PAGEINFO must get none of
        ' them.
        Assert.Equal(3, Query("SELECT * FROM WPAGEINFO").Rows.Count)
        Assert.Equal(0, Query("SELECT * FROM PAGEINFO WHERE PAGEID='" & pages(0) & "'").Rows.Count)
    End Sub

    <Fact>
    Public Sub BookThatCannotBeWrittenIsReportedAsAnError()
        Dim dir As String = NewWorkFolder()
        MakeBook(dir, "BOOKE")
        Directory.CreateDirectory(Path.Combine(dir, "out"))
        ' A file stands where the book's output folder would go.
        File.WriteAllText(Path.Combine(dir, "out", "BOOKE"), "")
        ' The book's output folder cannot be created because a file has that name, so the closing
        ' message takes its error form.
        Assert.StartsWith("ﾌｫﾙﾀﾞ単位ﾌﾞｯｸの作成処理が終了しましたが、", Publish(Path.Combine(dir, "BOOKE"), Path.Combine(dir, "out"), True))
        ' The failure is logged in Error.txt inside the source book folder, read in the default
        ' encoding.
        Assert.Contains(Res.AP_Error, File.ReadAllText(Path.Combine(dir, "BOOKE", "Error.txt"), Text.Encoding.Default))
    End Sub

    <Fact>
    Public Sub MissingSourceFolderIsRefused()
        Dim dir As String = NewWorkFolder()
        Directory.CreateDirectory(Path.Combine(dir, "out"))
        Assert.Equal("ｿｰｽﾌﾞｯｸﾌｫﾙﾀﾞが存在しません。確認してください。", Publish(Path.Combine(dir, "nothing"), Path.Combine(dir, "out"), True))
        ' The refusal comes before anything is written to the output folder.
        Assert.Empty(Directory.GetFileSystemEntries(Path.Combine(dir, "out")))
    End Sub
End Class
