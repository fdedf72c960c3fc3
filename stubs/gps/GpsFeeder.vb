' GPS receiver stand-in (a device). Writes to the feeder end of a pseudo-terminal pair, once a
' period, the GPRMC sentence of a receiver in a vehicle driven along a route read from a data
' file, and the GPGSV sentences between them; each period stands for one second of driving. After the last point
' the vehicle drives back to the first.
' Usage: GpsFeeder <feeder end> <route file> [period in ms, 1000 by default]
' Route file: one point a line, "latitude;longitude;speed in km/h" with a point as decimal
' separator, and ";V" at the end of a point whose segment has no fix (a tunnel); # starts a comment.
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Threading

Module GpsFeeder

    Private ReadOnly Invariant As CultureInfo = CultureInfo.InvariantCulture
    Private Const EarthRadius As Double = 6371000

    Private Structure RoutePoint
        Public Latitude As Double
        Public Longitude As Double
        Public Speed As Double
        Public Valid As Boolean
    End Structure

    Sub Main(ByVal args As String())
        Dim route As List(Of RoutePoint) = ReadRoute(args(1))
        Dim period As Integer = 1000
        If args.Length > 2 Then period = Integer.Parse(args(2), Invariant)
        Dim segment As Integer = 0
        Dim travelled As Double = 0
        Using port As New FileStream(args(0), FileMode.Open, FileAccess.Write)
            Do
                Dim start As RoutePoint = route(segment)
                Dim finish As RoutePoint = route((segment + 1) Mod route.Count)
                Dim length As Double = Distance(start, finish)
                Dim fraction As Double = 0
                If length > 0 Then fraction = travelled / length
                Dim latitude As Double = start.Latitude + (finish.Latitude - start.Latitude) * fraction
                Dim longitude As Double = start.Longitude + (finish.Longitude - start.Longitude) * fraction
                Dim now As DateTime = DateTime.UtcNow
                Dim clock As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
                Send(port, Rmc(now, latitude, longitude, start.Speed, Bearing(start, finish), start.Valid))
                ' Between two fixes the satellites are reported, one message after the other, for
                ' as long as the period leaves the line room for one (about 75 ms each): the line
                ' is never quiet for long, as with a receiver that fills it.
                Dim message As Integer = 1
                Do While clock.ElapsedMilliseconds + 80 < period
                    Send(port, Gsv(now, message))
                    message = 3 - message
                Loop
                Thread.Sleep(Math.Max(0, period - CInt(clock.ElapsedMilliseconds)))
                travelled += start.Speed / 3.6
                While travelled >= length
                    travelled -= length
                    segment = (segment + 1) Mod route.Count
                    length = Distance(route(segment), route((segment + 1) Mod route.Count))
                    If length = 0 Then Exit While
                End While
            Loop
        End Using
    End Sub

    Private Function ReadRoute(ByVal fileName As String) As List(Of RoutePoint)
        Dim route As New List(Of RoutePoint)
        For Each line As String In File.ReadAllLines(fileName)
            line = line.Split("#"c)(0).Trim()
            If line = "" Then Continue For
            Dim fields As String() = line.Split(";"c)
            Dim point As New RoutePoint
            point.Latitude = Double.Parse(fields(0), Invariant)
            point.Longitude = Double.Parse(fields(1), Invariant)
            point.Speed = Double.Parse(fields(2), Invariant)
            point.Valid = fields.Length < 4 OrElse fields(3).Trim() <> "V"
            route.Add(point)
        Next
        Return route
    End Function

    Private Function Radians(ByVal degrees As Double) As Double
        Return degrees * Math.PI / 180
    End Function

    Private Function Distance(ByVal a As RoutePoint, ByVal b As RoutePoint) As Double
        Dim dLat As Double = Radians(b.Latitude - a.Latitude)
        Dim dLon As Double = Radians(b.Longitude - a.Longitude)
        Dim h As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(Radians(a.Latitude)) * Math.Cos(Radians(b.Latitude)) * Math.Sin(dLon / 2) ^ 2
        Return 2 * EarthRadius * Math.Asin(Math.Sqrt(h))
    End Function

    ''' <summary>Initial course from a to b, 0 to 360 degrees from north.</summary>
    Private Function Bearing(ByVal a As RoutePoint, ByVal b As RoutePoint) As Double
        Dim dLon As Double = Radians(b.Longitude - a.Longitude)
        Dim y As Double = Math.Sin(dLon) * Math.Cos(Radians(b.Latitude))
        Dim x As Double = Math.Cos(Radians(a.Latitude)) * Math.Sin(Radians(b.Latitude)) - Math.Sin(Radians(a.Latitude)) * Math.Cos(Radians(b.Latitude)) * Math.Cos(dLon)
        Return (Math.Atan2(y, x) * 180 / Math.PI + 360) Mod 360
    End Function

    ''' <summary>Degrees and minutes with four decimals: ddmm.mmmm, or dddmm.mmmm for longitudes.</summary>
    Private Function DegreesMinutes(ByVal value As Double, ByVal degreeDigits As Integer) As String
        Dim degrees As Integer = CInt(Math.Floor(Math.Abs(value)))
        Dim tenThousandths As Long = CLng(Math.Round((Math.Abs(value) - degrees) * 600000))
        If tenThousandths >= 600000 Then
            degrees += 1
            tenThousandths -= 600000
        End If
        Return degrees.ToString(New String("0"c, degreeDigits), Invariant) & (tenThousandths / 10000.0).ToString("00.0000", Invariant)
    End Function

    Private Function Rmc(ByVal time As DateTime, ByVal latitude As Double, ByVal longitude As Double, ByVal speed As Double, ByVal course As Double, ByVal valid As Boolean) As String
        Return String.Join(",", "GPRMC", time.ToString("HHmmss.00", Invariant), If(valid, "A", "V"),
                           DegreesMinutes(latitude, 2), If(latitude < 0, "S", "N"),
                           DegreesMinutes(longitude, 3), If(longitude < 0, "W", "E"),
                           (speed / 1.852).ToString("0.0", Invariant), course.ToString("0.0", Invariant),
                           time.ToString("ddMMyy", Invariant), "", "")
    End Function

    ''' <summary>
    ''' One of the two GPGSV messages for eight satellites, four in each; each satellite's
    ''' azimuth turns slowly with the time of day.
    ''' </summary>
    Private Function Gsv(ByVal time As DateTime, ByVal message As Integer) As String
        Dim fields As New List(Of String) From {"GPGSV", "2", message.ToString(Invariant), "08"}
        For satellite As Integer = (message - 1) * 4 + 1 To message * 4
            Dim prn As Integer = satellite * 3 + 2
            fields.Add(prn.ToString("00", Invariant))
            fields.Add((15 + satellite * 9).ToString(Invariant))
            fields.Add(((satellite * 45 + CInt(time.TimeOfDay.TotalMinutes / 4)) Mod 360).ToString("000", Invariant))
            fields.Add((28 + satellite * 2).ToString(Invariant))
        Next
        Return String.Join(",", fields)
    End Function

    ''' <summary>
    ''' Sends "$body*checksum" and CR LF, the checksum being the XOR of the body's characters, then
    ''' waits as long as a 9600-baud line takes to carry it (960 characters a second), so the
    ''' program never reads a backlog that a faster writer would leave.
    ''' </summary>
    Private Sub Send(ByVal port As Stream, ByVal body As String)
        Dim checksum As Integer = 0
        For Each c As Char In body
            checksum = checksum Xor AscW(c)
        Next
        Dim bytes As Byte() = Encoding.ASCII.GetBytes("$" & body & "*" & checksum.ToString("X2") & vbCrLf)
        port.Write(bytes, 0, bytes.Length)
        port.Flush()
        Thread.Sleep(bytes.Length * 1000 \ 960)
    End Sub

End Module
