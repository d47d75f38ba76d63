Imports belroTro

Public Class SettingsFileTests

    <Fact>
    Public Sub ConfigurationRoundTripsThroughTheIniFile()
        NewWorkFolder()
        ' The object is built directly and pointed at basPublisher.BrideliaINIFile, so the
        ' read-back through Config below finds the values written here.
        Dim c As New HotLinkConfiguration
        c.INIFileName = basPublisher.BrideliaINIFile
        c.PLFolder = "/data/PL"
        c.IllustFolderList = {"/data/ill1", "/data/ill2"}
        c.NoParts = True
        c.CallOutColor = Drawing.Color.FromArgb(255, 0, 128, 255)
        ' UpdateINIFile is expected to return 0 when the write succeeds.
        Assert.Equal(0, c.UpdateINIFile())

        Dim back As HotLinkConfiguration = Config()
        Assert.Equal("/data/PL", back.PLFolder)
        Assert.Equal({"/data/ill1", "/data/ill2"}, back.IllustFolderList)
        Assert.True(back.NoParts)
        Assert.Equal(c.CallOutColor.ToArgb, back.CallOutColor.ToArgb)
    End Sub

    <Fact>
    Public Sub ProfileFunctionsFollowTheWindowsRules()
        Dim ini As String = Path.Combine(NewWorkFolder(), "rules.ini")
        ' The file holds a decoy key in [Other], a lower-case section name, a padded key and
        ' value, an empty value, and a second LIST key differing only in case. It is written in
        ' the system default encoding.
        File.WriteAllText(ini, "[Other]" & vbCrLf & "Key=wrong" & vbCrLf & "[hotlink]" & vbCrLf & "  list = a;b;c  " & vbCrLf & "Empty=" & vbCrLf & "LIST=second" & vbCrLf, Text.Encoding.Default)
        Dim sb As New Text.StringBuilder(1024)
        ' Section and key match regardless of case and the value is trimmed. The return is the
        ' copied length, 5 for "a;b;c", and the first of the duplicate keys is the one read.
        Assert.Equal(5, GetPrivateProfileString("HOTLINK", "List", "", sb, 1024, ini))
        Assert.Equal("a;b;c", sb.ToString)
        ' An empty value falls back to the default, and the count is the default's length, 3 for
        ' "def".
        Assert.Equal(3, GetPrivateProfileString("HotLink", "Empty", "def", sb, 1024, ini))
        Assert.Equal("def", sb.ToString)

        ' Writes return non-zero on success. A key absent from the section is added, and a Nothing
        ' value deletes the key.
        Assert.NotEqual(0, WritePrivateProfileString("HOTLINK", "Key", "new", ini))
        Assert.NotEqual(0, WritePrivateProfileString("HOTLINK", "List", Nothing, ini))
        GetPrivateProfileString("hotlink", "key", "", sb, 1024, ini)
        Assert.Equal("new", sb.ToString)
        ' The same key name in [Other] is untouched by the write to the hotlink section.
        GetPrivateProfileString("Other", "Key", "", sb, 1024, ini)
        Assert.Equal("wrong", sb.ToString)
        ' Once the first List entry is deleted, the later "LIST=second" line becomes the one
        ' found.
        GetPrivateProfileString("HOTLINK", "List", "", sb, 1024, ini)
        Assert.Equal("second", sb.ToString)
    End Sub
End Class
