Imports belroTro
Imports Res = belroTro.My.Resources.Resources

Public Class StartTests

    <Fact>
    Public Sub FirstStartWritesDefaultsAndTheLicenceDialogRefusesAMadeUpNumber()
        NewWorkFolder()
        Dim refused As String = Nothing
        ' The handler is registered before frmMain is created because the serial-number form is
        ' expected to open while the main form starts without an INI.
        OnForm(Of frmSerialNumberSet)(
            Sub(f)
                Dim d As frmSerialNumberSet = CType(f, frmSerialNumberSet)
                Assert.Equal(Res.frmSerialNumberSetText, d.Text)
                ' An invented but well-formed serial must be refused with frmSerialNumberSet_009
                ' while the dialog stays visible. A short user code then gives
                ' frmSerialNumberSet_007 as the second message.
                d.TextBoxSN.Text = "ABCD-EFGH-IJKL-MNOP"
                d.TextBoxUserCode.Text = "AB12CD34"
                d.TextBoxUserName.Text = "Tester"
                d.TextBoxCompanyName.Text = "Example"
                Press(d.ButtonOK)
                WaitFor(Function() Messages.Count > 0, 10)
                refused = Messages.Last
                Assert.True(d.Visible)
                d.TextBoxUserCode.Text = "short"
                Press(d.ButtonOK)
                WaitFor(Function() Messages.Count > 1, 10)
                ' After Cancel, the main form is expected to close or hide, and the last message
                ' must be frmMain_011.
                Press(d.ButtonCancel)
            End Sub)
        ' Deleting the INI leaves the program in its first-start state before frmMain is created.
        File.Delete(basPublisher.BrideliaINIFile)
        Dim main As New frmMain
        main.Show()
        WaitFor(Function() main.IsDisposed OrElse Not main.Visible, 30)

        Assert.Equal(Res.frmSerialNumberSet_009, refused)
        Assert.Equal(Res.frmSerialNumberSet_007, Messages(1))
        Assert.Equal(Res.frmMain_011, Messages.Last)
        Dim c As HotLinkConfiguration = Config()
        ' The defaults written on first start include an empty serial, maximum length "7" and the
        ' allowed-character pattern "[-0-9A-Z]": hyphen, digits and capital letters.
        Assert.Equal("", c.SerialNumber)
        Assert.Equal("7", c.MaxLength)
        Assert.Equal("[-0-9A-Z]", c.OKCharacters)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheLicenseeFromTheIni()
        NewWorkFolder()
        Dim c As HotLinkConfiguration = Config()
        c.UserName = "山田"
        c.CompanyName = "部品出版"
        c.UpdateINIFile()
        Dim about As New frmAboutBoxaftamaPublisher
        about.Show()
        ' Each label is the resource prefix followed directly by the stored value, with no
        ' separator.
        Assert.Equal(Res.frmAboutLabelUserName & "山田", about.LabelUserName.Text)
        Assert.Equal(Res.frmAboutLabelUserCompanyName & "部品出版", about.LabelUserCompanyName.Text)
        Press(about.OKButton)
        ' OK must dispose the box, not just hide it.
        Assert.True(about.IsDisposed)
    End Sub

    <Fact>
    Public Sub FileFiltersFromTheResourcesAreValid()
        ' Assigning a malformed string to Filter throws ArgumentException, so the test passes only
        ' if every listed resource is a valid filter.
        Using dlg As New OpenFileDialog
            For Each filter As String In {Res.frmHotLink_022, Res.frmHotLink_030, Res.frmHotLink_032}
                dlg.Filter = filter
            Next
        End Using
    End Sub
End Class

Public Class BatchStartTests

    <Fact>
    Public Sub DashSRunsCreatePagesWithoutAWindowAndEnds()
        Dim dir As String = NewWorkFolder()
        Dim exe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "belroTro.exe")
        ' The built executable runs under mono with -s, an XML path the test never creates, and
        ' the work folder for -p and -b. Output is redirected so it can be inspected.
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & exe & """ -s -x " & Path.Combine(dir, "none.xml") & " -p " & dir & " -b " & dir) With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Diagnostics.Process = Diagnostics.Process.Start(start)
            ' Standard output is read to the end before WaitForExit, so the child cannot block on
            ' a full pipe; the wait is capped at 60000 ms.
            Dim output As String = p.StandardOutput.ReadToEnd()
            Assert.True(p.WaitForExit(60000))
            ' The output must contain the page-creation text and, after trailing whitespace is
            ' trimmed, end with the command-line finish text.
            Assert.Contains("ﾍﾟｰｼﾞ作成", output)
            Assert.EndsWith("ｺﾏﾝﾄﾞﾗｲﾝ終了", output.TrimEnd)
        End Using
    End Sub
End Class
