Imports Microsoft.ApplicationBlocks.Data

''' <summary>
''' Jobs 11-14, the SQL Server branch, on the MariaDB server that stands in for SQL Server
''' (database, user and password tiger, as the README sets up).
''' </summary>
Public Class SqlServerTests
    Private Const Db As String = "server=localhost;database=tiger;uid=tiger;pwd=tiger"
    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tiger-sql")).FullName
    Private Shared ReadOnly Bcp As String = Path.GetFullPath(Path.Combine(Ui.Bin, "../../../../stubs/sqlserver/bcp.exe"))

    ''' <summary>Starts the wizard and goes on to DBinfo as a user would, SQL Server picked, with the connection entered.</summary>
    Private Shared Function ToDBinfo(ByVal password As String) As Tiger_Install.Main
        Ui.Config(Folder, Bcp)
        Dim f = Ui.Start()
        For pages = 1 To 6
            If f.dbSelect.Visible Then f.rSql.Checked = True
            Ui.Press(f, "Next >")
        Next
        f.tboxServer.Text = "localhost"
        f.tboxDB.Text = "tiger"
        f.tboxUser.Text = "tiger"
        f.tboxPass.Text = password
        Return f
    End Function

    Private Shared Function Count(ByVal sql As String) As Integer
        Return CInt(SqlHelper.ExecuteScalar(Db, CommandType.Text, sql))
    End Function

    <Fact>
    Public Sub TestConnectionEnablesNextOnlyWhenItConnects()
        Dim f = ToDBinfo("wrong")
        Assert.True(f.DBinfo.Visible)
        Using answers As New Answers()
            Ui.Press(f, "Test Connection")
            Assert.StartsWith("Failure:" & vbCrLf, answers.Seen.Single())
        End Using
        Assert.False(f.Wizard1.NextEnabled)
        f.tboxPass.Text = "tiger"
        Using answers As New Answers()
            Ui.Press(f, "Test Connection")
            Assert.Equal("Success!", answers.Seen.Single())
        End Using
        Assert.True(f.Wizard1.NextEnabled)
        Ui.Press(f, "Next >")
        Assert.True(f.CreateSchema.Visible)
        Assert.Equal(Bcp, f.tboxBCP.Text)
        f.Close()
    End Sub

    <Fact>
    Public Sub CreateLoadAndIndex()
        Dim f = ToDBinfo("tiger")
        Using answers As New Answers()
            Ui.Press(f, "Test Connection")
            Ui.Press(f, "Next >")
            ' Create schema: osql.exe beside bcp.exe runs the script that dblatest names.
            Ui.Press(f, "Install Tables and Functions")
            Assert.StartsWith("Complete", answers.Seen.Last())
        End Using
        Assert.Equal(0, Count("select count(*) from TIGER_01") + Count("select count(*) from FIPS55"))

        ' Load data: cleaned.txt and fips.txt in the SQL Server form, loaded twice: Yes to the
        ' truncate question the second time leaves one copy of each row.
        File.WriteAllLines(Path.Combine(Folder, "cleaned.txt"), {
            "1234567890,40123456,-73123456,40123000,-73123000,40123456,73987654,0,0,10001,100,Main,St,N,01,01,12,61,4",
            "1234567891,40123456,-73123456,40123000,-73123000,40123456,73987654,0,0,10002,100,Oak,Ave,,01,02,14,61,5"})
        File.WriteAllLines(Path.Combine(Folder, "fips.txt"), {"AL,00124,01,C1,Abbeville city,A,2005,36310,0"})
        Ui.Press(f, "Next >")
        ' Cancel at the truncate question loads nothing and lets the load be started again.
        Using answers As New Answers(DialogResult.Cancel)
            Ui.Press(f, "Load")
            Ui.WaitFor(Function() f.btnLoad.Enabled AndAlso f.Wizard1.NextEnabled)
        End Using
        Assert.Equal(0, Count("select count(*) from TIGER_01"))
        For Each truncate In {DialogResult.No, DialogResult.Yes}
            Using answers As New Answers(truncate)
                Ui.Press(f, "Load")
                Ui.WaitFor(Function() f.btnLoad.Enabled AndAlso f.Wizard1.NextEnabled)
            End Using
            Assert.Equal(2, Count("select count(*) from TIGER_01 where zip3 = '100'"))
            Assert.Equal(1, Count("select count(*) from FIPS55 where placename = 'Abbeville city'"))
        Next

        ' Indexing: osql.exe runs indices.txt.
        Ui.Press(f, "Next >")
        Ui.Press(f, "Index")
        Ui.WaitFor(Function() f.Label2.Text = "Done")
        Assert.Equal(3, Count("select count(distinct index_name) from information_schema.statistics where table_schema = 'tiger'"))
        Ui.Press(f, "Next >")
        Ui.Press(f, "Finish")
        Assert.True(f.IsDisposed)
    End Sub
End Class
