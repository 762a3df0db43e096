' STAND-IN for the game's map server, which cannot be had here. It is not the real server: a small
' HTTPS server on 127.0.0.1 that answers GET /Fort/MapReader.php with the lines of a map text file,
' for the one user name and password given on its command line, and with 401 and a Basic challenge
' when the credentials are missing or wrong. MIMAP reaches it through http_proxy (see README.md):
' the client asks this port for a tunnel (CONNECT), and the stand-in answers inside it as the map
' server, over TLS with the certificate in CERTIFICATE (a PKCS#12 file with no password).
' Usage: mono MapServer.exe PORT USER PASSWORD MAPFILE CERTIFICATE [DELAY]
' DELAY, in milliseconds, is waited after each 1 KB of the reply, as a slow line would.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Net.Sockets
Imports System.Security.Cryptography.X509Certificates
Imports System.Text

Module MapServer
    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        Dim certificate As New X509Certificate2(args(4), "")
        listener.Start()
        Console.WriteLine("Map server stand-in on 127.0.0.1:" & args(0))
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Call New Threading.Thread(Sub() Serve(client, args, certificate)) With {.IsBackground = True}.Start()
        Loop
    End Sub

    ''' <summary>Answers the requests of one connection, which the client may keep open.</summary>
    Private Sub Serve(client As TcpClient, args As String(), certificate As X509Certificate2)
        Dim expected As String = "Basic " & Convert.ToBase64String(Encoding.UTF8.GetBytes(args(1) & ":" & args(2)))
        Using connection As TcpClient = client, tunnel As NetworkStream = client.GetStream()
            Dim stream As Stream = tunnel
            Dim secure As Boolean = False
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            ' A client that refuses the certificate, or drops the connection, ends only this
            ' connection.
            Try
                Dim line As String = reader.ReadLine()
                While line IsNot Nothing
                    Dim request As String() = (line & "  ").Split(" "c)
                    Dim authorization As String = Nothing
                    Dim header As String = reader.ReadLine()
                    While Not String.IsNullOrEmpty(header)
                        If header.StartsWith("Authorization:", StringComparison.OrdinalIgnoreCase) Then authorization = header.Substring(14).Trim()
                        header = reader.ReadLine()
                    End While

                    If request(0) = "CONNECT" Then
                        ' The tunnel is granted, and the rest of the connection is TLS.
                        Dim granted As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 Connection established" & vbCrLf & vbCrLf)
                        tunnel.Write(granted, 0, granted.Length)
                        Dim tls As New SslStream(tunnel)
                        tls.AuthenticateAsServer(certificate)
                        Console.WriteLine("CONNECT " & request(1) & " -> TLS")
                        stream = tls
                        secure = True
                        reader = New StreamReader(stream, Encoding.ASCII)
                        line = reader.ReadLine()
                        Continue While
                    End If

                    ' Through a proxy the target is an absolute URI; asked directly it is a path.
                    Dim target As String = request(1)
                    Dim path As String = If(Uri.IsWellFormedUriString(target, UriKind.Absolute), New Uri(target).AbsolutePath, target.Split("?"c)(0))
                    Dim status As String = "200 OK"
                    Dim extra As String = ""
                    Dim body As String = ""
                    ' Like an HTTPS-only server, it has no map for a request outside TLS.
                    If request(0) <> "GET" OrElse path <> "/Fort/MapReader.php" OrElse Not secure Then
                        status = "404 Not Found"
                    ElseIf authorization <> expected Then
                        status = "401 Unauthorized"
                        extra = "WWW-Authenticate: Basic realm=""Fort""" & vbCrLf
                    Else
                        body = File.ReadAllText(args(3))
                    End If
                    Console.WriteLine(request(0) & " " & target & " -> " & status)

                    Dim content As Byte() = Encoding.GetEncoding("ISO-8859-1").GetBytes(body)
                    Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & extra & "Content-Type: text/html" & vbCrLf & "Content-Length: " & content.Length & vbCrLf & vbCrLf)
                    stream.Write(head, 0, head.Length)
                    For offset As Integer = 0 To content.Length - 1 Step 1024
                        stream.Write(content, offset, Math.Min(1024, content.Length - offset))
                        If args.Length > 5 Then Threading.Thread.Sleep(Integer.Parse(args(5)))
                    Next
                    line = reader.ReadLine()
                End While
            Catch ex As Exception
                Console.WriteLine("connection ended: " & ex.Message)
            End Try
        End Using
    End Sub
End Module
