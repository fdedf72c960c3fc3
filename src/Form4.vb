Imports System.IO

''' <summary>
''' Carte de suivi : les tuiles autour de la position courante, au zoom GLOBAL_MAP_ZOOM, avec le
''' vehicule, les radars et les evenements de Form1, la vitesse et la distance du radar. Les tuiles
''' viennent du fournisseur de TileProviders par OSMTileDownloader, dans un cache sous le dossier
''' du programme.
''' </summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tile is 256 pixels on a side, and both PixelPosition and the tile loop in OnPaint
    ''' divide by this value, so changing it shifts every tile index and every on-screen offset.
    ''' </summary>
    Private Const TILE_SIZE As Integer = 256

    Friend Providers As New TileProviders
    Friend WithEvents Downloader As New OSMTileDownloader
    ''' <summary>
    ''' The current zoom level, kept between MinZoom and MaxZoom by LimitZoom in the constructor and
    ''' in SetZoom.
    ''' </summary>
    Friend Zoom As Integer
    Private mainMenu1 As New MainMenu
    Friend WithEvents MenuItem1 As New MenuItem
    Friend WithEvents BOU_Plus As New Button
    Friend WithEvents BOU_Moins As New Button
    ''' <summary>
    ''' Ticks every 1000 ms once enabled in Load and stops on close; each tick only repaints the
    ''' window.
    ''' </summary>
    Friend WithEvents Suivi As New Timer
    ''' <summary>
    ''' Used only for the speed and radar distance line at the bottom of the window.
    ''' </summary>
    Private infoFont As New Font("arial", 12, FontStyle.Bold)

    Public Sub New()
        Me.Text = "Suivi"
        Me.ClientSize = New Size(240, 268)
        Me.BackColor = Color.Black
        Me.DoubleBuffered = True
        MenuItem1.Text = "Quitter"
        mainMenu1.MenuItems.Add(MenuItem1)
        Me.Menu = mainMenu1
        BOU_Plus.BackColor = SystemColors.Control
        BOU_Plus.Text = "+"
        BOU_Plus.SetBounds(200, 4, 36, 30)
        BOU_Moins.BackColor = SystemColors.Control
        BOU_Moins.Text = "-"
        BOU_Moins.SetBounds(200, 38, 36, 30)
        Me.Controls.AddRange(New Control() {BOU_Plus, BOU_Moins})

        ' The provider is added and selected before LimitZoom runs, because MinZoom and MaxZoom
        ' read the current provider's limits.
        Providers.Add(New TileProviders.TileProvider("Pellatia", "Pellatia", SERVEUR & "tiles/", MIN_ZOOM, MAX_ZOOM))
        Providers.NextProvider()
        Zoom = 13
        ' GLOBAL_MAP_ZOOM is settings text, so CInt runs only when it is numeric; otherwise 13
        ' stays, and either value is then clamped. If the setting reads 25 and MaxZoom returns 18,
        ' Zoom becomes 18.
        If IsNumeric(GLOBAL_MAP_ZOOM) Then Zoom = CInt(GLOBAL_MAP_ZOOM)
        Zoom = LimitZoom(Zoom)
        Suivi.Interval = 1000
    End Sub

    Friend Function MinZoom() As Integer
        ' Takes the larger of the global minimum and the provider's minimum, so the tighter bound
        ' wins.
        Return Math.Max(MIN_ZOOM, Providers.GetCurrentMinZoom())
    End Function

    Friend Function MaxZoom() As Integer
        Return Math.Min(MAX_ZOOM, Providers.GetCurrentMaxZoom())
    End Function

    Friend Function LimitZoom(ByVal value As Integer) As Integer
        ' Clamps to the range, for example with limits 3 and 18: 20 gives 18, 1 gives 3, 13 stays
        ' 13. Math.Max is applied last, so MinZoom wins if it ever exceeds MaxZoom.
        Return Math.Max(MinZoom(), Math.Min(MaxZoom(), value))
    End Function

    ''' <summary>
    ''' Position in pixels of the whole map at a zoom (Web Mercator, 256-pixel tiles); the tile
    ''' numbers are these divided by 256.
    ''' </summary>
    Public Shared Function PixelPosition(ByVal latitude As Double, ByVal longitude As Double, ByVal zoomLevel As Integer) As PointF
        ' The map is 256·2^zoom pixels wide and high, for example 2,097,152 at zoom 13.
        Dim size As Double = TILE_SIZE * Math.Pow(2, zoomLevel)
        Dim lat As Double = latitude * Math.PI / 180
        ' Longitude −180 maps to 0 and +180 maps to the full width, so longitude 0 at zoom 0 gives
        ' 128.
        Dim x As Double = (longitude + 180) / 360 * size
        ' Web Mercator: at latitude 0, tan is 0 and 1/cos is 1, the log is 0, and y is half the
        ' map height.
        Dim y As Double = (1 - Math.Log(Math.Tan(lat) + 1 / Math.Cos(lat)) / Math.PI) / 2 * size
        Return New PointF(CSng(x), CSng(y))
    End Function

    Public Shared Function TileNumbers(ByVal latitude As Double, ByVal longitude As Double, ByVal zoomLevel As Integer) As Point
        Dim pixel As PointF = PixelPosition(latitude, longitude, zoomLevel)
        ' Floor keeps tile numbers consistent with OnPaint's loop, for example pixel 300 gives
        ' tile 1.
        Return New Point(CInt(Math.Floor(pixel.X / TILE_SIZE)), CInt(Math.Floor(pixel.Y / TILE_SIZE)))
    End Function

    Friend Function CacheFolder() As String
        ' Module1 is written out because the Imports of System.IO would otherwise make the name
        ' path refer to System.IO.Path, since VB names ignore case.
        Return System.IO.Path.Combine(Module1.path, "Tiles", Providers.GetCurrentFolderName())
    End Function

    Private Function Position(ByRef latitude As Double, ByRef longitude As Double) As Boolean
        Try
            ' The GPS text is parsed with CDbl under the thread culture, and any parse failure is
            ' reported as no position.
            latitude = CDbl(GLOBAL_LAB_latitude)
            longitude = CDbl(GLOBAL_LAB_Longitude)
        Catch
            Return False
        End Try
        ' A latitude or longitude of exactly 0, the module's "no point yet" value, counts as no
        ' fix.
        Return latitude <> 0 AndAlso longitude <> 0
    End Function

    ''' <summary>
    ''' What the map shows besides the tiles, with its place in the window: V the vehicle, then
    ''' the radars of Form1.ListBox3 (F, M) and the events of Form1.ListBox5 (A, O) chosen in the
    ''' settings.
    ''' </summary>
    Friend Function Marks() As List(Of KeyValuePair(Of String, PointF))
        Dim found As New List(Of KeyValuePair(Of String, PointF))
        Dim latitude, longitude As Double
        If Not Position(latitude, longitude) Then Return found
        ' Every mark is placed relative to this pixel position of the vehicle.
        Dim centre As PointF = PixelPosition(latitude, longitude, Zoom)
        Dim shown As New List(Of String)
        ' Only categories whose setting is exactly "OUI" are shown, and the letters must match
        ' field 6 of each list item.
        If GLOBAL_MAP_FIX = "OUI" Then shown.Add("F")
        If GLOBAL_MAP_MOBILE = "OUI" Then shown.Add("M")
        If GLOBAL_MAP_ACC = "OUI" Then shown.Add("A")
        If GLOBAL_MAP_SOS = "OUI" Then shown.Add("O")
        ' The vehicle is always the first mark and always sits at the window centre.
        found.Add(New KeyValuePair(Of String, PointF)("V", New PointF(ClientSize.Width / 2.0F, ClientSize.Height / 2.0F)))
        ' Both list boxes are walked as one sequence of comma-separated text: latitude, longitude,
        ' and the category letter in field 6.
        For Each item As Object In Form1.ListBox3.Items.Cast(Of Object)().Concat(Form1.ListBox5.Items.Cast(Of Object)())
            Dim words As String() = item.ToString().Split(","c)
            ' Items with fewer than seven fields, or with a category not chosen in the settings,
            ' are skipped.
            If words.Length < 7 OrElse Not shown.Contains(words(6)) Then Continue For
            Try
                ' The coordinates are parsed with XMLConfig.myCultureInfo rather than the thread
                ' culture.
                Dim place As PointF = PixelPosition(Double.Parse(words(0), XMLConfig.myCultureInfo), Double.Parse(words(1), XMLConfig.myCultureInfo), Zoom)
                ' Screen position is the map pixel minus the centre pixel plus half the window. A
                ' radar 40 pixels east of the vehicle in a 240-wide window lands at x = 160.
                found.Add(New KeyValuePair(Of String, PointF)(words(6), New PointF(place.X - centre.X + ClientSize.Width / 2.0F, place.Y - centre.Y + ClientSize.Height / 2.0F)))
            Catch
            End Try
        Next
        Return found
    End Function

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        ' Without a fix, only the message is drawn, with no tiles and no marks.
        MyBase.OnPaint(e)
        Dim latitude, longitude As Double
        If Not Position(latitude, longitude) Then
            e.Graphics.DrawString("Pas de position GPS", Font, Brushes.White, 8, 8)
            Return
        End If
        Dim centre As PointF = PixelPosition(latitude, longitude, Zoom)
        ' Left and top are the map pixel at the window's top-left corner.
        Dim left As Single = centre.X - ClientSize.Width / 2.0F
        Dim top As Single = centre.Y - ClientSize.Height / 2.0F
        Dim folder As String = CacheFolder()
        ' Makes sure the cache folder exists before file paths under it are built and handed to
        ' the downloader; it does nothing when the folder is already there.
        Directory.CreateDirectory(folder)
        ' The highest tile index on each axis, for example 8191 at zoom 13.
        Dim last As Integer = CInt(Math.Pow(2, Zoom)) - 1
        ' Covers every tile the window touches. With left = 1000 and width 240 the loop runs x
        ' from 3 to 4.
        For x As Integer = CInt(Math.Floor(left / TILE_SIZE)) To CInt(Math.Floor((left + ClientSize.Width) / TILE_SIZE))
            For y As Integer = CInt(Math.Floor(top / TILE_SIZE)) To CInt(Math.Floor((top + ClientSize.Height) / TILE_SIZE))
                ' Tiles past the map edge are skipped, leaving the black background.
                If x < 0 OrElse y < 0 OrElse x > last OrElse y > last Then Continue For
                Dim file As String = System.IO.Path.Combine(folder, Zoom & "_" & x & "_" & y & ".png")
                Dim place As New RectangleF(x * TILE_SIZE - left, y * TILE_SIZE - top, TILE_SIZE, TILE_SIZE)
                Try
                    ' The Bitmap is disposed right after drawing, because a Bitmap built from a
                    ' file keeps that file locked while it lives.
                    Using tile As New Bitmap(file)
                        e.Graphics.DrawImage(tile, place)
                    End Using
                Catch
                    ' A missing or unreadable file draws a grey square and queues its download
                    ' from provider URL + zoom/x/y.png into the same cache path.
                    e.Graphics.FillRectangle(Brushes.DimGray, place)
                    Downloader.Download(New OSMTileDownloader.TileQueueEntry(Providers.GetCurrentURL() & Zoom & "/" & x & "/" & y & ".png", file, x, y, Zoom))
                End Try
            Next
        Next
        ' Marks only ever yields V, F, M, A or O, so each lookup below finds a brush.
        Dim colours As New Dictionary(Of String, Brush) From {{"V", Brushes.Lime}, {"F", Brushes.Blue}, {"M", Brushes.Orange}, {"A", Brushes.Red}, {"O", Brushes.Magenta}}
        For Each mark As KeyValuePair(Of String, PointF) In Marks()
            ' A 14-pixel disc centred on the mark, with its letter on top.
            e.Graphics.FillEllipse(colours(mark.Key), mark.Value.X - 7, mark.Value.Y - 7, 14, 14)
            e.Graphics.DrawString(mark.Key, Font, Brushes.White, mark.Value.X - 5, mark.Value.Y - 7)
        Next
        e.Graphics.DrawString(GLOBAL_MAP_VITESSE & " km/h  " & GLOBAL_MAP_DISTANCE_RADAR, infoFont, Brushes.Black, 6, ClientSize.Height - 26)
    End Sub

    ''' <summary>
    ''' BeginInvoke needs a window handle, and it queues Invalidate on the UI thread so the repaint
    ''' reads the newly cached file.
    ''' </summary>
    Private Sub Downloader_DownloadedTile(ByVal downloadedTile As OSMTileDownloader.TileQueueEntry) Handles Downloader.DownloadedTile
        ' Raised on the downloader's thread.
        If IsHandleCreated Then BeginInvoke(New MethodInvoker(AddressOf Invalidate))
    End Sub

    Private Sub SetZoom(ByVal value As Integer)
        value = LimitZoom(value)
        ' Clamping can leave the value unchanged, for example pressing + at the maximum, and then
        ' nothing is cleared or repainted.
        If value = Zoom Then Return
        Zoom = value
        ' The queue is cleared before Invalidate, so requests made afterwards come from the
        ' repaint at the new zoom.
        Downloader.ClearQueue()
        Invalidate()
    End Sub

    Private Sub BOU_Plus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOU_Plus.Click
        SetZoom(Zoom + 1)
    End Sub

    Private Sub BOU_Moins_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOU_Moins.Click
        SetZoom(Zoom - 1)
    End Sub

    Private Sub Suivi_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Suivi.Tick
        Invalidate()
    End Sub

    Private Sub Form4_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Sets the shared flag that the map is open; the timer starts only here, not in the
        ' constructor.
        GLOBAL_MAP_ACTIVE = True
        Suivi.Enabled = True
    End Sub

    Private Sub Form4_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        GLOBAL_MAP_ACTIVE = False
        Suivi.Enabled = False
        ' Closing stops the downloader and turns Form1's ticker timer back on.
        Downloader.StopDownloader()
        Form1.MyTickerTimer.Enabled = True
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

End Class
