Imports System.Net
Imports System.Threading
Imports ICSharpCode.SharpZipLib.Zip

''' <summary>
''' Jobs 7-10 and 15: download, database type, extract, FIPS and the MySQL script, with the census
''' and USGS servers' files served by the stand-in in stubs/CensusServer, reached as the HTTP proxy.
''' </summary>
Public Class CensusTests
    Private Shared ReadOnly Site As String = NewFolder("census")
    Private Const States As String = "www2.census.gov/geo/tiger/tiger2004se/"

    ''' <summary>Rows that clean() writes for the records below, in the SQL Server form.</summary>
    Private Shared ReadOnly Rows() As String = {
        "1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10001,100,Main,St,N,01,12,012,00061,A41",
        "1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10002,100,Oak,St,N,01,12,001,00061,A41",
        "1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10002,100,Oak,St,N,01,34,002,00063,A41",
        "1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10003,100,Birch,St,N,01,12,012,00061,A41",
        "1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10004,100,Birch,St,N,01,34,0,00063,A41"}

    Shared Sub New()
        Write("www.census.gov/geo/www/tiger/tiger2004se/tgr2004se.html", "<a href=""http://" & States & "AL/"">Alabama</a>" & vbLf & "<a href=""http://" & States & "DE/"">Delaware</a>")
        Write(States & "AL/index.html", "<a href=""tgr01001.zip""> <a href=""tgr01003.zip"">")
        Write(States & "DE/index.html", "<a href=""tgr10001.zip"">")
        ' Differing ZIPs: two rows; kept: one row; not a type A record: dropped; differing
        ' counties: two rows; no ZIP: dropped.
        Zip(States & "AL/tgr01001.zip", "tgr01001.rt1", Rt1("Birch", "10003", "10004", "012", ""), Rt1("Main", "10001", "", "012", ""), Rt1("Elm", "10001", "", "012", "", "B"))
        Zip(States & "AL/tgr01003.zip", "tgr01003.rt1", Rt1("Oak", "10002", "10002", "001", "002"))
        Zip(States & "DE/tgr10001.zip", "tgr10001.rt1", Rt1("Pine", "", "", "012", ""))
        ' The place file is fixed width, 111 characters a line. Its two entries differ only in
        ' name and in position 102, where the first has 36310 and the second has nothing; the
        ' tests expect only the first in fips.txt.
        Zip("geonames.usgs.gov/fips55/All_fips55.zip", "AllFIPS55_20050215.txt",
            Fixed(111, 0, "AL", 2, "00124", 7, "01", 13, "C1", 15, "Abbeville city", 67, "A", 70, "2005", 102, "36310"),
            Fixed(111, 0, "AL", 2, "00125", 7, "01", 13, "C1", 15, "No Zip town", 67, "A", 70, "2005"))
        ' The same port number goes into the server's arguments and into the proxy address, so the
        ' two agree.
        Dim port As Integer = Ui.FreePort()
        ' Main loops forever accepting connections, so it runs on a background thread, which does
        ' not keep the test process alive once the tests end.
        Dim server As New Thread(Sub() CensusServer.CensusServer.Main({Site, CStr(port)})) With {.IsBackground = True}
        server.Start()
        ' As a proxy, the server gets the absolute URL in each request line, and it parses that
        ' URL to pick the host folder. The second argument makes local addresses bypass the proxy.
        ' DefaultWebProxy is process-wide, so this holds for every later WebRequest in the run.
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & port, True)
    End Sub

    ''' <summary>
    ''' Deletes any folder of that name left from before, so callers always get an empty folder;
    ''' each Zip call reuses "staging" this way.
    ''' </summary>
    Private Shared Function NewFolder(ByVal name As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "tiger-" & name)
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Return Directory.CreateDirectory(folder).FullName
    End Function

    Private Shared Sub Write(ByVal name As String, ByVal text As String)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Site, name)))
        File.WriteAllText(Path.Combine(Site, name), text)
    End Sub

    ''' <summary>
    ''' The staging folder is emptied on each call, so each archive holds exactly the one named
    ''' entry with the given lines.
    ''' </summary>
    Private Shared Sub Zip(ByVal name As String, ByVal entry As String, ByVal ParamArray lines() As String)
        Dim staging As String = NewFolder("staging")
        File.WriteAllLines(Path.Combine(staging, entry), lines)
        Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Site, name)))
        ' Call is needed because a Visual Basic statement cannot begin with New. The archive is
        ' written straight into the site folder that the server reads.
        Call New FastZip().CreateZip(Path.Combine(Site, name), staging, False, "")
    End Sub

    ''' <summary>A fixed-width line: each position is followed by the text that starts there.</summary>
    Private Shared Function Fixed(ByVal length As Integer, ByVal ParamArray fields() As Object) As String
        ' Starts from a line of spaces and overwrites each text in place with Remove then Insert,
        ' so the length never changes: Fixed(8, 2, "ab", 5, "c") gives "  ab c  ". A text that
        ' runs past the end makes Remove throw, and an empty text leaves blanks, which is how Rt1
        ' leaves a ZIP or county out.
        Dim line As New String(" "c, length)
        For i = 0 To fields.Length - 1 Step 2
            line = line.Remove(fields(i), fields(i + 1).Length).Insert(fields(i), fields(i + 1))
        Next
        Return line
    End Function

    ''' <summary>A type 1 record with the columns that clean() reads.</summary>
    Private Shared Function Rt1(ByVal street As String, ByVal zipL As String, ByVal zipR As String, ByVal countyL As String, ByVal countyR As String, Optional ByVal kind As String = "A") As String
        ' Left and right sides sit at paired offsets: ZIP at 106 and 111, county at 134 and 137,
        ' the 1234 at 130 splitting into 12 and 34, and 00061 at 160 against 00063 at 165. That is
        ' why a right-side row in Rows reads ",34,...,00063". The kind letter joins 41 at 55,
        ' giving A41.
        Return Fixed(228, 5, "1234567890", 17, "N", 19, street, 49, "St", 53, "01", 55, kind & "41", 58, "+40123456", 69, "-73987654",
                     106, zipL, 111, zipR, 130, "1234", 134, countyL, 137, countyR, 160, "00061", 165, "00063",
                     190, "+40100000", 200, "-73900000", 209, "+40200000", 219, "-73800000")
    End Function

    Private Shared Sub WaitThread(ByVal f As Tiger_Install.Main, ByVal name As String)
        ' The member named by the caller is cast to Thread, and the condition holds once that
        ' thread has ended, so the next press comes after its background work.
        Ui.WaitFor(Function() Not CType(Ui.Member(f, name), Thread).IsAlive)
    End Sub

    ''' <summary>Starts the wizard on a download folder holding the census zips and goes on to dbSelect.</summary>
    Private Shared Function ToDbSelect(ByVal temp As String) As Tiger_Install.Main
        ' Copies each state's served zips into the download folder under the state's name,
        ' skipping index.html, so the zips are in place without running the download step.
        For Each state In {"AL", "DE"}
            For Each zipfile In Directory.GetFiles(Path.Combine(Site, States, state))
                Directory.CreateDirectory(Path.Combine(temp, state))
                If zipfile.EndsWith(".zip") Then File.Copy(zipfile, Path.Combine(temp, state, Path.GetFileName(zipfile)))
            Next
        Next
        Ui.Config(temp)
        Dim f = Ui.Start()
        ' Three presses lead from Intro through TempPath and Download to dbSelect, where Next must
        ' stay off until a database is picked.
        For pages = 1 To 3
            Ui.Press(f, "Next >")
        Next
        Assert.True(f.dbSelect.Visible)
        Assert.False(f.Wizard1.NextEnabled)
        Return f
    End Function

    ''' <summary>Extract, then FIPS, then Next, as a user goes on from dbSelect.</summary>
    Private Shared Sub ExtractAndFips(ByVal f As Tiger_Install.Main)
        ' Each press that starts background work is followed by a wait on its thread, so the next
        ' page is reached only after extraction or the FIPS parse has ended.
        Ui.Press(f, "Next >")
        Ui.Press(f, "Extract")
        WaitThread(f, "exThread")
        Ui.Press(f, "Next >")
        Ui.Press(f, "Go")
        WaitThread(f, "fipsThread")
        Assert.Equal("Done", f.lblFIPSparse.Text)
        Ui.Press(f, "Next >")
    End Sub

    <Fact>
    Public Sub DownloadSavesEveryStatesZipsAndCanBeTriedAgain()
        Dim temp As String = NewFolder("download")
        ' A DE zip with other content is already in the folder; the final assert shows the
        ' download left it as it was.
        Directory.CreateDirectory(Path.Combine(temp, "DE"))
        File.WriteAllText(Path.Combine(temp, "DE", "tgr10001.zip"), "already here")
        Ui.Config(temp)
        Dim f = Ui.Start()
        Ui.Press(f, "Next >")
        Ui.Press(f, "Next >")
        ' With DE's index.html moved away, the server answers 404 for the DE listing, and that is
        ' the single message the first download shows. Moving the file back below lets the retry
        ' complete.
        File.Move(Path.Combine(Site, States, "DE/index.html"), Path.Combine(Site, "missing.html"))
        Using answers As New Answers()
            Ui.Press(f, "Download")
            WaitThread(f, "downThread")
            Assert.Contains("404", answers.Seen.Single())
        End Using
        ' After the failed run, Next stays off.
        Assert.False(f.Wizard1.NextEnabled)
        File.Move(Path.Combine(Site, "missing.html"), Path.Combine(Site, States, "DE/index.html"))
        Ui.Press(f, "Download")
        WaitThread(f, "downThread")
        Assert.Equal("Downloads Complete", f.lblState.Text)
        Assert.True(f.Wizard1.NextEnabled)
        ' The bytes of one served zip are compared, to check that the saved file is an exact copy.
        Assert.Equal(File.ReadAllBytes(Path.Combine(Site, States, "AL/tgr01003.zip")), File.ReadAllBytes(Path.Combine(temp, "AL", "tgr01003.zip")))
        Assert.True(File.Exists(Path.Combine(temp, "AL", "tgr01001.zip")))
        Assert.Equal("already here", File.ReadAllText(Path.Combine(temp, "DE", "tgr10001.zip")))
        f.Close()
    End Sub

    <Fact>
    Public Sub SqlServerRowsHaveNoQuotesAndLeadToDBinfo()
        Dim temp As String = NewFolder("sqlserver")
        Dim f = ToDbSelect(temp)
        f.rSql.Checked = True
        Assert.True(f.Wizard1.NextEnabled)
        ExtractAndFips(f)
        ' Both sides are sorted, so only the set of rows matters, not the order in which they are
        ' written.
        Assert.Equal(Rows.OrderBy(Function(r) r), File.ReadAllLines(Path.Combine(temp, "cleaned.txt")).OrderBy(Function(r) r))
        ' No extracted .rt1 file may remain anywhere under the download folder after cleaning.
        Assert.Empty(Directory.GetFiles(temp, "*.rt1", SearchOption.AllDirectories))
        ' Only the place with a ZIP reaches fips.txt, written as its fields in file order with the
        ' ZIP and a trailing 0.
        Assert.Equal({"AL,00124,01,C1,Abbeville city,A,2005,36310,0"}, File.ReadAllLines(Path.Combine(temp, "fips.txt")))
        Assert.True(f.DBinfo.Visible)
        f.Close()
    End Sub

    <Fact>
    Public Sub FipsShowsAMissingPlaceFileAndRunsAgain()
        Dim temp As String = NewFolder("fips")
        ' A file that is not a zip, placed where the place archive goes, makes the first Go fail,
        ' and its last message names the file expected inside the archive. After the file is
        ' deleted, the second Go produces the normal fips.txt.
        File.WriteAllText(Path.Combine(temp, "fips.zip"), "not a zip")
        Dim f = ToDbSelect(temp)
        f.rSql.Checked = True
        ' From dbSelect, two presses reach the FIPS page without extracting, which this test does
        ' not need.
        Ui.Press(f, "Next >")
        Ui.Press(f, "Next >")
        Using answers As New Answers()
            Ui.Press(f, "Go")
            WaitThread(f, "fipsThread")
            Assert.Contains("AllFIPS55_20050215.txt", answers.Seen.Last())
        End Using
        Assert.NotEqual("Done", f.lblFIPSparse.Text)
        File.Delete(Path.Combine(temp, "fips.zip"))
        Ui.Press(f, "Go")
        WaitThread(f, "fipsThread")
        Assert.Equal({"AL,00124,01,C1,Abbeville city,A,2005,36310,0"}, File.ReadAllLines(Path.Combine(temp, "fips.txt")))
        f.Close()
    End Sub

    <Fact>
    Public Sub MySqlScriptLoadsTheQuotedRows()
        Dim temp As String = NewFolder("mysql")
        Dim f = ToDbSelect(temp)
        f.rMySql.Checked = True
        ExtractAndFips(f)
        ' In the MySQL form, text columns are quoted and numeric ones are not, including 012,
        ' which keeps its leading zero.
        Assert.Contains("1234567890,40100000,-73900000,40200000,-73800000,40123456,73987654,0,0,10001,100,""Main"",""St"",""N"",""01"",12,012,00061,""A41""", File.ReadAllLines(Path.Combine(temp, "cleaned.txt")))
        Assert.True(f.MySQL.Visible)
        Assert.True(f.MySQL.IsFinishPage)
        Dim script As String = f.tboxMySQL.Text
        Assert.Contains("'" & temp & "/cleaned.txt'", script)
        Assert.Contains("'" & temp & "/fips.txt'", script)
        ' One -e argument runs the wizard's script and then two checks. Double quotes in the
        ' script are escaped because the whole argument sits inside double quotes.
        ' --local-infile=1 lets the client send local files for loading, and -N drops column
        ' headers, so the output holds only tab-separated values.
        Dim client As New Process With {.StartInfo = New ProcessStartInfo("mariadb", "--local-infile=1 -utiger -ptiger tiger -N -e """ & script.Replace("""", "\""") & "select count(*), sum(street = 'Oak') from TIGER_01; select placename from FIPS55""") With {.UseShellExecute = False, .RedirectStandardOutput = True}}
        client.Start()
        ' Five rows load, two of them Oak, both from the one Oak record with differing counties,
        ' and only Abbeville city lands in FIPS55.
        Assert.Equal("5" & vbTab & "2" & vbLf & "Abbeville city" & vbLf, client.StandardOutput.ReadToEnd())
        ' Back leaves the finish page for dbSelect and clears the MySQL choice.
        Ui.Press(f, "< Back")
        Assert.True(f.dbSelect.Visible)
        Assert.False(f.rMySql.Checked)
        f.Close()
    End Sub
End Class
