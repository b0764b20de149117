Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the program's own form as a user would: its buttons, its pages, its message boxes.</summary>
Module Ui
    ''' <summary>The test's output folder, which holds the program's files; under the test host the program's own folder is elsewhere.</summary>
    Friend ReadOnly Bin As String = AppDomain.CurrentDomain.BaseDirectory

    ''' <summary>Writes config.ini beside the program, with the scripts it runs.</summary>
    Sub Config(ByVal tempfolder As String, Optional ByVal bcppath As String = "")
        For Each name In {"TigerSchema.sql", "indices.txt", "MySQL.txt"}
            If File.Exists(Path.Combine(Bin, name)) Then File.Copy(Path.Combine(Bin, name), Path.Combine(Application.StartupPath, name), True)
        Next
        File.WriteAllText(Path.Combine(Application.StartupPath, "config.ini"), "tempfolder|" & tempfolder & vbLf & "bcppath|" & bcppath & vbLf & "dblatest|TigerSchema.sql" & vbLf)
    End Sub

    ''' <summary>Creates the form as Sub Main does and shows it, so Main_Load reads config.ini. A worker thread that touches a control directly throws.</summary>
    Function Start() As Tiger_Install.Main
        Control.CheckForIllegalCrossThreadCalls = True
        Dim f As New Tiger_Install.Main()
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>Clicks the button with this text, wherever it stands on the form.</summary>
    Sub Press(ByVal parent As Control, ByVal text As String)
        For Each c As Control In parent.Controls
            If TypeOf c Is Button AndAlso c.Text = text Then
                DirectCast(c, Button).PerformClick()
                Application.DoEvents()
                Return
            End If
            If c.HasChildren Then Press(c, text)
        Next
    End Sub

    Function FreePort() As Integer
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
        probe.Stop()
    End Function

    Function Member(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>Keeps the form's messages flowing until the condition holds.</summary>
    Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 60)
        Dim limit As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > limit Then Throw New TimeoutException()
            Application.DoEvents()
            Thread.Sleep(20)
        End While
    End Sub
End Module

''' <summary>Answers each message box that comes up, on any thread, with the next answer given; records its text.</summary>
Class Answers
    Implements IDisposable
    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly queue As Queue(Of DialogResult)
    Private ReadOnly given As New Dictionary(Of Form, DialogResult)
    Private running As Boolean = True

    ''' <summary>Mono's message box, shown from a worker thread, disables the program's form from that thread, so the cross-thread check is off while boxes are answered.</summary>
    Sub New(ByVal ParamArray answers() As DialogResult)
        Control.CheckForIllegalCrossThreadCalls = False
        queue = New Queue(Of DialogResult)(answers)
        Dim t As New Thread(AddressOf Watch) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>Gives each box its answer until it closes: a box that is not modal yet ignores it.</summary>
    Private Sub Watch()
        While running
            Try
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                        If Not given.ContainsKey(f) Then
                            SyncLock Seen
                                Seen.Add(CStr(Member(f, "msgbox_text")))
                            End SyncLock
                            given(f) = If(queue.Count > 0, queue.Dequeue(), DialogResult.OK)
                        End If
                        Dim answer As DialogResult = given(f)
                        f.BeginInvoke(Sub() f.DialogResult = answer)
                    End If
                Next
            Catch ex As InvalidOperationException
            End Try
            Thread.Sleep(50)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        running = False
        Control.CheckForIllegalCrossThreadCalls = True
    End Sub
End Class
