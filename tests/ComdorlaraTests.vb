Imports System.Net
Imports System.Text
Imports com.dorlara

''' <summary>Jobs 1-4: the library's INI reader and writer, and its multipart POST.</summary>
Public Class ComdorlaraTests
    ''' <summary>
    ''' CreateDirectory keeps any existing content; each test overwrites the files it uses.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "tiger-comdorlara")).FullName

    <Fact>
    Public Sub ReadINIKeepsTrimmedSingleDelimiterLinesAndWriteINIReadsBack()
        Dim ini As String = Path.Combine(Folder, "settings.ini")
        ' Only two of these lines are kept: the padded url line, trimmed on both sides of the
        ' delimiter, and x=1. "ab" has no delimiter, "a=b=c" has two, and the empty line has none.
        File.WriteAllLines(ini, {"  url = http://example/  ", "ab", "a=b=c", "x=1", ""})
        Dim ht As Hashtable = INItoHashtable.ReadINI(ini, "=")
        Assert.Equal(2, ht.Count)
        Assert.Equal("http://example/", ht("url"))
        Assert.Equal("1", ht("x"))
        ' Writing with a different delimiter and reading back with that delimiter must give the
        ' same table.
        INItoHashtable.WriteINI(ht, ini, "|")
        Assert.Equal(ht, INItoHashtable.ReadINI(ini, "|"))
        ' Reading a file that does not exist gives an empty table and creates the file.
        Dim missing As String = Path.Combine(Folder, "missing.ini")
        File.Delete(missing)
        Assert.Empty(INItoHashtable.ReadINI(missing, "="))
        Assert.True(File.Exists(missing))
    End Sub

    ''' <summary>Starts a listener on loopback that records one request and answers "ok".</summary>
    Private Shared Function Receive(ByRef url As String) As Task(Of Tuple(Of Long, Byte()))
        ' The URL goes back through ByRef and the listener starts before the task is returned, so
        ' a post made right after finds it listening.
        url = "http://127.0.0.1:" & Ui.FreePort() & "/upload/"
        Dim listener As New HttpListener()
        listener.Prefixes.Add(url)
        listener.Start()
        ' Handles exactly one request: it records the declared Content-Length and the body bytes,
        ' answers "ok" with a fixed length and no keep-alive, then stops the listener, so each
        ' post needs a new Receive. The tests compare Item1 with the body length to check that the
        ' header matched the bytes sent.
        Return Task.Run(Function()
                                  Dim context As HttpListenerContext = listener.GetContext()
                                  Dim body As New MemoryStream()
                                  context.Request.InputStream.CopyTo(body)
                                  Dim length As Long = context.Request.ContentLength64
                                  context.Response.ContentLength64 = 2
                                  context.Response.KeepAlive = False
                                  context.Response.OutputStream.Write(Encoding.ASCII.GetBytes("ok"), 0, 2)
                                  context.Response.Close()
                                  listener.Stop()
                                  Return Tuple.Create(length, body.ToArray())
                              End Function)
    End Function

    Private Shared Function NewPost(ByVal url As String) As MultipartPost
        Dim post As New MultipartPost(url)
        ' one.bin holds a CR LF pair and a 255 byte, so the check covers bytes that look like a
        ' line break inside a part and a byte outside ASCII.
        File.WriteAllBytes(Path.Combine(Folder, "one.bin"), {0, 1, 2, 13, 10, 255})
        File.WriteAllText(Path.Combine(Folder, "two.txt"), "second file")
        post.addField("AL", "state")
        post.addFile(Path.Combine(Folder, "one.bin"), "first")
        post.addFile(Path.Combine(Folder, "two.txt"), "second")
        Return post
    End Function

    <Fact>
    Public Sub PostSendsEveryPartAndReportsProgressToLength()
        Dim url As String = Nothing
        Dim received = Receive(url)
        Dim post = NewPost(url)
        ' Keeps only the latest progress event. A value of (body length, body length) means the
        ' last report counts every byte sent.
        Dim last As Tuple(Of Integer, Integer) = Nothing
        Dim response As WebResponse = Nothing
        AddHandler post.progress_increased, Sub(sent, total) last = Tuple.Create(sent, total)
        AddHandler post.post_complete, Sub(r) response = r
        post.Post()
        Dim body() As Byte = received.Result.Item2
        Assert.Equal(received.Result.Item1, body.Length)
        Assert.Equal(Tuple.Create(body.Length, body.Length), last)
        ' The response is read right after Post returns, so the test relies on post_complete
        ' having run by then.
        Assert.Equal("ok", New StreamReader(response.GetResponseStream()).ReadToEnd())
        ' The boundary is not known in advance, so the first line of the body is taken as the
        ' delimiter line and the expected body is built around it.
        Dim boundary As String = Encoding.ASCII.GetString(body).Split({vbCrLf}, StringSplitOptions.None)(0)
        Dim expected As New MemoryStream()
        ' ASCII gives one byte per character, so text.Length is the byte count written.
        Dim add = Sub(text As String) expected.Write(Encoding.ASCII.GetBytes(text), 0, text.Length)
        add(boundary & vbCrLf & "Content-Disposition: form-data; name=""state""" & vbCrLf & vbCrLf & "AL" & vbCrLf)
        ' Both file parts carry the full local path as filename and the type
        ' application/octet-stream, and the file bytes follow the blank line directly.
        add(boundary & vbCrLf & "Content-Disposition: form-data; name=""first""; filename=""" & Path.Combine(Folder, "one.bin") & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        expected.Write({0, 1, 2, 13, 10, 255}, 0, 6)
        ' A CR LF ends each file's content before the next delimiter, and the body closes with the
        ' delimiter plus "--" and no final line break.
        add(vbCrLf & boundary & vbCrLf & "Content-Disposition: form-data; name=""second""; filename=""" & Path.Combine(Folder, "two.txt") & """" & vbCrLf & "Content-Type: application/octet-stream" & vbCrLf & vbCrLf)
        add("second file" & vbCrLf & boundary & "--")
        Assert.Equal(expected.ToArray(), body)
    End Sub

    <Fact>
    Public Sub FieldsWithoutFilesArriveAsTyped()
        ' Runs the same check once through Post and once through PostResponse, each against its
        ' own listener.
        For Each withResponse In {False, True}
            Dim url As String = Nothing
            Dim received = Receive(url)
            Dim post As New MultipartPost(url)
            post.addField("Zürich", "city")
            If withResponse Then post.PostResponse().Close() Else post.Post()
            ' Decoding as UTF-8 and matching "Zürich" shows the value is sent UTF-8 encoded. Since
            ' ü takes two bytes, the six-letter value is seven bytes, and the length check below
            ' shows Content-Length counts bytes, not characters.
            Dim body As String = Encoding.UTF8.GetString(received.Result.Item2)
            Dim boundary As String = body.Split({vbCrLf}, StringSplitOptions.None)(0)
            Assert.Equal(boundary & vbCrLf & "Content-Disposition: form-data; name=""city""" & vbCrLf & vbCrLf & "Zürich" & vbCrLf & boundary & "--", body)
            Assert.Equal(received.Result.Item1, received.Result.Item2.Length)
        Next
    End Sub

    <Fact>
    Public Sub PostResponseReturnsTheResponseToTheSameBody()
        Dim url As String = Nothing
        Dim received = Receive(url)
        ' PostResponse hands back the answer itself, with no event handlers attached.
        Dim response As WebResponse = NewPost(url).PostResponse()
        Assert.Equal("ok", New StreamReader(response.GetResponseStream()).ReadToEnd())
        ' The body ends with the second file's content, CR LF and the closing delimiter, the same
        ' layout as Post sends.
        Assert.EndsWith("second file" & vbCrLf & Encoding.ASCII.GetString(received.Result.Item2).Split({vbCrLf}, StringSplitOptions.None)(0) & "--", Encoding.ASCII.GetString(received.Result.Item2))
        Assert.Equal(received.Result.Item1, received.Result.Item2.Length)
    End Sub
End Class
