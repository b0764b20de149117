Imports System.IO

Public Class INItoHashtable
    Private Sub New()
    End Sub
    ''' <summary>
    ''' A missing file is created empty and gives an empty table. Lines of two characters or fewer
    ''' are skipped. Only lines with exactly one delimiter are kept, so "a=b=c" is dropped. A
    ''' repeated key makes Hashtable.Add throw.
    ''' </summary>
    Public Shared Function ReadINI(ByVal src As String, ByVal delimiter As String) As Hashtable
        'This Function Reads in a standard INI file format and returns a hashtable
        'Specify a the standard 'INI file format' as src (required)
        'Specify the Delimiter as delimiter ("=" for example) (required)

        Dim Strng As String
        Dim line() As String
        Dim stream As Stream = File.Open(src, FileMode.OpenOrCreate)
        Dim myFile As New StreamReader(stream)
        Dim INIht As New Hashtable
        Try
            Do While myFile.Peek > -1
                Strng = myFile.ReadLine
                Strng = Trim(Strng)
                If Len(Strng) > 2 Then
                    line = Split(Strng, delimiter)
                    If UBound(line) = 1 Then
                        INIht.Add(Trim(line(0)), Trim(line(1)))
                    End If
                End If
            Loop
        Finally
            myFile.Close()
            stream.Close()
        End Try
        Return INIht
    End Function
    ''' <summary>
    ''' Replaces any existing file. Entries are written in Hashtable enumeration order, not
    ''' insertion order.
    ''' </summary>
    Public Shared Sub WriteINI(ByVal ht As Hashtable, ByVal Destination As String, ByVal delimiter As String)
        'This Function Writes out a standard INI file format from a hashtable
        'Specify the value name/value pairs (Strings only) in ht
        'Specify the target file as destination (required)
        'Specify the Delimiter as delimiter ("=" for example) (required)

        Dim stream As Stream = File.Open(Destination, FileMode.Create, FileAccess.Write)
        Dim myFile As New StreamWriter(stream)
        For Each Key In ht.Keys
            myFile.WriteLine(Key.ToString + delimiter & ht(Key))
        Next
        myFile.Close()
        stream.Close()

    End Sub
End Class
