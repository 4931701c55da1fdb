' Stand-in for the two servers the add-in talks to and that are not to be had here: the data
' service (www.dataservice.example/smartdata/api: newest version, a KEY's upload info) and the
' translation service (fanyi.youdao.com/translate). One HTTP server on 127.0.0.1, reached as the
' add-in's proxy, so each request line holds the absolute URL.
' usage: DataService <port> <data folder>. The folder holds "version", keys/<KEY> (the KEY's
' lines) and glossary.txt ("中文=english" lines).
Public Module DataService
    Function Main(ByVal args As String()) As Integer
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Serve(listener, args(1))
        Return 0
    End Function

    Public Sub Serve(ByVal listener As Sockets.TcpListener, ByVal folder As String)
        Do
            Using client As Sockets.TcpClient = listener.AcceptTcpClient(), stream As Sockets.NetworkStream = client.GetStream()
                Dim request() As String = ReadLine(stream).Split(" "c)
                Dim length As Integer = 0
                Dim header As String = ReadLine(stream)
                Do While header <> ""
                    If header.ToLowerInvariant().StartsWith("content-length:") Then length = CInt(header.Substring(15))
                    header = ReadLine(stream)
                Loop
                Dim body(length - 1) As Byte
                Dim got As Integer = 0
                Do While got < length
                    got += stream.Read(body, got, length - got)
                Loop
                Dim form As Specialized.NameValueCollection = Web.HttpUtility.ParseQueryString(Text.Encoding.UTF8.GetString(body))
                Dim reply() As Byte = Text.Encoding.UTF8.GetBytes(Answer(New Uri(request(1)), form, folder))
                Dim head As String = "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf &
                    "Content-Length: " & reply.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
                stream.Write(Text.Encoding.ASCII.GetBytes(head), 0, head.Length)
                stream.Write(reply, 0, reply.Length)
            End Using
        Loop
    End Sub

    Private Function ReadLine(ByVal stream As Stream) As String
        Dim line As New List(Of Byte)
        Dim b As Integer = stream.ReadByte()
        Do While b >= 0 AndAlso b <> 10
            If b <> 13 Then line.Add(CByte(b))
            b = stream.ReadByte()
        Loop
        Return Text.Encoding.UTF8.GetString(line.ToArray())
    End Function

    Private Function Answer(ByVal url As Uri, ByVal form As Specialized.NameValueCollection, ByVal folder As String) As String
        If url.AbsolutePath = "/translate" Then
            Dim chinese As String = form("i")
            Dim english As String = chinese
            For Each entry As String In File.ReadAllLines(Path.Combine(folder, "glossary.txt"))
                If entry.StartsWith(chinese & "=") Then english = entry.Substring(chinese.Length + 1)
            Next
            Return "{""type"":""ZH_CN2EN"",""errorCode"":0,""translateResult"":[[{""src"":""" & chinese & """,""tgt"":""" & english & """}]]}" & vbLf
        End If
        Select Case Web.HttpUtility.ParseQueryString(url.Query)("i")
            Case "version"
                Return File.ReadAllText(Path.Combine(folder, "version")).Trim()
            Case "upload"
                Dim keyFile As String = Path.Combine(folder, "keys", Path.GetFileName(form("key")))
                If form("key") = "" OrElse Not File.Exists(keyFile) Then Return ""
                Return String.Join(vbCrLf, File.ReadAllLines(keyFile))
        End Select
        Return ""
    End Function
End Module
