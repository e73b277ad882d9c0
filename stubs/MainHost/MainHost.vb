' Stand-in for the quiz main host's api.php, for local runs and tests: MainHost.exe PORT [DATADIR]
' serves get=auth, myGames and gamestasks on https://localhost:PORT/ from DATADIR (default: data beside
' the exe). Its certificate for localhost is made once by openssl in this user's folder (MainHost) and
' put in this user's trust store of Mono (.mono/new-certs/Trust), which the host copy checks it against.

Module MainHost
    Sub Main(args As String())
        Dim dir = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Dim cert = Certificate()
        Dim listener As New Sockets.TcpListener(IPAddress.Loopback, Integer.Parse(args(0)))
        listener.Start()
        Console.WriteLine("MainHost listening on https://localhost:" & args(0) & "/api.php, data " & dir)
        Do
            Try
                Using c = listener.AcceptTcpClient(), tls As New Security.SslStream(c.GetStream())
                    tls.AuthenticateAsServer(cert)
                    Dim reader As New StreamReader(tls)
                    Dim target = reader.ReadLine().Split(" "c)(1)
                    Do While reader.ReadLine() <> ""
                    Loop
                    Dim body As Byte()
                    Try
                        body = Answer(dir, Web.HttpUtility.ParseQueryString(New Uri("https://localhost" & target).Query))
                    Catch ex As Exception
                        body = Status("ERROR")
                    End Try
                    Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/xml; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                    tls.Write(head, 0, head.Length)
                    tls.Write(body, 0, body.Length)
                End Using
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Function Certificate() As X509Certificate2
        Dim home = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        Dim folder = Path.Combine(home, "MainHost")
        If Not File.Exists(Path.Combine(folder, "localhost.pfx")) Then
            Directory.CreateDirectory(folder)
            OpenSsl(folder, "req -x509 -newkey rsa:2048 -nodes -keyout localhost.key -out localhost.crt -days 3650 -subj ""/CN=localhost/O=MainHost stand-in"" -addext basicConstraints=critical,CA:FALSE -addext subjectAltName=DNS:localhost")
            ' Mono reads PKCS#12 with the older ciphers only.
            OpenSsl(folder, "pkcs12 -export -in localhost.crt -inkey localhost.key -out localhost.pfx -passout pass: -keypbe PBE-SHA1-3DES -certpbe PBE-SHA1-3DES -macalg sha1")
        End If
        Dim trust = Path.Combine(home, ".mono", "new-certs", "Trust")
        Directory.CreateDirectory(trust)
        File.Copy(Path.Combine(folder, "localhost.crt"), Path.Combine(trust, OpenSsl(folder, "x509 -subject_hash -noout -in localhost.crt").Trim() & ".0"), True)
        Return New X509Certificate2(Path.Combine(folder, "localhost.pfx"), "")
    End Function

    Function OpenSsl(folder As String, arguments As String) As String
        Dim p = Process.Start(New ProcessStartInfo("openssl", arguments) With {.WorkingDirectory = folder, .UseShellExecute = False, .RedirectStandardOutput = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    Function Status(s As String) As Byte()
        Return Xml(New XElement("root", New XElement("status", s)))
    End Function

    Function Xml(root As XElement) As Byte()
        Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""utf-8""?>" & vbLf & root.ToString())
    End Function

    Function Answer(dir As String, q As Specialized.NameValueCollection) As Byte()
        Dim user = XDocument.Load(Path.Combine(dir, "users.xml")).Root.Elements("user").FirstOrDefault(Function(u) u.Element("token").Value = q("token"))
        If user Is Nothing Then Return Status("DENIED")
        Dim games = XDocument.Load(Path.Combine(dir, "games.xml")).Root.Elements("game").Where(Function(g) g.Element("owner").Value = user.Element("id").Value)
        Select Case q("get")
            Case "auth"
                Return Xml(New XElement("root", New XElement("status", "OK"), New XElement("user", user.Elements().Where(Function(e) e.Name <> "token"))))
            Case "myGames"
                Return Xml(New XElement("root", New XElement("status", "OK"), New XElement("games", games.Select(Function(g) New XElement("game", g.Element("id"), g.Element("name"), g.Element("info"), g.Element("status"))))))
            Case "gamestasks"
                Dim game = games.FirstOrDefault(Function(g) g.Element("id").Value = q("id"))
                If game Is Nothing Then Return Status("ERROR")
                Dim pack = Path.Combine(dir, "game" & game.Element("id").Value & ".xml")
                If Not File.Exists(pack) OrElse Not XDocument.Load(pack).Descendants("task").Any() Then Return Status("ERROR")
                Return File.ReadAllBytes(pack)
        End Select
        Return Status("ERROR")
    End Function
End Module
