' A stand-in for the three gas-price sites that GF.XML names (Gas Price Watch, Pump Prices, Fuel
' Finder), which can't be reached from here. It serves them over HTTP on localhost, on the port
' given as its first argument (8077 by default), and works out every page from its query and the
' stations in stations.csv: the stations within the radius of the zip code, in great-circle miles,
' lowest price of the asked grade first.
Imports System.Globalization
Imports System.IO
Imports System.Net

''' <summary>
''' Loads stations.csv once at start, skipping its header row, into the shared Stations list, which
''' later requests only read. Main then answers requests one at a time in a single loop. Answer
''' picks a page by the lowercased path and builds most pages through Prices, which measures each
''' station's distance from the mean location of the zip's stations with GreatCircleMiles. Page
''' wraps every body in the same html shell. An exception while answering is written to the console
''' and the loop moves on to the next request, and unknown paths get a 404 page.
''' </summary>
Module Program

    Private ReadOnly Grades As String() = {"Regular", "Plus", "Premium", "Diesel"}
    Private ReadOnly Stations As New List(Of Station)

    Private Class Station
        Public Id As Integer
        Public Name As String
        Public Address As String
        Public Zip As String
        Public Latitude As Double
        Public Longitude As Double
        Public Prices(3) As Decimal
    End Class

    Sub Main(ByVal Args As String())
        Dim Port As Integer = If(Args.Length > 0, CInt(Args(0)), 8077)
        For Each Line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stations.csv")).Skip(1)
            Dim c As String() = Line.Split(","c)
            Stations.Add(New Station With {.Id = CInt(c(0)), .Name = c(1), .Address = c(2), .Zip = c(3),
                         .Latitude = Double.Parse(c(4), CultureInfo.InvariantCulture), .Longitude = Double.Parse(c(5), CultureInfo.InvariantCulture),
                         .Prices = c.Skip(6).Select(Function(p) Decimal.Parse(p, CultureInfo.InvariantCulture)).ToArray()})
        Next

        Dim Listener As New HttpListener
        Listener.Prefixes.Add("http://localhost:" & Port & "/")
        Listener.Start()
        Console.WriteLine("Gas sites on http://localhost:" & Port & "/")
        Do
            Dim Context As HttpListenerContext = Listener.GetContext()
            Try
                Answer(Context)
            Catch ex As Exception
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext)
        Dim Query = Context.Request.QueryString
        Dim Site As String = "http://" & Context.Request.Url.Authority
        Dim Html As String
        Context.Response.StatusCode = 200
        Select Case Context.Request.Url.AbsolutePath.ToLower
            Case "/watch/prices"
                Html = Prices("Gas Price Watch", "", Query("zip"), Query("radius"), Val(Query("grade")) - 1, Site & "/watch/station?id=")
            Case "/watch/station"
                Dim s As Station = Stations.FirstOrDefault(Function(x) x.Id = Val(Query("id")))
                If s Is Nothing Then
                    Html = Page("Gas Price Watch", "<p>No such station.</p>")
                Else
                    Html = Page("Gas Price Watch", "<h2>" & Encode(s.Name) & "</h2>" & vbLf & "<p>" & Encode(s.Address) & ", " & s.Zip & "</p>" & vbLf & "<table>" & vbLf &
                                String.Concat(Grades.Select(Function(g, i) "<tr><td>" & g & "</td><td>" & Price(s.Prices(i)) & "</td></tr>" & vbLf)) & "</table>")
                End If
            Case "/pump/"
                Html = Page("Pump Prices", "<form action=""/pump/prices"" method=""get"">" & vbLf &
                            "<label for=""zip"">Zip code</label> <input type=""text"" id=""zip"" name=""zip"" value="""">" & vbLf &
                            "<input type=""submit"" id=""find"" name=""find"" value=""Find"">" & vbLf & "</form>")
            Case "/pump/prices"
                Html = Prices("Pump Prices", "", Query("zip"), "10", 0, Nothing)
            Case "/fuel/search"
                Dim Day As Date
                Dim Heading As String = If(Date.TryParseExact(Query("on"), "yyyyMMdd", CultureInfo.InvariantCulture, DateTimeStyles.None, Day),
                                           "<h2>Prices on " & Day.ToString("MMMM d, yyyy", CultureInfo.InvariantCulture) & "</h2>", "<h2>Prices on an unknown date</h2>")
                Html = Prices("Fuel Finder", Heading, Query("z"), Query("r"), Array.FindIndex(Grades, Function(g) String.Equals(g, Query("g"), StringComparison.OrdinalIgnoreCase)), Nothing)
            Case Else
                Context.Response.StatusCode = 404
                Html = Page("Not found", "<p>No page at " & Encode(Context.Request.Url.AbsolutePath) & ".</p>")
        End Select
        Dim Body As Byte() = System.Text.Encoding.UTF8.GetBytes(Html)
        Context.Response.ContentType = "text/html; charset=utf-8"
        Context.Response.ContentLength64 = Body.Length
        Context.Response.OutputStream.Write(Body, 0, Body.Length)
        Context.Response.Close()
    End Sub

    ''' <summary>
    ''' The stations within Radius miles (10 where none is given) of the zip code's location, the
    ''' mean place of its stations, by the grade's price; a grade out of range is Regular. Each name
    ''' links to LinkBase and the station's id, where one is given.
    ''' </summary>
    Private Function Prices(ByVal Title As String, ByVal Heading As String, ByVal Zip As String, ByVal Radius As String, ByVal Grade As Integer, ByVal LinkBase As String) As String
        Dim Here As List(Of Station) = Stations.Where(Function(s) s.Zip = Zip).ToList()
        Dim Miles As Double = If(Val(Radius) > 0, Val(Radius), 10)
        If Grade < 0 OrElse Grade > 3 Then Grade = 0
        Dim Found = If(Here.Count = 0, {}, From s In Stations
                                           Let Distance = GreatCircleMiles(Here.Average(Function(h) h.Latitude), Here.Average(Function(h) h.Longitude), s.Latitude, s.Longitude)
                                           Where Distance <= Miles
                                           Order By s.Prices(Grade), Distance
                                           Select s, Distance).ToList()
        If Found.Count = 0 Then Return Page(Title, Heading & "<p>No stations were found near " & Encode(Zip) & ".</p>")
        Return Page(Title, Heading & "<p>" & Grades(Grade) & " prices within " & Miles & " miles of " & Encode(Zip) & "</p>" & vbLf &
                    "<table>" & vbLf & "<tr><th>Station</th><th>Address</th><th>Miles</th><th>" & Grades(Grade) & "</th></tr>" & vbLf &
                    String.Concat(Found.Select(Function(f) "<tr><td>" &
                        If(LinkBase Is Nothing, Encode(f.s.Name), "<a href=""" & LinkBase & f.s.Id & """>" & Encode(f.s.Name) & "</a>") &
                        "</td><td>" & Encode(f.s.Address) & "</td><td>" & f.Distance.ToString("0.0", CultureInfo.InvariantCulture) &
                        "</td><td>" & Price(f.s.Prices(Grade)) & "</td></tr>" & vbLf)) & "</table>")
    End Function

    Private Function GreatCircleMiles(ByVal Lat1 As Double, ByVal Lon1 As Double, ByVal Lat2 As Double, ByVal Lon2 As Double) As Double
        Dim Rad As Func(Of Double, Double) = Function(d) d * Math.PI / 180
        Dim a As Double = Math.Sin(Rad(Lat2 - Lat1) / 2) ^ 2 + Math.Cos(Rad(Lat1)) * Math.Cos(Rad(Lat2)) * Math.Sin(Rad(Lon2 - Lon1) / 2) ^ 2
        Return 3958.8 * 2 * Math.Asin(Math.Sqrt(a))
    End Function

    Private Function Price(ByVal Value As Decimal) As String
        Return "$" & Value.ToString("0.00", CultureInfo.InvariantCulture)
    End Function

    Private Function Encode(ByVal Text As String) As String
        Return WebUtility.HtmlEncode(Text)
    End Function

    Private Function Page(ByVal Title As String, ByVal Body As String) As String
        Return "<html>" & vbLf & "<head><title>" & Title & "</title></head>" & vbLf & "<body>" & vbLf & "<h1>" & Title & "</h1>" & vbLf & Body & vbLf & "</body>" & vbLf & "</html>" & vbLf
    End Function

End Module
