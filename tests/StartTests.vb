''' <summary>Jobs 5 and 6: the wizard opens on Intro, moves through its pages, and stores the download folder.</summary>
Public Class StartTests
    Private Shared ReadOnly Config As String = Path.Combine(Application.StartupPath, "config.ini")

    <Fact>
    Public Sub OpensOnIntroAndMovesThroughPages()
        File.WriteAllText(Config, "tempfolder|" & Path.GetTempPath() & vbLf & "bcppath|" & vbLf & "dblatest|TigerSchema.sql" & vbLf)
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
        File.WriteAllText(Config, "tempfolder|/no/such/folder" & vbLf & "bcppath|" & vbLf & "dblatest|TigerSchema.sql" & vbLf)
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
        Assert.Contains("tempfolder|" & folder, File.ReadAllLines(Config))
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
