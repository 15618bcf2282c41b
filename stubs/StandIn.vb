' Stand-in for the online series catalogue (TheTVDB's XML API) and for the maker's version file,
' which cannot be reached here. It listens on 127.0.0.1 only and answers proxy-style requests
' ("GET http://host/path HTTP/1.1"), so the programs reach it through the http_proxy setting with
' their own addresses unchanged. Every answer is computed from the request and the files in
' stubs/catalogue (one <Data> file per series, read again on every request) and stubs/lastversion.txt.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Public Module StandIn

    Public DataFolder As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))

    ''' <summary>Usage: CatalogueStandIn.exe [port] [stubs folder]. Serves until the process ends.</summary>
    Public Sub Main(args As String())
        If args.Length > 1 Then DataFolder = args(1)
        Dim listener = Start(If(args.Length > 0, CInt(args(0)), 8089))
        Console.WriteLine("Catalogue stand-in on http://127.0.0.1:" & CType(listener.LocalEndpoint, IPEndPoint).Port & "/ serving " & DataFolder)
        Thread.Sleep(Timeout.Infinite)
    End Sub

    ''' <summary>Starts listening on 127.0.0.1 (port 0 picks a free one) and answers on background threads.</summary>
    Public Function Start(port As Integer) As TcpListener
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Dim loopThread As New Thread(Sub()
                                         Do
                                             Dim client = listener.AcceptTcpClient()
                                             ThreadPool.QueueUserWorkItem(Sub() Serve(client))
                                         Loop
                                     End Sub)
        loopThread.IsBackground = True
        loopThread.Start()
        Return listener
    End Function

    Private Sub Serve(client As TcpClient)
        Using client
            Dim stream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim parts = reader.ReadLine().Split(" "c)
            Dim host = ""
            Dim line = reader.ReadLine()
            Do While Not String.IsNullOrEmpty(line)
                If line.ToLower().StartsWith("host:") Then host = line.Substring(5).Trim()
                line = reader.ReadLine()
            Loop
            Dim address = If(parts(1).StartsWith("/"), New Uri("http://" & host & parts(1)), New Uri(parts(1)))
            Dim contentType = "text/xml"
            Dim body = Answer(address, contentType)
            Dim status = If(body Is Nothing, "404 Not Found", "200 OK")
            If body Is Nothing Then body = Encoding.ASCII.GetBytes("Not Found")
            Dim head = Encoding.ASCII.GetBytes("HTTP/1.1 " & status & vbCrLf & "Content-Type: " & contentType & vbCrLf &
                                               "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(body, 0, body.Length)
        End Using
    End Sub

    ''' <summary>The body for an address, or Nothing for 404.</summary>
    Public Function Answer(address As Uri, ByRef contentType As String) As Byte()
        Dim host = address.Host.ToLower()
        Dim segments = address.AbsolutePath.Trim("/"c).Split("/"c)
        If host.EndsWith(".example") AndAlso segments.Last() = "lastversion.txt" Then
            contentType = "text/plain"
            Return File.ReadAllBytes(Path.Combine(DataFolder, "lastversion.txt"))
        End If
        If host <> "thetvdb.com" AndAlso host <> "www.thetvdb.com" Then Return Nothing
        If address.AbsolutePath = "/api/GetSeries.php" Then
            Return Xml(New XElement("Data", From serie In Catalogue()
                                           Let s = serie.Element("Series")
                                           Where s.Element("SeriesName").Value.ToLower().Contains(Query(address, "seriesname").ToLower())
                                           Select New XElement("Series", New XElement("seriesid", s.Element("id").Value),
                                                               From name In {"SeriesName", "banner", "Overview", "FirstAired", "IMDB_ID"}
                                                               Select s.Element(name))))
        End If
        ' The second segment, which TheTVDB's address scheme uses for the API key, is never
        ' checked here, and of a series record only banners.xml and all/en.xml are served.
        If segments.Length >= 5 AndAlso segments(0) = "api" AndAlso segments(2) = "series" Then
            Dim record = Catalogue().FirstOrDefault(Function(d) d.Element("Series").Element("id").Value = segments(3))
            If record Is Nothing Then Return Nothing
            Dim file = String.Join("/", segments.Skip(4))
            If file = "banners.xml" Then Return Xml(New XElement("Banners", record.Elements("Banner")))
            If file = "all/en.xml" Then Return Xml(New XElement("Data", record.Elements().Where(Function(e) e.Name <> "Banner")))
        ElseIf segments(0) = "banners" Then
            Dim picture = address.AbsolutePath.Substring("/banners/".Length)
            If Catalogue().Any(Function(d) d.Descendants().Any(Function(e) (e.Name = "banner" OrElse e.Name = "BannerPath") AndAlso e.Value = picture)) Then
                contentType = "image/jpeg"
                ' Every picture named in the catalogue gets the same banner.jpg bytes here,
                ' whereas the real service sends each picture's own image.
                Return File.ReadAllBytes(Path.Combine(DataFolder, "catalogue", "banner.jpg"))
            End If
        End If
        Return Nothing
    End Function

    Private Function Catalogue() As IEnumerable(Of XElement)
        Return Directory.GetFiles(Path.Combine(DataFolder, "catalogue"), "*.xml").Select(Function(f) XElement.Load(f)).ToList()
    End Function

    Private Function Query(address As Uri, name As String) As String
        For Each pair In address.Query.TrimStart("?"c).Split("&"c)
            Dim kv = pair.Split({"="c}, 2)
            If kv(0) = name AndAlso kv.Length = 2 Then Return Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next
        Return ""
    End Function

    Private Function Xml(root As XElement) As Byte()
        Return Encoding.UTF8.GetBytes("<?xml version=""1.0"" encoding=""UTF-8"" ?>" & vbLf & root.ToString())
    End Function

End Module
