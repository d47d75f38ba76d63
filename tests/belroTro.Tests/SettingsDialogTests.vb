Imports belroTro
Imports Res = belroTro.My.Resources.Resources

Public Class SettingsDialogTests

    Private Function OpenDialog(folders As String()) As frmHotLinkSet
        NewWorkFolder()
        Dim c As HotLinkConfiguration = Config()
        c.MinLength = "2"
        c.IllustFolderList = folders
        UseDatabase(c, "TEST")
        c.UpdateINIFile()
        Dim dialog As New frmHotLinkSet
        dialog.Show()
        Return dialog
    End Function

    <Fact>
    Public Sub LoadShowsTheIniAndOkSavesTheChanges()
        Dim dialog As frmHotLinkSet = OpenDialog({"/data/a", "/data/b"})
        ' The INI is written before the dialog is constructed, so these checks show that loading
        ' fills the controls from the file: minimum length "2" and one list entry per configured
        ' folder.
        Assert.Equal(Res.frmHotLinkTitle, dialog.Text)
        Assert.Equal("2", dialog.TextBoxMINLength.Text)
        Assert.Equal(2, dialog.ListBoxIllustFolder.Items.Count)

        ' Several settings are edited before one press of ButtonHotLinkSet, which must save all of
        ' them. Removing index 0 leaves only "/data/b". The colour is set directly on the label's
        ' BackColor and is expected back as CallOutColor.
        dialog.TextBoxMINLength.Text = "3"
        dialog.ListBoxIllustFolder.SelectedIndex = 0
        Press(dialog.ButtonRemoveIllustFolder)
        dialog.LabelSetCallOutColor.BackColor = Drawing.Color.FromArgb(255, 0, 0, 255)
        ' The handler is registered before the edit button that opens frmFontType is pressed, so
        ' it is ready when that form appears. It adds "IPAGothic" and closes the form, after which
        ' the entry must appear in CheckedListBoxFontType.
        OnForm(Of frmFontType)(
            Sub(f)
                Dim fonts As frmFontType = CType(f, frmFontType)
                fonts.TextBoxFontType.Text = "IPAGothic"
                Press(fonts.ButtonAddFontType)
                Press(fonts.ButtonCloseFontType)
            End Sub)
        Press(dialog.ButtonFontTypeEdit)
        ' If the editor did not add the font, IndexOf returns -1 and SetItemChecked throws, so
        ' this line also checks the add.
        dialog.CheckedListBoxFontType.SetItemChecked(dialog.CheckedListBoxFontType.Items.IndexOf("IPAGothic"), True)
        ' The sizes editor works the same way; bounds typed as 6 and 8 are expected in the INI as
        ' "6.0:8.0", one decimal per bound joined by a colon.
        OnForm(Of frmFontSize)(
            Sub(f)
                Dim sizes As frmFontSize = CType(f, frmFontSize)
                sizes.TextBoxMinFontSize.Text = "6"
                sizes.TextBoxMaxFontSize.Text = "8"
                Press(sizes.ButtonAddFontSize)
                Press(sizes.ButtonCloseFontSize)
            End Sub)
        Press(dialog.ButtonFontSizeEdit)
        ' Index 0 assumes the newly added range is the first entry in the size list.
        dialog.CheckedListBoxFontSize.SetItemChecked(0, True)
        Press(dialog.ButtonHotLinkSet)

        Dim c As HotLinkConfiguration = Config()
        Assert.Equal("3", c.MinLength)
        Assert.Equal({"/data/b"}, c.IllustFolderList)
        Assert.Equal(Drawing.Color.FromArgb(255, 0, 0, 255).ToArgb, c.CallOutColor.ToArgb)
        ' Font exclusions are checked against the raw INI text rather than through the
        ' configuration object.
        Dim ini As String = File.ReadAllText(basPublisher.BrideliaINIFile)
        Assert.Contains("EXCEPT_FONT_TYPE=IPAGothic", ini)
        Assert.Contains("EXCEPT_FONT_SIZE=6.0:8.0", ini)
        ' No message may have been recorded anywhere along the save path.
        Assert.Empty(Messages)
    End Sub

    <Fact>
    Public Sub NoPartsIsSavedFromItsOwnBox()
        Dim dialog As frmHotLinkSet = OpenDialog({"/data/a"})
        ' The two boxes are given opposite values so the asserts can tell the two saved settings
        ' apart.
        dialog.CheckBoxNoParts.Checked = True
        dialog.CheckBoxNoUpdatePage.Checked = False
        Press(dialog.ButtonHotLinkSet)
        Assert.True(Config().NoParts)
        Assert.False(Config().NoUpdatePage)
    End Sub

    <Fact>
    Public Sub RemovingEveryFolderSavesAnEmptyList()
        Dim dialog As frmHotLinkSet = OpenDialog({"/data/a", "/data/b"})
        ' Index 0 is selected again before each press; the loop stops once the list box is empty.
        While dialog.ListBoxIllustFolder.Items.Count > 0
            dialog.ListBoxIllustFolder.SelectedIndex = 0
            Press(dialog.ButtonRemoveIllustFolder)
        End While
        Press(dialog.ButtonHotLinkSet)
        ' This passes for an empty array or one holding only empty strings, since it only requires
        ' that no entry is longer than zero.
        Assert.DoesNotContain(Config().IllustFolderList, Function(f) f.Length > 0)
    End Sub

    <Fact>
    Public Sub CancelOnAnEmptySettingsFileReportsABlankMargin()
        Dim dialog As frmHotLinkSet = OpenDialog({"/data/a"})
        ' The INI is emptied after the dialog has loaded, so Cancel runs against a file with no
        ' values while the margin box is also blank.
        File.WriteAllText(basPublisher.BrideliaINIFile, "")
        dialog.TextBoxMargeRangeX.Text = ""
        Press(dialog.ButtonCancel)
        Assert.True(WaitFor(Function() Messages.Count > 0, 10))
        ' StartsWith allows extra text after frmHotLink_005 in the message.
        Assert.StartsWith(Res.frmHotLink_005, Messages(0))
    End Sub

    <Fact>
    Public Sub EmptyMinimumLengthIsRefused()
        Dim dialog As frmHotLinkSet = OpenDialog({"/data/a"})
        dialog.TextBoxMINLength.Text = ""
        Press(dialog.ButtonHotLinkSet)
        Assert.True(WaitFor(Function() Messages.Count > 0, 10))
        Assert.Equal(Res.frmHotLink_006, Messages(0))
        ' The refused save must leave the stored minimum at the "2" written when the dialog was
        ' opened.
        Assert.Equal("2", Config().MinLength)
    End Sub
End Class

Public Class DatabaseCheckTests

    <Fact>
    Public Sub ConnectionCheckAcceptsTheLoginAndRefusesAWrongPassword()
        NewWorkFolder()
        Dim c As HotLinkConfiguration = Config()
        UseDatabase(c, "TEST")
        c.UpdateINIFile()
        Dim dialog As New frmHotLinkSet
        dialog.Show()
        ' The first check uses the login set by UseDatabase, and the second uses the changed
        ' password. In that order they must yield frmHotLink_018 and then frmHotLink_019.
        Press(dialog.ButtonCheckConnectDB)
        dialog.TextBoxPassword.Text = "wrong"
        Press(dialog.ButtonCheckConnectDB)
        ' Both checks must have reported before the full message array is compared.
        Assert.True(WaitFor(Function() Messages.Count > 1, 30))
        Assert.Equal({Res.frmHotLink_018, Res.frmHotLink_019}, Messages.ToArray)
    End Sub
End Class
