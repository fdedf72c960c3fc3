' Server stand-in: the program's own server (accounts, reports, radars and events, users ahead,
' traffic, stars, visibility, invitations, version), its two geocoders (reverse geocoding and
' road number) and its tile server, answering on http://localhost:<port>/ from the data files
' of its data folder and from what the programs send it. Accounts registered here are kept in
' accounts.txt of its state folder.
' Usage: Server [port, 8080 by default] [data folder] [state folder, this program's by default]
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Answers HTTP requests on localhost one at a time, choosing a handler by the first path segment
''' and sending back its UTF-8 text body, XML for reverse geocoding or a PNG for tiles; an exception
''' in any handler gives status 500 instead. LoadData must run first: it fills the shared lists of
''' accounts (users.txt, then accounts.txt, where a later line replaces an earlier one with the same
''' key), radar and event entries, roads and traffic lines, which every handler then reads.
''' Distances are great-circle kilometres, so Reach and AheadReach are radii around the caller's
''' position, and the nearest road supplies speed limits, street names and road numbers. Handlers
''' change accounts and entries in memory, but SaveAccounts writes back only registrations,
''' positions and visibility; new entries, confirmations, accepted counts and invitations last only
''' while the process runs.
''' </summary>
Module Server

    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private Const Reach As Double = 30          ' km: radars, events and traffic served
    Private Const AheadReach As Double = 20     ' km: users counted ahead
    Private Const Invitations As Integer = 3    ' invitations an account may send

    Private Class Account
        Public Key, User, Email, Password, Country As String
        Public Visible As Boolean = True
        Public HasPosition As Boolean
        Public Latitude, Longitude, Heading As Double
        Public Accepted As Integer
        Public InvitationsSent As Integer
    End Class

    Private Class Entry
        Public Id As Integer
        Public Latitude, Longitude As Double
        Public Heading, Limit, Type, Road As String
        Public Present, Absent As Integer
    End Class

    Private Class Road
        Public Latitude, Longitude As Double
        Public Name, Number, City, Country, Limit As String
    End Class

    Private dataFolder, stateFolder As String
    Private ReadOnly accounts As New List(Of Account)
    Private ReadOnly entries As New List(Of Entry)
    Private ReadOnly roads As New List(Of Road)
    Private traffic As String()
    Private nextId As Integer = 1000

    Sub Main(ByVal args As String())
        Dim port As String = If(args.Length > 0, args(0), "8080")
        Dim here As String = AppDomain.CurrentDomain.BaseDirectory
        dataFolder = If(args.Length > 1, args(1), Path.Combine(here, "..", "..", "data"))
        stateFolder = If(args.Length > 2, args(2), here)
        LoadData()
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://localhost:" & port & "/")
        listener.Start()
        Console.WriteLine("Server stand-in on http://localhost:" & port & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Try
                Answer(context)
            Catch ex As Exception
                Console.Error.WriteLine(context.Request.Url.ToString() & ": " & ex.Message)
                context.Response.StatusCode = 500
            End Try
            context.Response.Close()
        Loop
    End Sub

    Private Function DataLines(ByVal fileName As String) As IEnumerable(Of String())
        Return From line In File.ReadAllLines(fileName, Encoding.UTF8)
               Where line.Trim() <> "" AndAlso Not line.StartsWith("#")
               Select line.Split(";"c)
    End Function

    Private Sub LoadData()
        Dim saved As String = Path.Combine(stateFolder, "accounts.txt")
        For Each fileName As String In {Path.Combine(dataFolder, "users.txt"), saved}
            If Not File.Exists(fileName) Then Continue For
            For Each f As String() In DataLines(fileName)
                Dim account As New Account With {.Key = f(0), .User = f(1), .Email = f(2), .Password = f(3), .Country = f(4), .Visible = (f(5) = "OUI")}
                If f.Length > 8 AndAlso f(6) <> "" Then
                    account.HasPosition = True
                    account.Latitude = Number(f(6))
                    account.Longitude = Number(f(7))
                    account.Heading = Number(f(8))
                End If
                accounts.RemoveAll(Function(a) a.Key = account.Key)
                accounts.Add(account)
            Next
        Next
        For Each f As String() In DataLines(Path.Combine(dataFolder, "radars.txt"))
            Dim radar As New Entry With {.Id = CInt(f(0)), .Latitude = Number(f(1)), .Longitude = Number(f(2)), .Heading = f(3), .Limit = f(4), .Type = f(5)}
            If radar.Type = "M" Then
                radar.Present = CInt(f(6))
                radar.Absent = CInt(f(7))
            Else
                radar.Road = f(6)
            End If
            entries.Add(radar)
        Next
        For Each f As String() In DataLines(Path.Combine(dataFolder, "events.txt"))
            entries.Add(New Entry With {.Id = CInt(f(0)), .Latitude = Number(f(1)), .Longitude = Number(f(2)), .Heading = f(3), .Limit = "0", .Type = f(4)})
        Next
        For Each f As String() In DataLines(Path.Combine(dataFolder, "roads.txt"))
            roads.Add(New Road With {.Latitude = Number(f(0)), .Longitude = Number(f(1)), .Name = f(2), .Number = f(3), .City = f(4), .Country = f(5), .Limit = f(6)})
        Next
        traffic = (From line In File.ReadAllLines(Path.Combine(dataFolder, "traffic.txt"), Encoding.UTF8)
                   Where line.Trim() <> "" AndAlso Not line.StartsWith("#")).ToArray()
    End Sub

    Private Sub SaveAccounts()
        Dim lines = From a In accounts
                    Select String.Join(";", a.Key, a.User, a.Email, a.Password, a.Country, If(a.Visible, "OUI", "NON"),
                                       If(a.HasPosition, Text(a.Latitude), ""), If(a.HasPosition, Text(a.Longitude), ""), If(a.HasPosition, Text(a.Heading), ""))
        File.WriteAllLines(Path.Combine(stateFolder, "accounts.txt"), lines.ToArray(), Encoding.UTF8)
    End Sub

    Private Function Number(ByVal value As String) As Double
        Return Double.Parse(value, NumberStyles.Float, Invariant)
    End Function

    Private Function Text(ByVal value As Double) As String
        Return value.ToString("0.######", Invariant)
    End Function

    Private Function Radians(ByVal degrees As Double) As Double
        Return degrees * Math.PI / 180
    End Function

    ''' <summary>Great-circle distance in km.</summary>
    Private Function Distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim h As Double = Math.Sin(Radians(lat2 - lat1) / 2) ^ 2 + Math.Cos(Radians(lat1)) * Math.Cos(Radians(lat2)) * Math.Sin(Radians(lon2 - lon1) / 2) ^ 2
        Return 2 * 6371 * Math.Asin(Math.Sqrt(h))
    End Function

    Private Function Bearing(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim y As Double = Math.Sin(Radians(lon2 - lon1)) * Math.Cos(Radians(lat2))
        Dim x As Double = Math.Cos(Radians(lat1)) * Math.Sin(Radians(lat2)) - Math.Sin(Radians(lat1)) * Math.Cos(Radians(lat2)) * Math.Cos(Radians(lon2 - lon1))
        Return (Math.Atan2(y, x) * 180 / Math.PI + 360) Mod 360
    End Function

    Private Function NearestRoad(ByVal latitude As Double, ByVal longitude As Double) As Road
        Return roads.OrderBy(Function(r) Distance(latitude, longitude, r.Latitude, r.Longitude)).First()
    End Function

    Private Function FindAccount(ByVal key As String) As Account
        Return accounts.FirstOrDefault(Function(a) a.Key = key)
    End Function

    ''' <summary>Stars 0 to 6 of a mobile radar, from its confirmations: 3 while it has none.</summary>
    Private Function Stars(ByVal radar As Entry) As Integer
        If radar.Present + radar.Absent = 0 Then Return 3
        Return CInt(Math.Round(6 * radar.Present / (radar.Present + radar.Absent)))
    End Function

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim q As Specialized.NameValueCollection = context.Request.QueryString
        Dim body As String
        Dim contentType As String = "text/plain; charset=utf-8"
        Select Case context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)(0)
            Case "register" : body = Register(q("user"), q("password"), q("email"), q("key"), q("country"))
            Case "account" : body = LinkAccount(q("email"), q("password"))
            Case "report" : body = Report(q)
            Case "radars" : body = RadarsNear(q("lat"), q("lon"), q("key"))
            Case "sentinel" : body = UsersAhead(q("key"), q("lat"), q("lon"), q("angle"))
            Case "traffic" : body = TrafficNear(q("lat"), q("lon"))
            Case "stars" : body = AccountStars(q("key"))
            Case "visibility" : body = Visibility(q("key"), q("a"))
            Case "invite" : body = Invite(q("email"), q("key"))
            Case "version" : body = File.ReadAllText(Path.Combine(dataFolder, "version.txt")).Trim()
            Case "reverse"
                body = ReverseGeocode(q("lat"), q("lon"))
                contentType = "text/xml; charset=utf-8"
            Case "roadnumber" : body = RoadNumber(q("q"))
            Case "tiles"
                Tile(context)
                Return
            Case Else
                context.Response.StatusCode = 404
                body = "Inconnu"
        End Select
        Dim bytes As Byte() = Encoding.UTF8.GetBytes(body & vbLf)
        context.Response.ContentType = contentType
        context.Response.OutputStream.Write(bytes, 0, bytes.Length)
    End Sub

    Private Function Register(ByVal user As String, ByVal password As String, ByVal email As String, ByVal key As String, ByVal country As String) As String
        If String.IsNullOrEmpty(user) OrElse String.IsNullOrEmpty(password) OrElse String.IsNullOrEmpty(email) OrElse String.IsNullOrEmpty(key) Then Return "KO"
        If accounts.Any(Function(a) String.Equals(a.Email, email, StringComparison.OrdinalIgnoreCase)) Then
            Return "Duplicate entry '" & email & "' for key 'email'"
        End If
        accounts.Add(New Account With {.Key = key, .User = user, .Password = password, .Email = email, .Country = country})
        SaveAccounts()
        Return "OK"
    End Function

    Private Function LinkAccount(ByVal email As String, ByVal password As String) As String
        Dim account As Account = accounts.FirstOrDefault(Function(a) String.Equals(a.Email, email, StringComparison.OrdinalIgnoreCase) AndAlso a.Password = password)
        If account Is Nothing Then Return "Compte inexistant"
        Return account.Key & "," & account.User & "," & account.Country
    End Function

    Private Function Report(ByVal q As Specialized.NameValueCollection) As String
        Dim account As Account = FindAccount(q("key"))
        If account Is Nothing Then Return "Communication interdite"
        Dim latitude, longitude, speed, angle As Double
        If Not (Double.TryParse(q("lat"), NumberStyles.Float, Invariant, latitude) AndAlso Double.TryParse(q("lon"), NumberStyles.Float, Invariant, longitude) _
                AndAlso Double.TryParse(q("speed"), NumberStyles.Float, Invariant, speed) AndAlso Double.TryParse(q("angle"), NumberStyles.Float, Invariant, angle)) Then Return "KO"
        Select Case q("type")
            Case "UPD_POS"
                account.HasPosition = True
                account.Latitude = latitude
                account.Longitude = longitude
                account.Heading = angle
                SaveAccounts()
                Return "OK"
            Case "UPD_CONF_PRES", "UPD_CONF_ABS"
                Dim radar As Entry = entries.Where(Function(e) e.Type = "M").OrderBy(Function(e) Distance(latitude, longitude, e.Latitude, e.Longitude)).FirstOrDefault()
                If radar Is Nothing Then Return "KO"
                If q("type") = "UPD_CONF_PRES" Then radar.Present += 1 Else radar.Absent += 1
            Case "UPD_RAD", "UPD_FIX", "UPD_ACC", "UPD_SOS", "UPD_PRK", "UPD_HAL"
                Dim types As New Dictionary(Of String, String) From {{"UPD_RAD", "M"}, {"UPD_FIX", "F"}, {"UPD_ACC", "A"}, {"UPD_SOS", "O"}, {"UPD_PRK", "P"}, {"UPD_HAL", "P"}}
                Dim entry As New Entry With {.Id = nextId, .Latitude = latitude, .Longitude = longitude, .Heading = Math.Round(angle).ToString(Invariant), .Type = types(q("type")), .Limit = "0"}
                nextId += 1
                If entry.Type = "M" OrElse entry.Type = "F" Then entry.Limit = NearestRoad(latitude, longitude).Limit
                If entry.Type = "F" Then entry.Road = If(q("road"), "")
                entries.Add(entry)
            Case Else
                Return "KO"
        End Select
        account.Accepted += 1
        Return "OK"
    End Function

    ''' <summary>
    ''' One line an entry within reach: lat, lon, heading, limit, id, stars, type, then the road of a
    ''' fixed radar or the present and absent counts of a mobile one; S for the other users.
    ''' </summary>
    Private Function RadarsNear(ByVal lat As String, ByVal lon As String, ByVal key As String) As String
        Dim latitude As Double = Number(lat), longitude As Double = Number(lon)
        Dim lines As New List(Of String)
        For Each e As Entry In entries.Where(Function(x) Distance(latitude, longitude, x.Latitude, x.Longitude) <= Reach)
            Dim fields As New List(Of String) From {Text(e.Latitude), Text(e.Longitude), e.Heading, e.Limit, e.Id.ToString(Invariant)}
            Select Case e.Type
                Case "F" : fields.AddRange({"0", "F", e.Road})
                Case "M" : fields.AddRange({Stars(e).ToString(Invariant), "M", e.Present.ToString(Invariant), e.Absent.ToString(Invariant)})
                Case Else : fields.AddRange({"0", e.Type})
            End Select
            lines.Add(String.Join(",", fields))
        Next
        For Each a As Account In accounts.Where(Function(x) x.Key <> key AndAlso x.Visible AndAlso x.HasPosition AndAlso Distance(latitude, longitude, x.Latitude, x.Longitude) <= Reach)
            lines.Add(String.Join(",", Text(a.Latitude), Text(a.Longitude), Text(Math.Round(a.Heading)), "0", (accounts.IndexOf(a) + 1).ToString(Invariant), "0", "S"))
        Next
        Return String.Join(vbLf, lines)
    End Function

    ''' <summary>Visible users whose last position lies ahead within reach, and the nearest in km.</summary>
    Private Function UsersAhead(ByVal key As String, ByVal lat As String, ByVal lon As String, ByVal angle As String) As String
        If FindAccount(key) Is Nothing Then Return "Communication interdite"
        Dim latitude As Double = Number(lat), longitude As Double = Number(lon), heading As Double = Number(angle)
        Dim ahead = (From a In accounts
                     Where a.Key <> key AndAlso a.Visible AndAlso a.HasPosition
                     Let d = Distance(latitude, longitude, a.Latitude, a.Longitude)
                     Let turn = Math.Abs(((Bearing(latitude, longitude, a.Latitude, a.Longitude) - heading + 540) Mod 360) - 180)
                     Where d <= AheadReach AndAlso turn <= 90
                     Select d).ToList()
        Dim nearest As String = If(ahead.Count = 0, "-", ahead.Min().ToString("0.0", Invariant))
        Return "sentinel_number,distance" & vbLf & ahead.Count.ToString(Invariant) & "," & nearest
    End Function

    ''' <summary>Jams and accidents within reach, each with its distance in km as its last field.</summary>
    Private Function TrafficNear(ByVal lat As String, ByVal lon As String) As String
        Dim latitude As Double = Number(lat), longitude As Double = Number(lon)
        Dim lines As New List(Of String)
        For Each line As String In traffic
            Dim f As String() = line.Split("$"c)
            Dim at As Integer = If(f(0) = "BOUCHON", 6, 7)
            Dim d As Double = Distance(latitude, longitude, Number(f(at)), Number(f(at + 1)))
            If d <= Reach Then lines.Add(line & "$" & d.ToString("0.0", Invariant))
        Next
        Return String.Join(vbLf, lines)
    End Function

    Private Function AccountStars(ByVal key As String) As String
        Dim account As Account = FindAccount(key)
        If account Is Nothing Then Return "Communication interdite"
        Return "stars" & vbLf & Math.Min(6, account.Accepted).ToString(Invariant)
    End Function

    Private Function Visibility(ByVal key As String, ByVal choice As String) As String
        Dim account As Account = FindAccount(key)
        If account Is Nothing Then Return "Communication interdite"
        If choice <> "UPD_PARAM_VISIBLE" AndAlso choice <> "UPD_PARAM_INVISIBLE" Then Return "KO"
        account.Visible = (choice = "UPD_PARAM_VISIBLE")
        SaveAccounts()
        Return "OK"
    End Function

    Private Function Invite(ByVal email As String, ByVal key As String) As String
        Dim account As Account = FindAccount(key)
        If account Is Nothing OrElse account.InvitationsSent >= Invitations Then Return "Communication interdite"
        If String.IsNullOrEmpty(email) Then Return "KO"
        account.InvitationsSent += 1
        Return "OK"
    End Function

    Private Function ReverseGeocode(ByVal lat As String, ByVal lon As String) As String
        Dim road As Road = NearestRoad(Number(lat), Number(lon))
        Dim xml As New Xml.XmlDocument()
        Dim parts As Xml.XmlElement = CType(xml.AppendChild(xml.CreateElement("reversegeocode")).AppendChild(xml.CreateElement("addressparts")), Xml.XmlElement)
        For Each pair As String() In {New String() {"road", road.Name}, New String() {"city", road.City}, New String() {"country_code", road.Country}}
            parts.AppendChild(xml.CreateElement(pair(0))).InnerText = pair(1)
        Next
        Return xml.OuterXml
    End Function

    ''' <summary>Status 200, accuracy 8 (street), then "road number,locality,country" in quotes.</summary>
    Private Function RoadNumber(ByVal position As String) As String
        Dim f As String() = position.Split(","c)
        Dim road As Road = NearestRoad(Number(f(0)), Number(f(1)))
        Return "200,8,""" & road.Number & "," & road.City & "," & road.Country.ToUpperInvariant() & """"
    End Function

    ''' <summary>tiles/z/x/y.png: a plain generated tile that shows its own numbers.</summary>
    Private Sub Tile(ByVal context As HttpListenerContext)
        Dim parts As String() = context.Request.Url.AbsolutePath.Trim("/"c).Split("/"c)
        Dim name As String = String.Join("/", parts.Skip(1)).Replace(".png", "")
        Using image As New Bitmap(256, 256), g As Graphics = Graphics.FromImage(image), stream As New MemoryStream()
            g.Clear(Color.FromArgb(236, 232, 222))
            g.DrawRectangle(Pens.Silver, 0, 0, 255, 255)
            g.DrawString(name, SystemFonts.DefaultFont, Brushes.Gray, 6, 6)
            image.Save(stream, ImageFormat.Png)
            context.Response.ContentType = "image/png"
            context.Response.OutputStream.Write(stream.ToArray(), 0, CInt(stream.Length))
        End Using
    End Sub

End Module
