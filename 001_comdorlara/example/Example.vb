Imports com.dorlara

''' <summary>
''' Reads an INI file (url=..., file=..., and any other keys as fields), posts the fields and the
''' file as one multipart/form-data POST, first with Post and then with PostResponse, and writes
''' the answers back into the INI file. Usage: Example.exe [example.ini]
''' </summary>
Module Example
    Sub Main(ByVal args() As String)
        Dim ini As String = If(args.Length > 0, args(0), "example.ini")
        Dim settings As Hashtable = INItoHashtable.ReadINI(ini, "=")

        Dim post As MultipartPost = NewPost(settings)
        AddHandler post.progress_increased, Sub(sent, total) Console.WriteLine("sent " & sent & " of " & total & " bytes")
        AddHandler post.post_complete, Sub(response) settings("post") = Answer(response)
        post.Post()
        settings("postresponse") = Answer(NewPost(settings).PostResponse())

        INItoHashtable.WriteINI(settings, ini, "=")
    End Sub

    Private Function NewPost(ByVal settings As Hashtable) As MultipartPost
        Dim post As New MultipartPost(settings("url"))
        For Each key As String In settings.Keys
            If key = "file" Then
                post.addFile(settings(key), key)
            ElseIf key <> "url" AndAlso key <> "post" AndAlso key <> "postresponse" Then
                post.addField(settings(key), key)
            End If
        Next
        Return post
    End Function

    Private Function Answer(ByVal response As Net.WebResponse) As String
        Dim status As String = CInt(CType(response, Net.HttpWebResponse).StatusCode) & " " & CType(response, Net.HttpWebResponse).StatusDescription
        response.Close()
        Console.WriteLine("answer: " & status)
        Return status
    End Function
End Module
