' Stand-in for the audio service's API host, api.soundcloud.com, which these machines cannot reach.
' It is an HTTP proxy on 127.0.0.1 (the program reaches it through http_proxy): it answers plain
' "GET http://api.soundcloud.com/..." requests, and "CONNECT api.soundcloud.com:443" tunnels over TLS
' with the certificate it is given. Every other host gets 502.
' Its answers are computed from a folder: each subfolder is an account, named as a user types it,
' and each file in it is a track, titled by its file name less the extension. Accounts are numbered
' from 100, and tracks after the last account, so that no track id equals an account id.
' Usage: ApiHost.exe PORT FOLDER CERTIFICATE.pfx
Module ApiHost
    Private Const Host As String = "api.soundcloud.com"
    Private folder As String
    Private certificate As X509Certificate2

    Sub Main(ByVal args As String())
        folder = args(1)
        certificate = New X509Certificate2(args(2), "")
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("API host stand-in listening on 127.0.0.1:" & args(0) & ", serving " & folder)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Threading.ThreadPool.QueueUserWorkItem(Sub(state) Serve(client))
        Loop
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Try
                Dim stream As Stream = client.GetStream()
                Dim request As String() = ReadRequestLine(stream)
                If request(0) = "CONNECT" AndAlso request(1) = Host & ":443" Then
                    Dim established As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                    stream.Write(established, 0, established.Length)
                    Dim tls As New SslStream(stream)
                    tls.AuthenticateAsServer(certificate)
                    Reply(tls, ReadRequestLine(tls)(1))
                    tls.Close()
                ElseIf request(0) = "GET" AndAlso request(1).StartsWith("http://" & Host & "/") Then
                    Reply(stream, request(1).Substring(("http://" & Host).Length))
                Else
                    Answer(stream, "502 Bad Gateway", Encoding.UTF8.GetBytes("Only " & Host & " is served here."))
                End If
            Catch ex As Exception
                Console.WriteLine("API host stand-in: " & ex.Message)
            End Try
        End Using
    End Sub

    ''' <summary>Reads a request's head and returns the words of its first line.</summary>
    Private Function ReadRequestLine(ByVal stream As Stream) As String()
        Dim head As New StringBuilder()
        Do Until head.ToString().EndsWith(vbCrLf & vbCrLf)
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Throw New IOException("The request ended early.")
            head.Append(ChrW(b))
        Loop
        Return head.ToString().Split({vbCrLf}, StringSplitOptions.None)(0).Split(" "c)
    End Function

    ''' <summary>Answers a path and query of the API host from the folder.</summary>
    Private Sub Reply(ByVal stream As Stream, ByVal target As String)
        Dim parts As String() = target.Split({"?"c}, 2)
        Dim query As New Dictionary(Of String, String)
        If parts.Length > 1 Then
            For Each pair As String In parts(1).Split("&"c)
                Dim kv As String() = pair.Split({"="c}, 2)
                query(kv(0)) = Uri.UnescapeDataString(If(kv.Length > 1, kv(1), ""))
            Next
        End If
        Dim path As String() = parts(0).Trim("/"c).Split("/"c)

        ' Numbering: accounts from 100 in name order, then their tracks in the same order.
        Dim accounts As String() = Directory.GetDirectories(folder)
        Array.Sort(accounts, StringComparer.Ordinal)
        Dim tracks As New List(Of String())  ' account id, track id, file
        Dim nextId As Integer = 99 + accounts.Length
        For i As Integer = 0 To accounts.Length - 1
            Dim files As String() = Directory.GetFiles(accounts(i))
            Array.Sort(files, StringComparer.Ordinal)
            For Each file As String In files
                nextId += 1
                tracks.Add({CStr(100 + i), CStr(nextId), file})
            Next
        Next

        Dim body As String = Nothing
        If path.Length = 1 AndAlso path(0) = "resolve.json" AndAlso query.ContainsKey("url") Then
            Dim name As String = query("url").Replace("http://soundcloud.com/", "")
            Dim index As Integer = Array.FindIndex(accounts, Function(a) IO.Path.GetFileName(a) = name)
            ' The redirect to the account, as a JSON status, the form that _status_code_map and _status_format ask for.
            If index >= 0 Then body = "{""status"":""302 - Found"",""location"":""https://" & Host & "/users/" & (100 + index) & """}"
        ElseIf path.Length = 3 AndAlso path(0) = "users" AndAlso path(2) = "tracks" Then
            Dim user, limit As Integer
            If Not query.ContainsKey("limit") OrElse Not Integer.TryParse(query("limit"), limit) Then limit = 50
            Dim listed As New List(Of String)
            For Each t As String() In tracks
                If t(0) = path(1) AndAlso listed.Count < limit Then
                    listed.Add("{""type"":""type1"",""title"":""" & JsonText(IO.Path.GetFileNameWithoutExtension(t(2))) & """,""id"":" & t(1) &
                               ",""created_at"":""" & File.GetLastWriteTimeUtc(t(2)).ToString("yyyy\/MM\/dd HH:mm:ss +0000") & """}")
                End If
            Next
            If Integer.TryParse(path(1), user) AndAlso user >= 100 AndAlso user < 100 + accounts.Length Then body = "[" & String.Join(",", listed) & "]"
        ElseIf path.Length >= 2 AndAlso path(0) = "tracks" Then
            Dim id As String = path(1).Replace(".json", "")
            Dim track As String() = tracks.Find(Function(t) t(1) = id)
            If track IsNot Nothing AndAlso path.Length = 2 AndAlso path(1).EndsWith(".json") Then
                body = "{""id"":" & id & ",""title"":""" & JsonText(IO.Path.GetFileNameWithoutExtension(track(2))) &
                       """,""stream_url"":""https:\/\/" & Host & "\/tracks\/" & id & "\/stream""}"
            ElseIf track IsNot Nothing AndAlso path.Length = 3 AndAlso path(2) = "stream" Then
                Answer(stream, "200 OK", File.ReadAllBytes(track(2)))
                Return
            End If
        End If
        If body Is Nothing Then
            Answer(stream, "404 Not Found", Encoding.UTF8.GetBytes("Not found: " & target))
        Else
            Answer(stream, "200 OK", Encoding.UTF8.GetBytes(body))
        End If
    End Sub

    Private Function JsonText(ByVal text As String) As String
        Return text.Replace("\", "\\").Replace("""", "\""")
    End Function

    Private Sub Answer(ByVal stream As Stream, ByVal status As String, ByVal body As Byte())
        Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(head, 0, head.Length)
        stream.Write(body, 0, body.Length)
        stream.Flush()
    End Sub
End Module
