Imports belroTro
Imports Res = belroTro.My.Resources.Resources

Public Class SvgDivideTests

    ''' <summary>
    ''' The form is filled with in, out and log folders under the given directory and the delimiter
    ''' text; the folders are not created here, so callers create them first.
    ''' </summary>
    Private Function OpenForm(dir As String, delimiter As String) As frmSVGDivideTextNode
        Dim f As New frmSVGDivideTextNode
        f.Show()
        f.TextBoxSVGInDir.Text = Path.Combine(dir, "in")
        f.TextBoxSVGOutDir.Text = Path.Combine(dir, "out")
        f.TextBoxDivideTextNodeLogDir.Text = Path.Combine(dir, "log")
        f.TextBoxDivideTextNodeStrings.Text = delimiter
        Return f
    End Function

    <Fact>
    Public Sub TypedDelimiterSplitsTheTexts()
        Dim dir As String = NewWorkFolder()
        For Each d As String In {"in", "out", "log"}
            Directory.CreateDirectory(Path.Combine(dir, d))
        Next
        ' a.svg contains the delimiter and b.svg does not, covering both the split case and the
        ' unchanged case.
        WriteSvg(Path.Combine(dir, "in", "a.svg"), "10-20 A")
        WriteSvg(Path.Combine(dir, "in", "b.svg"), "NODELIM")
        Dim f As frmSVGDivideTextNode = OpenForm(dir, "-")
        Press(f.ButtonSVGDivideTextNode)

        Dim a As String = File.ReadAllText(Path.Combine(dir, "out", "a.svg"))
        ' With delimiter "-", "10-20 A" becomes three text nodes: "10", the delimiter "-" as its
        ' own node, and "20 A".
        Assert.Contains(">10</text>", a)
        Assert.Contains(">-</text>", a)
        Assert.Contains(">20 A</text>", a)
        ' A text without the delimiter is copied to the output unchanged.
        Assert.Contains(">NODELIM</text>", File.ReadAllText(Path.Combine(dir, "out", "b.svg")))
        ' Exactly one *_Errlog.txt must exist in the log folder. It is read as Shift_JIS and must
        ' record the source text that was split.
        Dim log As String = File.ReadAllText(Directory.GetFiles(Path.Combine(dir, "log"), "*_Errlog.txt").Single, Text.Encoding.GetEncoding("shift_jis"))
        Assert.Contains("10-20 A", log)
        Assert.Equal(Res.frmSVGDivideTextNode_010, Messages.Last)
    End Sub

    <Fact>
    Public Sub EmptyDelimiterIsRefused()
        Dim dir As String = NewWorkFolder()
        For Each d As String In {"in", "out", "log"}
            Directory.CreateDirectory(Path.Combine(dir, d))
        Next
        WriteSvg(Path.Combine(dir, "in", "a.svg"), "10-20 A")
        Dim f As frmSVGDivideTextNode = OpenForm(dir, "")
        Press(f.ButtonSVGDivideTextNode)
        ' An empty delimiter produces exactly one combined message, and nothing is written to the
        ' out folder.
        Assert.Equal(Res.frmSVGDivideTextNode_014 & Res.AP_PleaseCheck, Messages.Single)
        Assert.Empty(Directory.GetFiles(Path.Combine(dir, "out")))
    End Sub
End Class
