' Stand-in for the census and USGS web servers, which these machines cannot reach. The wizard
' reaches it as its HTTP proxy (http_proxy=http://127.0.0.1:PORT), so its URLs stay as they are.
' Usage: CensusServer.exe FOLDER PORT. It listens on loopback only and answers each GET for
' http://HOST/PATH with the file FOLDER/HOST/PATH (index.html for a path ending in /), or 404.
Public Module CensusServer
    Public Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(1)))
        listener.Start()
        Console.WriteLine("Serving " & args(0) & " on 127.0.0.1:" & args(1))
        Do
            Using client As TcpClient = listener.AcceptTcpClient(), stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request() As String = reader.ReadLine().Split(" "c)
                While reader.ReadLine() <> ""
                End While
                Dim url As New Uri(request(1))
                Dim file As String = Path.Combine(args(0), url.Host, url.AbsolutePath.TrimStart("/"c))
                If file.EndsWith("/") Then file &= "index.html"
                Dim body() As Byte = If(IO.File.Exists(file), IO.File.ReadAllBytes(file), New Byte() {})
                Dim head As String = If(IO.File.Exists(file), "200 OK", "404 Not Found")
                Console.WriteLine(head & " " & request(1))
                Dim header() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.1 " & head & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(header, 0, header.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
