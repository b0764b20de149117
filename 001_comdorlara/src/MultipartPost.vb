' Builds a multipart/form-data HTTP POST from text fields and files queued on the instance, then
' streams it to URL while reporting progress. Post and PostResponse run the same steps: encode all
' fields as one block, encode a header per file, open every file to add its size, set
' ContentLength to the byte total, then write fields, each header and file, and the closing
' boundary. Post passes the response to post_complete, while PostResponse returns it. Both share
' progress and length with send_prog, so the two copies of the body logic must stay in step.
Imports System.Net
Imports System.Text
Imports System.IO

Public Class MultipartPost

    Public URL As String

    Private DefaultCopyBufferLength As Long = 8192
    Private DefaultDownloadBufferLength As Long = 65536
    Private DefaultUploadFileContentType As String = "application/octet-stream"

    Private UploadFileContentType As String = "multipart/form-data"
    Private UploadValuesContentType As String = "application/x-www-form-urlencoded"

    Private fields As Specialized.NameValueCollection
    Private files As Specialized.NameValueCollection
    ''' <summary>
    ''' The boundary is fixed when the instance is created, so every post from one instance uses the
    ''' same marker.
    ''' </summary>
    Private boundary As String = "---------------------" + DateTime.Now.Ticks.ToString("x")

    ''' <summary>
    ''' progress counts body bytes written so far and length the total body size; each post resets
    ''' both, and send_prog passes both to progress_increased.
    ''' </summary>
    Public progress As Integer = 0
    Public length As Integer = 0

    Public Event post_complete(response As WebResponse)
    Public Event progress_increased(CurrentProgress As Integer, CurrentMaximum As Integer)

    Sub New()
        fields = New Specialized.NameValueCollection()
        files = New Specialized.NameValueCollection()

    End Sub
    Sub New(PostURL As String)
        fields = New Specialized.NameValueCollection()
        files = New Specialized.NameValueCollection()

        URL = PostURL

    End Sub

    Public Sub addFile(Path As String, FieldName As String)
        files.Add(FieldName, Path)
    End Sub
    ''' <summary>
    ''' NameValueCollection keeps insertion order, and a second value under an existing name is
    ''' joined to the first as one comma-separated entry rather than sent as a separate part.
    ''' </summary>
    Public Sub addField(Value As String, FieldName As String)
        fields.Add(FieldName, Value)
    End Sub
    Public Sub Post()

        ' The leading CRLF ends the last file's content, because file parts are written without a
        ' trailing line break. Without files, the last field already ends in CRLF.
        Dim boundaryBytes As Byte() = Encoding.ASCII.GetBytes(If(files.Count > 0, ControlChars.CrLf, "") & "--" + boundary + "--")

        'DO NON FILE STUFF FIRST
        Dim NonFileFields As String = ""
        For i = 0 To fields.Count - 1

            ' Each field part ends in CRLF, so the next boundary or file header can follow
            ' directly.
            NonFileFields += "--" + boundary + ControlChars.CrLf + "Content-Disposition: form-data; name=""" + fields.GetKey(i) + """" + ControlChars.CrLf + ControlChars.CrLf + fields(i) + ControlChars.CrLf
        Next
        Dim NonFileBytes As Byte() = Encoding.UTF8.GetBytes(NonFileFields)
        ' UTF-8 may take several bytes for one character, so lengths are counted in bytes. File
        ' headers and file sizes are added below; the total must equal every byte written.
        length = NonFileBytes.Length + boundaryBytes.Length
        progress = 0

        ' A two-dimensional array with a single column holds one header byte array per file,
        ' indexed (i, 0).
        Dim fileheadBytes = New Byte(files.Count - 1, 0)() {}

        Dim filehead = ""
        For i = 0 To files.Count - 1
            ' Headers after the first start with CRLF to end the previous file's content; the
            ' filename sent is the path exactly as passed to addFile.
            filehead = If(i > 0, ControlChars.CrLf, "") + "--" + boundary + ControlChars.CrLf + "Content-Disposition: form-data; name=""" + files.GetKey(i) + """; filename=""" + files(i) + """" + ControlChars.CrLf
            filehead += "Content-Type: " + DefaultUploadFileContentType + ControlChars.CrLf + ControlChars.CrLf

            fileheadBytes(i, 0) = Encoding.UTF8.GetBytes(filehead)
            length += fileheadBytes(i, 0).Length
        Next

        Dim FileStreams = New FileStream(files.Count - 1) {}
        For i = 0 To files.Count - 1
            ' Every file is opened before the request exists so its size can go into
            ' ContentLength; each stays open until its content is copied.
            FileStreams(i) = New FileStream(files(i), FileMode.Open, FileAccess.Read)
            ' Example: 120 field bytes, a 40-byte closing boundary, one 180-byte header and a
            ' 1000-byte file give length 1340, which must equal the bytes written below. CInt
            ' throws OverflowException once the total passes Integer.MaxValue.
            length = CInt(length + FileStreams(i).Length)
        Next

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
        request.ContentType = UploadFileContentType + "; boundary=" + boundary
        request.Method = "POST"
        request.ContentLength = length
        Dim requestStream As Stream = request.GetRequestStream()

        requestStream.Write(NonFileBytes, 0, NonFileBytes.Length)
        progress += NonFileBytes.Length
        send_prog()

        For i = 0 To files.Count - 1
            'Add first bit per file
            requestStream.Write(fileheadBytes(i, 0), 0, fileheadBytes(i, 0).Length)
            ' No event follows a header; the next progress_increased comes with the first file
            ' chunk or, for an empty file, the closing boundary.
            progress += fileheadBytes(i, 0).Length

            'Add file contents
            Dim buffer As Byte() = New Byte(CInt(Math.Min(DefaultCopyBufferLength, length))) {}

            ' Starting at -1 enters the loop; Read returns 0 at end of file, which ends it.
            Dim bytesRead As Integer = -1
            While bytesRead <> 0
                bytesRead = FileStreams(i).Read(buffer, 0, buffer.Length)
                If bytesRead <> 0 Then
                    requestStream.Write(buffer, 0, bytesRead)
                    progress += bytesRead
                    send_prog()
                End If
            End While
            FileStreams(i).Close()
        Next

        requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)
        progress += boundaryBytes.Length
        send_prog()
        ' Closing the request stream finishes the body before GetResponse waits for the reply.
        requestStream.Close()
        Dim response As WebResponse = request.GetResponse()
        ' The response is not closed here, so handlers must close it.
        RaiseEvent post_complete(response)
    End Sub
    Public Function PostResponse() As WebResponse

        Dim boundaryBytes As Byte() = Encoding.ASCII.GetBytes(If(files.Count > 0, ControlChars.CrLf, "") & "--" + boundary + "--")

        'DO NON FILE STUFF FIRST
        Dim NonFileFields As String = ""
        For i = 0 To fields.Count - 1

            NonFileFields += "--" + boundary + ControlChars.CrLf + "Content-Disposition: form-data; name=""" + fields.GetKey(i) + """" + ControlChars.CrLf + ControlChars.CrLf + fields(i) + ControlChars.CrLf
        Next
        Dim NonFileBytes As Byte() = Encoding.UTF8.GetBytes(NonFileFields)
        length = NonFileBytes.Length + boundaryBytes.Length
        progress = 0

        Dim fileheadBytes = New Byte(files.Count - 1, 0)() {}

        Dim filehead = ""
        For i = 0 To files.Count - 1
            filehead = If(i > 0, ControlChars.CrLf, "") + "--" + boundary + ControlChars.CrLf + "Content-Disposition: form-data; name=""" + files.GetKey(i) + """; filename=""" + files(i) + """" + ControlChars.CrLf
            filehead += "Content-Type: " + DefaultUploadFileContentType + ControlChars.CrLf + ControlChars.CrLf

            fileheadBytes(i, 0) = Encoding.UTF8.GetBytes(filehead)
            length += fileheadBytes(i, 0).Length
        Next

        Dim FileStreams = New FileStream(files.Count - 1) {}
        For i = 0 To files.Count - 1
            FileStreams(i) = New FileStream(files(i), FileMode.Open, FileAccess.Read)
            length = CInt(length + FileStreams(i).Length)
        Next

        Dim request As HttpWebRequest = DirectCast(WebRequest.Create(URL), HttpWebRequest)
        request.ContentType = UploadFileContentType + "; boundary=" + boundary
        request.Method = "POST"
        request.ContentLength = length
        Dim requestStream As Stream = request.GetRequestStream()

        requestStream.Write(NonFileBytes, 0, NonFileBytes.Length)
        progress += NonFileBytes.Length
        send_prog()

        For i = 0 To files.Count - 1
            'Add first bit per file
            requestStream.Write(fileheadBytes(i, 0), 0, fileheadBytes(i, 0).Length)
            progress += fileheadBytes(i, 0).Length

            'Add file contents
            Dim buffer As Byte() = New Byte(CInt(Math.Min(DefaultCopyBufferLength, length))) {}

            Dim bytesRead As Integer = -1
            While bytesRead <> 0
                bytesRead = FileStreams(i).Read(buffer, 0, buffer.Length)
                If bytesRead <> 0 Then
                    requestStream.Write(buffer, 0, bytesRead)
                    progress += bytesRead
                    send_prog()
                End If
            End While
            FileStreams(i).Close()
        Next

        requestStream.Write(boundaryBytes, 0, boundaryBytes.Length)
        progress += boundaryBytes.Length
        send_prog()
        requestStream.Close()
        ' The caller owns the returned response and must close it.
        Return request.GetResponse()


    End Function
    Private Sub send_prog()
        RaiseEvent progress_increased(progress, length)
    End Sub
End Class
