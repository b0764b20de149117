' Runs a wizard that downloads census TIGER state archives and FIPS place data, turns them into
' comma-separated files in a working folder, and then either loads them into SQL Server with bcp
' and osql or shows a MySQL script that points at those files. Settings are kept in the vars
' hashtable, which LoadVars reads from config.ini beside the executable and writevars saves back;
' appdir and TempFolder are derived from it and shared by every step. Downloading, extracting,
' FIPS parsing, loading and indexing each run on their own thread, started from a button, and
' reach the controls only through OnForm and FromForm. The steps depend on one another:
' extractFiles reads the state folders that downloadTiger fills, LoadType1File and the MySQL page
' use the cleaned.txt and fips.txt that clean and FipsDLandParse write, and dbType, set on the
' database page, decides whether those files keep their double quotes.
Imports System.IO
Imports Microsoft.ApplicationBlocks.Data
Public Class Main
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

#End Region

    ''' <summary>
    ''' Windows Forms, including its modal dialogs, needs the UI thread to be a single-threaded
    ''' apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run blocks until the form closes, so the process lives as long as the wizard
        ' window does.
        Application.Run(New Main())
    End Sub

#Region " Global Variables "
    ''' <summary>
    ''' Once normalised it always ends in a backslash, so file and folder paths are built onto it by
    ''' plain concatenation.
    ''' </summary>
    Private TempFolder As String

    ''' <summary>
    ''' Settings read from config.ini. The code uses the keys tempfolder, dcon, bcppath and
    ''' dblatest, and writevars saves the whole table.
    ''' </summary>
    Public vars As System.Collections.Hashtable
    ''' <summary>
    ''' Startup folder with a trailing backslash. config.ini, MySQL.txt, indices.txt and the script
    ''' named by dblatest are all read from here.
    ''' </summary>
    Public appdir As String
#End Region

    Private Sub Wizard1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Wizard1.Load
    End Sub

    Private Sub LoadVars()
        ' Load the hashTable 
        appdir = Application.StartupPath
        ' Adds the separator so file names can be appended directly. For example, C:\App becomes
        ' C:\App\ and the settings file becomes C:\App\config.ini.
        If Not appdir.EndsWith("\") Then
            appdir &= "\"
        End If
        ' Replaces the whole table, so any change made to vars but not yet written is lost. This
        ' is why callers run writevars before LoadVars.
        vars = com.dorlara.INItoHashtable.ReadINI(appdir & "config.ini", "|")
        ' config.ini must hold a tempfolder entry, because a missing key gives Nothing and the
        ' EndsWith call that follows needs a string.
        TempFolder = vars("tempfolder")
        If Not TempFolder.EndsWith("\") Then
            TempFolder &= "\"
        End If
    End Sub

    Private Sub writevars()
        ' Writes every entry currently in vars, including values set since the last load, such as
        ' dcon.
        com.dorlara.INItoHashtable.WriteINI(vars, appdir & "config.ini", "|")
    End Sub

    ''' <summary>
    ''' Wraps a value in double quotes so the target program's command-line parser reads it back as
    ''' one argument with its text unchanged. The first replacement doubles any backslashes in front
    ''' of a quote and escapes the quote, so p"w becomes p\"w. The second replacement doubles
    ''' trailing backslashes so they cannot escape the closing quote, so C:\x\ becomes "C:\x\\".
    ''' </summary>
    Private Shared Function QuoteArg(ByVal value As String) As String
        value = System.Text.RegularExpressions.Regex.Replace(value, "(\\*)""", "$1$1\""")
        value = System.Text.RegularExpressions.Regex.Replace(value, "(\\+)$", "$1$1")
        Return """" & value & """"
    End Function

    ''' <summary>
    ''' The worker threads change and read the form's controls only through these, which run the
    ''' call on the thread that created the form.
    ''' </summary>
    Private Sub OnForm(ByVal change As MethodInvoker)
        ' Once the window is closed there is nothing left to change.
        If IsHandleCreated Then Invoke(change)
    End Sub

    ''' <summary>
    ''' Runs read on the UI thread and hands its string back to the worker. Invoke is synchronous,
    ''' so the worker waits until the UI thread has run the call.
    ''' </summary>
    Private Function FromForm(ByVal read As Func(Of String)) As String
        Return Invoke(read)
    End Function


#Region " Download "
    ''' <summary>
    ''' Set by Button2_Click. Main_Closing aborts it if it is still running when the form closes.
    ''' </summary>
    Dim downThread As System.Threading.Thread
    ''' <summary>
    ''' Runs on downThread. It fetches the census index page, uses a regex to find each state's
    ''' directory link, then fetches each state's listing page and downloads every matching zip into
    ''' TempFolder\ABBR\. Files that already exist are skipped, so running it again after a failure
    ''' fetches only what is missing. Next is enabled only after every state has finished. Any
    ''' exception ends the whole run and re-enables Button2 so the user can retry.
    ''' </summary>
    Public Sub downloadTiger()
        Try

            OnForm(Sub() Wizard1.NextEnabled = False)
            ' Re-reads the folder from vars rather than trusting the field, because the folder
            ' page may have changed the setting.
            TempFolder = vars("tempfolder").Trim
            If Not TempFolder.EndsWith("\") Then
                TempFolder &= "\"
            End If
            OnForm(Sub() lblState.Text = "Gathering Download Locations")
            Dim bytes() As Byte

            ' The url group captures the state directory link, abbr captures two letters (any
            ' case, because of IgnoreCase) and state captures the link text. Only links with
            ' exactly this prefix match.
            Dim rxStr As String = "<a href=""(?'url'http://www2.census.gov/geo/tiger/tiger2004se/(?'abbr'[A-Z]{2})/)"">(?'state'[\w \.]+)</a>"
            Dim downclient As New Net.WebClient
            bytes = downclient.DownloadData("http://www.census.gov/geo/www/tiger/tiger2004se/tgr2004se.html")
            Dim matches As System.Text.RegularExpressions.MatchCollection
            ' ASCII decoding turns non-ASCII bytes into question marks. This does not affect the
            ' link markup the regex looks for.
            Dim matchpage As String = System.Text.Encoding.ASCII.GetString(bytes)
            matches = System.Text.RegularExpressions.Regex.Matches(matchpage, rxStr, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline)
            ' The url group is a relative file name such as tgr12345.zip. It serves both as the
            ' local file name and as the last part of the download address.
            Dim rxfiles As String = "<a href=""(?'url'tgr(?'code'\d{5}).zip)"">"
            ' This loop will iterate the list and populate the downloads folder
            OnForm(Sub() pbState.Maximum = matches.Count)
            OnForm(Sub() pbState.Value = 0)
            For Each match As System.Text.RegularExpressions.Match In matches
                Dim statefiles As String = ""

                Dim state As String = match.Groups("abbr").Value
                OnForm(Sub() lblState.Text = "State/Territory: " & state)
                ' One subfolder per state abbreviation. extractFiles later treats every direct
                ' subfolder of TempFolder as a state folder.
                Dim stateFolder As String = TempFolder & state & "\"
                If Not Directory.Exists(stateFolder) Then
                    Directory.CreateDirectory(stateFolder)
                End If
                Dim uri As String = match.Groups("url").Value
                statefiles = System.Text.Encoding.ASCII.GetString(downclient.DownloadData(uri))
                Dim files As System.Text.RegularExpressions.MatchCollection = System.Text.RegularExpressions.Regex.Matches(statefiles, rxfiles, System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline)
                OnForm(Sub() pb.Maximum = files.Count)
                OnForm(Sub() pb.Value = 0)
                For Each filematch As System.Text.RegularExpressions.Match In files
                    OnForm(Sub() lblDown.Text = filematch.Groups("url").Value)
                    Dim downloadfile As String = stateFolder & filematch.Groups("url").Value
                    ' An existing file counts as already downloaded and is not fetched again.
                    If Not File.Exists(downloadfile) Then
                        downclient.DownloadFile(uri & "/" & filematch.Groups("url").Value, downloadfile)
                    End If
                    OnForm(Sub() pb.Value += 1)
                Next
                OnForm(Sub() pbState.Value += 1)
            Next
            ' Reached only when every state and file finished without an exception, so a failed
            ' run leaves Next disabled.
            OnForm(Sub() Wizard1.NextEnabled = True)
            OnForm(Sub() lblState.Text = "Downloads Complete")

        Catch ex As Exception
            ' Shows the error and then re-enables only the start button. The wizard's Next stays
            ' disabled until a run completes.
            MsgBox(ex.Message)
            OnForm(Sub() Button2.Enabled = True)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Disabled so that two download threads cannot write to the same state folders at once.
        ' Only the exception path in downloadTiger turns it back on.
        Button2.Enabled = False
        downThread = New System.Threading.Thread(AddressOf downloadTiger)
        downThread.Start()

    End Sub

    ''' <summary>
    ''' The chosen path only goes into lblPath here. TempPath_CloseFromNext saves it as tempfolder,
    ''' so the TempFolder computed below still comes from the old setting until the page closes.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If fbd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            lblPath.Text = fbd.SelectedPath
            Wizard1.NextEnabled = True
            TempFolder = vars("tempfolder").Trim
            If Not TempFolder.EndsWith("\") Then
                TempFolder &= "\"
            End If
        Else
            Wizard1.NextEnabled = False
        End If
    End Sub


    ''' <summary>
    ''' If the saved folder still exists, it is shown and Next is allowed. Otherwise Next stays
    ''' blocked until a folder is chosen.
    ''' </summary>
    Private Sub TempPath_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles TempPath.ShowFromNext
        If vars("tempfolder") <> "" AndAlso Directory.Exists(vars("tempfolder")) Then
            lblPath.Text = vars("tempfolder")
            Wizard1.NextEnabled = True
        Else
            lblPath.Text = ""
            Wizard1.NextEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Saves the shown path, writes config.ini and then reloads it. LoadVars re-reads the file, so
    ''' writing first is what keeps the change, and the reload gives TempFolder its trailing
    ''' backslash.
    ''' </summary>
    Private Sub TempPath_CloseFromNext(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles TempPath.CloseFromNext
        vars("tempfolder") = lblPath.Text
        writevars()
        LoadVars()

    End Sub

#End Region


#Region " Extract "
    Dim exThread As System.Threading.Thread
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Button3.Enabled = False
        Wizard1.NextEnabled = False
        ' Extraction runs on its own thread. Next and Button3 stay disabled until extractFiles
        ' reaches its end.
        exThread = New System.Threading.Thread(AddressOf extractFiles)
        exThread.Start()
    End Sub

    ''' <summary>
    ''' Rebuilds cleaned.txt from scratch. For each direct subfolder of TempFolder, it extracts the
    ''' archive entries matching the rt1 filter into that same folder, then appends each extracted
    ''' .rt1 file to cleaned.txt through clean and deletes it. The zip archives stay in place, so
    ''' the next run can extract them again.
    ''' </summary>
    Private Sub extractFiles()
        ' Not recursive. Every direct subfolder is processed as a state folder, whatever its name.
        Dim statefolders() As String = Directory.GetDirectories(TempFolder)
        OnForm(Sub() pbDir.Maximum = statefolders.Length)
        OnForm(Sub() pbDir.Value = 0)
        Dim cleanPath As String = TempFolder & "cleaned.txt"
        ' Creating and closing the file empties it, or creates it. clean then opens it in append
        ' mode, so every state adds to one file and rows from an earlier run are gone.
        Dim cleanfs As New FileStream(cleanPath, FileMode.Create)
        cleanfs.Close()
        For Each statefolder As String In statefolders
            OnForm(Sub() lblDir.Text = statefolder)
            Dim zipfiles() As String = Directory.GetFiles(statefolder, "*.zip")
            OnForm(Sub() pbZIP.Maximum = zipfiles.Length)
            OnForm(Sub() pbZIP.Value = 0)
            For Each zipfile As String In zipfiles
                OnForm(Sub() lblZIP.Text = "Extracting " & zipfile)
                Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip
                ' The third argument is the name filter, so only entries whose names match rt1 are
                ' written out.
                fz.ExtractZip(zipfile, statefolder, "rt1")
                fz = Nothing
                OnForm(Sub() pbZIP.Value += 1)

            Next
            Dim type1files() As String = Directory.GetFiles(statefolder, "*.rt1")
            For Each type1file As String In type1files
                OnForm(Sub() lblZIP.Text = "Parsing " & type1file)
                ' False leaves the records in their original case.
                clean(type1file, cleanPath, False)
                ' The .rt1 file can be re-created from its zip on any later run, so only the
                ' archives need to stay.
                File.Delete(type1file)
            Next
            OnForm(Sub() pbDir.Value += 1)
        Next
        OnForm(Sub() Button3.Enabled = True)
        OnForm(Sub() Wizard1.NextEnabled = True)
        OnForm(Sub() lblDir.Text = "Done")
        OnForm(Sub() lblZIP.Text = "Done")

    End Sub

#End Region

#Region " DBinfo "

    ''' <summary>
    ''' Runs select 1 through SqlHelper and treats the connection as good when the scalar equals 1.
    ''' Each outcome shows its own message box. Any exception, such as an unknown server or a
    ''' refused login, reports failure instead of propagating.
    ''' </summary>
    Private Function testconn(ByVal conn As String) As Boolean
        Try
            Dim obj As Object = SqlHelper.ExecuteScalar(conn, CommandType.Text, "select 1")
            If obj = 1 Then
                MsgBox("Success!", MsgBoxStyle.Information, Nothing)
                Return True
            Else
                MsgBox("Failure.", MsgBoxStyle.Critical, Nothing)
                Return False

            End If
        Catch ex As Exception
            MsgBox("Failure:" & vbCrLf & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

    End Function

    Private Sub btnTEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTEST.Click
        ' Builds a SQL Server login connection string from the trimmed text boxes.
        ' Trusted_Connection=False makes the server check the uid and pwd values.
        Dim s As String = "server=" & tboxServer.Text.Trim & ";" & _
                "database=" & tboxDB.Text.Trim & ";" & _
                "uid=" & tboxUser.Text.Trim & ";" & _
                "pwd=" & tboxPass.Text.Trim & ";" & _
                "Trusted_Connection=False"
        ' Kept in vars so LoadVars's truncation step can reuse it. It reaches config.ini only the
        ' next time writevars runs.
        vars("dcon") = s
        If testconn(vars("dcon")) Then
            Wizard1.NextEnabled = True
        Else
            Wizard1.NextEnabled = False
        End If
    End Sub

    Private Sub btnBCP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBCP.Click
        ' The filter lets only a file named BCP.exe be chosen. The same folder is later expected
        ' to hold osql.exe.
        ofd.Filter = "BCP.exe|BCP.exe"
        If ofd.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
            tboxBCP.Text = ofd.FileName
            ' Saved to config.ini right away and reloaded, so CreateSchema_ShowFromNext can fill
            ' the box on later visits.
            vars("bcppath") = ofd.FileName
            writevars()
            LoadVars()
            Wizard1.NextEnabled = True
        Else
            tboxBCP.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Fills the box from the saved bcp path if it still exists. Otherwise Next stays blocked until
    ''' btnBCP picks one.
    ''' </summary>
    Private Sub CreateSchema_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateSchema.ShowFromNext
        If File.Exists(vars("bcppath")) Then
            tboxBCP.Text = vars("bcppath")
            Wizard1.NextEnabled = True
        Else
            tboxBCP.Text = ""
            Wizard1.NextEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs osql with the script named by the dblatest setting, which sits in appdir, against the
    ''' chosen database, after the user confirms the data loss. It runs on the UI thread and waits
    ''' for osql to exit, so the window does not respond until then. Cancel leaves without starting
    ''' anything.
    ''' </summary>
    Private Sub btnCreateSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCreateSchema.Click
        Try
            Dim confirm As MsgBoxResult = MsgBox("Install TIGER tables/functions in database " & tboxDB.Text & "?" & vbCrLf & _
            "All existing data will be lost.", MsgBoxStyle.OKCancel)
            If confirm = MsgBoxResult.Cancel Then Exit Sub
            ' Passes -S server, -U user, -P password and -d database, each quoted through
            ' QuoteArg, and -i with the script path in plain quotes.
            Dim args As String = "-S" & QuoteArg(tboxServer.Text.Trim) & " -U" & QuoteArg(tboxUser.Text.Trim) & " -P" & QuoteArg(tboxPass.Text.Trim) & " -d" & QuoteArg(tboxDB.Text.Trim) & " -i""" & appdir & vars("dblatest") & """"
            Dim create As New System.Diagnostics.Process
            ' String.Replace is case-sensitive, so only a lowercase bcp.exe in the chosen path is
            ' turned into osql.exe.
            create.StartInfo.FileName = tboxBCP.Text.Replace("bcp.exe", "osql.exe")
            create.StartInfo.Arguments = args
            create.Start()
            create.WaitForExit()
            ' The exit code is not read, so this message only means that osql has finished. That
            ' is why the user is asked to check the tables.
            MsgBox("Complete" & vbCrLf & "Ensure the tables and functions have been created before proceeding.")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub


#End Region

#Region " LoadData "

    Dim loadThread As System.Threading.Thread

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        ' Both controls are disabled so that a second load cannot start. The Finally block of
        ' LoadType1File turns them back on.
        btnLoad.Enabled = False
        Wizard1.NextEnabled = False
        loadThread = New System.Threading.Thread(AddressOf LoadType1File)
        loadThread.Start()

    End Sub

    ''' <summary>
    ''' Runs on loadThread. It can first truncate TIGER_01 and FIPS55 over the tested connection,
    ''' then bulk-loads cleaned.txt into TIGER_01 and fips.txt into FIPS55 with bcp, one after the
    ''' other. If cleaned.txt is missing it stops before the FIPS file. Every exit path, including
    ''' Cancel and Exit Sub, passes through Finally, which re-enables the buttons.
    ''' </summary>
    Private Sub LoadType1File()
        Try
            Dim trunc As MsgBoxResult = MsgBox("Truncate Type 1/FIPS Table First? (Recommended unless you are selectively loading states.)", MsgBoxStyle.YesNoCancel)
            If trunc = MsgBoxResult.Cancel Then Exit Sub
            If trunc = MsgBoxResult.Yes Then
                Try
                    ' dcon is set only by btnTEST_Click. If truncation fails the user may still
                    ' continue, and the new rows are then added to whatever is already in the
                    ' tables.
                    SqlHelper.ExecuteNonQuery(vars("dcon"), CommandType.Text, "truncate table TIGER_01")
                    SqlHelper.ExecuteNonQuery(vars("dcon"), CommandType.Text, "truncate table FIPS55")
                Catch ex As Exception
                    MsgBox(ex.Message)
                    If MsgBox("Continue Load?", MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
                End Try

            End If
            Dim datafile As String = TempFolder & "cleaned.txt"
            If File.Exists(datafile) Then
                Dim bcp As New System.Diagnostics.Process
                bcp.StartInfo.UseShellExecute = True
                bcp.StartInfo.FileName = vars("bcppath").Trim
                ' -c loads character data and -t, makes comma the field separator, so the quotes
                ' clean writes must have been stripped (dbType sql). -m250000 sets the error
                ' limit. The text boxes are read through FromForm because this runs on a worker
                ' thread.
                bcp.StartInfo.Arguments = FromForm(Function() QuoteArg(tboxDB.Text.Trim) & "..TIGER_01 in """ & datafile & """ -c -t, -S" & QuoteArg(tboxServer.Text.Trim) & " -U" & QuoteArg(tboxUser.Text.Trim) & " -P" & QuoteArg(tboxPass.Text.Trim) & " -m250000")
                bcp.StartInfo.CreateNoWindow = True
                bcp.Start()
                ' Waiting here makes the FIPS load start only after the TIGER_01 load has ended.
                ' The exit code is not checked.
                bcp.WaitForExit()
            Else
                MsgBox("Parsed File Not Detected")
                Exit Sub
            End If
            ' Reuses datafile for the FIPS output written by FipsDLandParse.
            datafile = TempFolder & "fips.txt"
            If File.Exists(datafile) Then
                Dim bcp As New System.Diagnostics.Process
                bcp.StartInfo.UseShellExecute = True
                bcp.StartInfo.FileName = vars("bcppath").Trim
                bcp.StartInfo.Arguments = FromForm(Function() QuoteArg(tboxDB.Text.Trim) & "..FIPS55 in """ & datafile & """ -c -t, -S" & QuoteArg(tboxServer.Text.Trim) & " -U" & QuoteArg(tboxUser.Text.Trim) & " -P" & QuoteArg(tboxPass.Text.Trim) & " -m250000")
                bcp.StartInfo.CreateNoWindow = True
                bcp.Start()
                bcp.WaitForExit()
            Else
                MsgBox("Parsed FIPS File Not Detected")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            OnForm(Sub() btnLoad.Enabled = True)
            OnForm(Sub() Wizard1.NextEnabled = True)
        End Try
    End Sub


#End Region

#Region " Indexing "

    Dim idxThread As System.Threading.Thread

    Private Sub btnIndex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIndex.Click
        ' Unlike the other steps, this button is not disabled, so each click starts another osql
        ' run.
        idxThread = New System.Threading.Thread(AddressOf idx)
        idxThread.Start()
    End Sub

    ''' <summary>
    ''' Runs osql with indices.txt from appdir against the chosen database. The text boxes are read
    ''' through FromForm because this runs on idxThread, and Label2 shows Done once osql exits.
    ''' </summary>
    Private Sub idx()
        Dim args As String = FromForm(Function() "-S" & QuoteArg(tboxServer.Text.Trim) & " -U" & QuoteArg(tboxUser.Text.Trim) & " -P" & QuoteArg(tboxPass.Text.Trim) & " -d" & QuoteArg(tboxDB.Text.Trim) & " -i""" & appdir & "indices.txt""")
        Dim idxProc As New System.Diagnostics.Process
        idxProc.StartInfo.FileName = FromForm(Function() tboxBCP.Text.Replace("bcp.exe", "osql.exe"))
        idxProc.StartInfo.Arguments = args
        idxProc.Start()
        idxProc.WaitForExit()
        OnForm(Sub() Label2.Text = "Done")
    End Sub

#End Region

#Region " Parse "
    Dim parseThread As System.Threading.Thread

    ''' <summary>
    ''' Turns fixed-width records from infile into comma-separated rows appended to outfile. It
    ''' keeps only lines whose code at column 55 starts with A, that have a non-blank name, and that
    ''' have at least one from-address. Each row holds the record id, four coordinates, four
    ''' address-range values, the zip, the zip's first three characters, the name parts, the state,
    ''' county and place, and the code. Lines must be at least 228 characters long, or Substring
    ''' throws.
    ''' </summary>
    Private Sub clean(ByVal infile As String, ByVal outfile As String, ByVal uppercase As Boolean)
        Dim i As New System.IO.StreamReader(New System.IO.FileStream(infile, IO.FileMode.Open))
        Dim o As New System.IO.StreamWriter(New System.IO.FileStream(outfile, IO.FileMode.Append))


        ' Peek returns -1 only at the end of the stream, so every line is read, including a last
        ' line with no line break.
        While i.Peek <> -1
            Dim line As String = i.ReadLine

            If uppercase Then
                line = line.ToUpper
            End If

            ' Column 55 starts the three-character code, 19–48 is the name, and 58–68 and 80–90
            ' are the left and right from-addresses.
            If line.Substring(55, 1) = "A" _
            And line.Substring(19, 30).Trim <> "" _
            And (line.Substring(58, 11) & line.Substring(80, 11)).Trim <> "" Then
                ' Set when both sides carry a non-zero zip or county and the two sides differ.
                ' This can lead to one output row per side.
                Dim sidesDiffer As Boolean = False
                ' The left zip is at columns 106–110 and the right zip at 111–115.
                Dim zipleft As String = line.Substring(106, 5).Trim
                Dim zipright As String = line.Substring(111, 5).Trim
                ' Assigning 0 stores the string "0". Later tests such as zipleft = 0 convert the
                ' string to a number, so these fields must be blank or numeric, or the comparison
                ' throws.
                If zipleft = "" Then zipleft = 0
                If zipright = "" Then zipright = 0
                ' Counties are three characters at columns 134 and 137, and states two characters
                ' at 130 and 132. Each side's state goes with that side's county.
                Dim countyleft As String = line.Substring(134, 3).Trim
                Dim countyright As String = line.Substring(137, 3).Trim
                If countyleft = "" Then countyleft = 0
                If countyright = "" Then countyright = 0
                Dim stateleft As String = line.Substring(130, 2).Trim
                Dim stateright As String = line.Substring(132, 2).Trim
                Dim tlid As String = line.Substring(5, 10).Trim
                Dim cfcc As String = line.Substring(55, 3).Trim
                Dim direction As String = line.Substring(17, 2).Trim
                Dim street As String = line.Substring(19, 30).Trim
                Dim roadtype As String = line.Substring(49, 4).Trim
                Dim directionsuffix As String = line.Substring(53, 2).Trim
                ' Hyphens are removed from house numbers, so 12-34 becomes 1234.
                Dim fraddl As String = line.Substring(58, 11).Trim.Replace("-", "")
                Dim fraddr As String = line.Substring(80, 11).Trim.Replace("-", "")
                Dim toaddl As String = line.Substring(69, 11).Trim.Replace("-", "")
                Dim toaddr As String = line.Substring(91, 11).Trim.Replace("-", "")
                ' An empty start address zeroes its end address too, so range always holds four
                ' comma-separated values.
                If fraddl = "" Then
                    fraddl = 0
                    toaddl = 0
                End If
                If fraddr = "" Then
                    fraddr = 0
                    toaddr = 0
                End If
                ' Place codes are five characters at columns 160 and 165. A blank one becomes "0",
                ' the same as zips and counties.
                Dim placeleft As String = line.Substring(160, 5).Trim
                Dim placeright As String = line.Substring(165, 5).Trim
                If placeleft = "" Then placeleft = 0
                If placeright = "" Then placeright = 0
                Dim placefips As String
                ' Numeric comparison: placefips takes placeright only when placeleft is blank or zero.
                If placeleft = 0 Then
                    placefips = placeright
                Else
                    placefips = placeleft
                End If

                Dim finalcounty As String
                Dim finalzipcode As String
                Dim finalstate As String


                ' Only plus signs are removed, so a coordinate such as -073123456 keeps its minus
                ' and +40123456 becomes 40123456.
                Dim frlong As String = line.Substring(190, 10).Trim.Replace("+", "")
                Dim frlat As String = line.Substring(200, 9).Trim.Replace("+", "")
                Dim tolong As String = line.Substring(209, 10).Trim.Replace("+", "")
                Dim tolat As String = line.Substring(219, 9).Trim.Replace("+", "")

                ' A blank or zero left zip takes the right one, and a zero right zip takes the
                ' left one. When both are set, the left wins and a mismatch is flagged. For
                ' example, 10001 and 0 gives 10001 with a single row.
                If zipleft = 0 Then
                    finalzipcode = zipright
                ElseIf zipright = 0 Then
                    finalzipcode = zipleft
                ElseIf zipleft <> zipright Then
                    sidesDiffer = True
                    finalzipcode = zipleft
                Else
                    finalzipcode = zipleft

                End If
                ' Picks the county the same way, and the state always comes from the same side as
                ' the chosen county.
                If countyleft = 0 Then
                    finalcounty = countyright
                    finalstate = stateright
                ElseIf countyright = 0 Then
                    finalcounty = countyleft
                    finalstate = stateleft
                ElseIf countyleft <> countyright Then
                    sidesDiffer = True
                    finalcounty = countyleft
                    finalstate = stateleft
                Else
                    finalcounty = countyleft
                    finalstate = stateleft
                End If
                ' Keeps only digits and commas, so signs, points and spaces vanish. Example:
                ' +40123456 and 73987654 with an empty right side give 40123456,73987654,0,0.
                Dim range As String = System.Text.RegularExpressions.Regex.Replace(fraddl & "," & toaddl & "," & fraddr & "," & toaddr, "[^\d,]", "")
                Dim writez As String
                Dim writez2 As String
                ' Two rows are written only when the sides differ and both zips are exactly five
                ' characters. For example, zips 10001 and 10002 give one row per side, each with
                ' its own state, county and place. A side holding "0" has length 1, so it falls
                ' through to the single-row case.
                If sidesDiffer And finalzipcode <> 0 And Len(zipleft) = 5 And Len(zipright) = 5 Then
                    writez = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},""{8}"",""{9}"",""{10}"",""{11}"",{12},{13},{14},""{15}""", tlid, frlong, frlat, tolong, tolat, range, zipleft, zipleft.Substring(0, 3), street, roadtype, direction, directionsuffix, stateleft, countyleft, placeleft, cfcc)
                    writez2 = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},""{8}"",""{9}"",""{10}"",""{11}"",{12},{13},{14},""{15}""", tlid, frlong, frlat, tolong, tolat, range, zipright, zipright.Substring(0, 3), street, roadtype, direction, directionsuffix, stateright, countyright, placeright, cfcc)
                    ' For SQL Server the double quotes around text fields are removed, because
                    ' bcp's character mode would load them as part of the values. Otherwise the
                    ' text fields stay quoted.
                    If dbType = "sql" Then
                        writez = writez.Replace("""", "")
                        writez2 = writez2.Replace("""", "")
                    End If
                    o.WriteLine(writez)
                    o.WriteLine(writez2)
                ElseIf finalzipcode <> 0 And Len(finalzipcode) = 5 Then
                    writez = String.Format("{0},{1},{2},{3},{4},{5},{6},{7},""{8}"",""{9}"",""{10}"",""{11}"",{12},{13},{14},""{15}""", tlid, frlong, frlat, tolong, tolat, range, finalzipcode, finalzipcode.Substring(0, 3), street, roadtype, direction, directionsuffix, finalstate, finalcounty, placefips, cfcc)
                    If dbType = "sql" Then
                        writez = writez.Replace("""", "")
                    End If
                    o.WriteLine(writez)
                Else
                    Continue While
                End If
            End If
        End While
        i.Close()
        o.Close()
    End Sub
#End Region

#Region " w/e "


    ''' <summary>
    ''' Loads the settings before any wizard page is shown, so the page handlers find vars filled.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadVars()

    End Sub

    ''' <summary>
    ''' Aborts each worker-thread field that is still alive so that no running step keeps the
    ''' process alive after the window closes. Each field has its own Try, so an error on one does
    ''' not stop the rest, and the field is then set to Nothing.
    ''' </summary>
    Private Sub Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If downThread IsNot Nothing Then
                If downThread.IsAlive Then
                    downThread.Abort()
                    downThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If parseThread IsNot Nothing Then
                If parseThread.IsAlive Then
                    parseThread.Abort()
                    parseThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If exThread IsNot Nothing Then
                If exThread.IsAlive Then
                    exThread.Abort()
                    exThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If fipsThread IsNot Nothing Then
                If fipsThread.IsAlive Then
                    fipsThread.Abort()
                    fipsThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If idxThread IsNot Nothing Then
                If idxThread.IsAlive Then
                    idxThread.Abort()
                    idxThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
        Try
            If loadThread IsNot Nothing Then
                If loadThread.IsAlive Then
                    loadThread.Abort()
                    loadThread = Nothing
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DBinfo_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBinfo.ShowFromNext
        ' Next stays off on the connection page until btnTEST_Click's test succeeds.
        Wizard1.NextEnabled = False
    End Sub



    Private Sub DBinfo_ShowFromBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBinfo.ShowFromBack
        Wizard1.NextEnabled = False
    End Sub

    Private Sub dbSelect_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles dbSelect.Paint

    End Sub

    Private Sub dbSelect_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbSelect.ShowFromNext
        ' Next stays off until one of the database-type radio buttons raises its handler.
        Wizard1.NextEnabled = False

    End Sub

    Private Sub dbSelect_ShowFromBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbSelect.ShowFromBack
        Wizard1.NextEnabled = False
        rMySql.Checked = False
        rSql.Checked = False
    End Sub

    ''' <summary>
    ''' Holds "sql", "mysql" or Nothing. clean and FipsDLandParse read it to decide on quote
    ''' stripping, and FIPSParse_CloseFromNext reads it to pick the next page.
    ''' </summary>
    Dim dbType As String
    ''' <summary>
    ''' CheckedChanged runs on both checking and unchecking, and this handler sets its value either
    ''' way.
    ''' </summary>
    Private Sub rSql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rSql.CheckedChanged
        Wizard1.NextEnabled = True
        dbType = "sql"

    End Sub

    Private Sub rMySql_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rMySql.CheckedChanged
        Wizard1.NextEnabled = True
        dbType = "mysql"

    End Sub

    Private Sub dbSelect_CloseFromNext(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles dbSelect.CloseFromNext


    End Sub
    Dim fipsThread As System.Threading.Thread
    Private Sub btnFIPSparse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFIPSparse.Click
        ' The button stays enabled, so repeated clicks start more threads, and fipsThread keeps
        ' only the latest one.
        fipsThread = New System.Threading.Thread(New System.Threading.ThreadStart(AddressOf FipsDLandParse))
        fipsThread.Start()
    End Sub


    ''' <summary>
    ''' Downloads the FIPS archive once, since an existing fips.zip is reused, extracts its txt
    ''' entries into TempFolder, and rewrites fips.txt from the fixed-width file it reads by fixed
    ''' name. Download and extraction errors are only shown, and parsing is still tried. If the
    ''' input file cannot be opened, the output is closed and the method returns before the Done
    ''' label.
    ''' </summary>
    Private Sub FipsDLandParse()
        TempFolder = vars("tempfolder").Trim
        If Not TempFolder.EndsWith("\") Then
            TempFolder &= "\"
        End If
        OnForm(Sub() lblFIPSparse.Text = "Downloading FIPS Data")
        Try
            If Not File.Exists(TempFolder & "fips.zip") Then
                Dim fipsclient As New System.Net.WebClient
                fipsclient.DownloadFile("http://geonames.usgs.gov/fips55/All_fips55.zip", TempFolder & "fips.zip")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        OnForm(Sub() lblFIPSparse.Text = "Extracting FIPS Data")
        Try
            Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip
            fz.ExtractZip(TempFolder & "fips.zip", TempFolder, "txt")
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        OnForm(Sub() lblFIPSparse.Text = "Parsing FIPS Data")
        ' FileMode.Create truncates, so each run replaces the output.
        Dim fipsfs As New FileStream(TempFolder & "fips.txt", FileMode.Create)
        Dim fipsst As New StreamWriter(fipsfs)
        Dim fipsin As StreamReader
        Try
            fipsin = New StreamReader(New FileStream(TempFolder & "AllFIPS55_20050215.txt", FileMode.Open))
        Catch ex As Exception
            fipsst.Close()
            MsgBox(ex.Message)
            Exit Sub
        End Try
        While fipsin.Peek <> -1
            Dim fipsline As String = fipsin.ReadLine
            ' Fixed-width columns: state abbreviation 0–1, place code 2–6, state code 7–8, class
            ' 13–14, name 15–66, status 67–69, last update 70–91, zip 102–106 and sort value
            ' 109–110.
            Dim state_abbr As String = fipsline.Substring(0, 2).Trim
            Dim place_fips As String = fipsline.Substring(2, 5).Trim
            Dim state_fips As String = fipsline.Substring(7, 2).Trim
            Dim class_code As String = fipsline.Substring(13, 2).Trim
            Dim placeName As String = fipsline.Substring(15, 52).Trim
            Dim fips_status As String = fipsline.Substring(67, 3).Trim
            Dim last_update As String = fipsline.Substring(70, 22).Trim
            Dim zip_code1 As String = fipsline.Substring(102, 5).Trim
            Dim zipsort As String = fipsline.Substring(109, 2).Trim
            ' A blank sort value becomes "0", so that numeric column is never empty.
            If zipsort = "" Then zipsort = "0"


            ' Lines without a zip are left out of fips.txt.
            If zip_code1 <> "" Then
                Dim writez As String = String.Format("{0},{1},""{2}"",""{3}"",""{4}"",{5},""{6}"",{7},{8}", state_abbr, place_fips, state_fips, class_code, placeName, fips_status, last_update, zip_code1, zipsort)
                ' Strips the quotes for SQL Server for the same reason as in clean. Both branches
                ' write the line.
                If dbType = "sql" Then
                    writez = writez.Replace("""", "")
                    fipsst.WriteLine(writez)
                Else
                    fipsst.WriteLine(writez)
                End If
            End If
        End While
        fipsin.Close()
        fipsst.Close()
        OnForm(Sub() lblFIPSparse.Text = "Done")
    End Sub

    Private Sub dbRadio_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dbRadio.Enter
    End Sub

#End Region

    ''' <summary>
    ''' Sets e.Page to DBinfo or MySQL depending on dbType. With no type chosen it only shows a
    ''' message and leaves e.Page unchanged.
    ''' </summary>
    Private Sub FIPSParse_CloseFromNext(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles FIPSParse.CloseFromNext
        If dbType = "sql" Then
            e.Page = Me.DBinfo
        ElseIf dbType = "mysql" Then
            e.Page = Me.MySQL
        Else
            MsgBox("Select a database type")
        End If
    End Sub


    Private Sub tboxMySQL_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tboxMySQL.TextChanged

    End Sub

    ''' <summary>
    ''' Marks the MySQL page as the last page and fills it from the MySQL.txt template in appdir.
    ''' The &lt;t1path&gt; and &lt;FIPSpath&gt; placeholders become the cleaned.txt and fips.txt
    ''' paths with forward slashes, because MySQL string literals treat a backslash as an escape.
    ''' For example, C:\tiger\cleaned.txt becomes C:/tiger/cleaned.txt.
    ''' </summary>
    Private Sub MySQL_ShowFromNext(ByVal sender As Object, ByVal e As System.EventArgs) Handles MySQL.ShowFromNext
        MySQL.IsFinishPage = True
        Dim mysqlpage As String

        Dim mysqlreader As New StreamReader(New FileStream(Me.appdir & "MySQL.txt", IO.FileMode.Open))
        mysqlpage = mysqlreader.ReadToEnd
        mysqlreader.Close()
        mysqlpage = mysqlpage.Replace("<t1path>", (Me.TempFolder & "cleaned.txt").Replace("\", "/"))
        mysqlpage = mysqlpage.Replace("<FIPSpath>", (Me.TempFolder & "fips.txt").Replace("\", "/"))
        Me.tboxMySQL.Text = mysqlpage

    End Sub

    Private Sub InfoPage2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InfoPage2.Load

    End Sub

    Private Sub MySQL_CloseFromBack(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles MySQL.CloseFromBack
        ' Back from the MySQL page goes to the database-type page.
        e.Page = dbSelect
    End Sub

    Private Sub MySQL_CloseFromNext(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles MySQL.CloseFromNext

    End Sub

    Private Sub DBinfo_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles DBinfo.Paint
    End Sub

    Private Sub DBinfo_CloseFromNext(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles DBinfo.CloseFromNext
        ' After a successful connection test, the wizard moves on to the schema page.
        e.Page = CreateSchema
    End Sub

    Private Sub CreateSchema_ShowFromBack(ByVal sender As Object, ByVal e As System.EventArgs) Handles CreateSchema.ShowFromBack

    End Sub

    Private Sub CreateSchema_CloseFromBack(ByVal sender As Object, ByVal e As Gui.Wizard.PageEventArgs) Handles CreateSchema.CloseFromBack
        ' Back from the schema page returns to the connection page.
        e.Page = DBinfo
    End Sub


End Class
