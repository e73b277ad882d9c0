' Stand-in for the quiz main host's api.php, for local runs and tests: MainHost.exe PORT [DATADIR]
' serves get=auth, myGames and gamestasks on http://127.0.0.1:PORT/ from DATADIR (default: data beside the exe).

Module MainHost
    Sub Main(args As String())
        Dim dir = If(args.Length > 1, args(1), Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data"))
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        listener.Start()
        Console.WriteLine("MainHost listening on http://127.0.0.1:" & args(0) & "/api.php, data " & dir)
        Do
            Dim c = listener.GetContext()
            Dim body As Byte()
            Try
                body = Answer(dir, c.Request.QueryString)
            Catch ex As Exception
                body = Status("ERROR")
            End Try
            c.Response.ContentType = "text/xml; charset=utf-8"
            c.Response.ContentLength64 = body.Length
            c.Response.OutputStream.Write(body, 0, body.Length)
            c.Response.Close()
        Loop
    End Sub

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
