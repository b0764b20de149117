''' <summary>Jobs 5 and 6: the wizard opens on Intro, moves through its pages, and stores the download folder.</summary>
Public Class StartTests
    <Fact>
    Public Sub OpensOnIntroAndMovesThroughPages()
        Ui.Config(Path.GetTempPath())
        Dim f = Ui.Start()
        Assert.Equal("TigerSchema.sql", f.vars("dblatest"))
        Assert.True(f.Intro.Visible)
        Assert.False(f.InfoPage1.Visible)
        Ui.Press(f, "Next >")
        Assert.True(f.TempPath.Visible)
        Assert.False(f.Intro.Visible)
        Ui.Press(f, "Next >")
        Assert.True(f.Download.Visible)
        Ui.Press(f, "< Back")
        Assert.True(f.TempPath.Visible)
        Ui.Press(f, "Cancel")
        Assert.True(f.IsDisposed)
    End Sub

    <Fact>
    Public Sub NextStoresTheDownloadFolder()
        Ui.Config("/no/such/folder")
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tiger-start")).FullName
        Dim f = Ui.Start()
        Ui.Press(f, "Next >")
        ' A stored folder that does not exist is not shown, and Next stays off.
        Assert.Equal("", f.lblPath.Text)
        Assert.False(f.Wizard1.NextEnabled)
        f.lblPath.Text = folder
        f.Wizard1.NextEnabled = True
        Ui.Press(f, "Next >")
        Assert.True(f.Download.Visible)
        Assert.Contains("tempfolder|" & folder, File.ReadAllLines(Path.Combine(Application.StartupPath, "config.ini")))
        Assert.EndsWith("\", CStr(Ui.Member(f, "TempFolder")))
        f.Close()
        ' The next visit shows the stored folder again.
        f = Ui.Start()
        Ui.Press(f, "Next >")
        Assert.Equal(folder, f.lblPath.Text)
        Assert.True(f.Wizard1.NextEnabled)
        f.Close()
    End Sub
End Class
