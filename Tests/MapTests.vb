Imports PellaTia

''' <summary>
''' The tracking map: Form4 opened from the menu, its tiles through OSMTileDownloader from the
''' server stand-in, its marks, its zoom; then the rules it rests on.
''' </summary>
Public Class MapTests

    Public Sub New()
        FreshStart()
    End Sub

    <Fact>
    Public Sub TheMapDrawsTheTilesAroundThePositionWithItsMarksAndZooms()
        Driving(Sub(cockpit)
            ' Radars and events are loaded first so that the map has marks to draw.
            LoadRadars(cockpit)
            Click(cockpit.PictureBox5)
            Click(cockpit.PictureBox26)
            Dim map As Form4 = Global.PellaTia.My.MyProject.Forms.Form4
            Assert.True(map.Visible)
            Assert.True(GLOBAL_MAP_ACTIVE)
            ' The tile cache is emptied, so the tile checked below has to be downloaded now.
            If Directory.Exists(map.CacheFolder()) Then Directory.Delete(map.CacheFolder(), True)
            Dim arrived As Integer = 0
            AddHandler map.Downloader.DownloadedTile, Sub(tile) Threading.Interlocked.Increment(arrived)
            ' Tile files are named zoom_x_y.png, taken here from the tile numbers of the current
            ' position at zoom 13.
            Dim here As Point = Form4.TileNumbers(CDbl(GLOBAL_LAB_latitude), CDbl(GLOBAL_LAB_Longitude), 13)
            map.Refresh()
            Pump(10, Function() File.Exists(System.IO.Path.Combine(map.CacheFolder(), "13_" & here.X & "_" & here.Y & ".png")))
            Assert.True(File.Exists(System.IO.Path.Combine(map.CacheFolder(), "13_" & here.X & "_" & here.Y & ".png")))
            Pump(2, Function() arrived > 0)
            Assert.True(arrived > 0)

            Dim marks As List(Of String) = map.Marks().Select(Function(m) m.Key).ToList()
            ' With the Map_ settings that StartCockpit writes, the first mark is V and no O mark
            ' is drawn.
            Assert.Equal("V", marks(0))
            Assert.Contains("F", marks)
            Assert.Contains("M", marks)
            Assert.Contains("A", marks)
            Assert.DoesNotContain("O", marks)

            Click(map.BOU_Plus)
            ' One click from zoom 13 gives 14, and the new zoom needs tiles of its own.
            Assert.Equal(14, map.Zoom)
            map.Refresh()
            Pump(10, Function() Directory.GetFiles(map.CacheFolder(), "14_*").Length > 0)
            Assert.NotEmpty(Directory.GetFiles(map.CacheFolder(), "14_*"))
            ' At the bounds the buttons do nothing: 19 stays 19 and 0 stays 0.
            map.Zoom = map.MaxZoom()
            Click(map.BOU_Plus)
            Assert.Equal(19, map.Zoom)
            map.Zoom = map.MinZoom()
            Click(map.BOU_Moins)
            Assert.Equal(0, map.Zoom)

            ' After an alert the map comes back (a window manager would also maximise it).
            map.Hide()
            ' cache_masque_radar runs on the cockpit's private radar instance, as after an alert,
            ' and has to show the hidden map again.
            CType(GetType(Form1).GetField("radar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(cockpit), radar).cache_masque_radar()
            Assert.True(map.Visible)

            ' The ticker is turned off first, so its coming back on can only be caused by closing
            ' the map.
            cockpit.MyTickerTimer.Enabled = False
            map.Close()
            Assert.False(GLOBAL_MAP_ACTIVE)
            Assert.True(cockpit.MyTickerTimer.Enabled)
        End Sub)
    End Sub

    <Fact>
    Public Sub APositionFallsInTheTileOfItsNumbersAtEachZoom()
        ' Zoom 13 has 2^13 = 8192 tiles across. For longitude 2.3522, (2.3522 + 180) / 360 × 8192
        ' ≈ 4149.5, so x is 4149. At zoom 0 the whole world is tile (0, 0).
        Assert.Equal(New Point(4149, 2818), Form4.TileNumbers(48.8566, 2.3522, 13))
        Assert.Equal(New Point(942, 614), Form4.TileNumbers(-33.8688, 151.2093, 10))
        Assert.Equal(New Point(0, 0), Form4.TileNumbers(48.8566, 2.3522, 0))
    End Sub

    <Fact>
    Public Sub TheZoomStaysWithinTheBounds()
        ' A saved zoom of 25 lies above the bound, so the new map starts at MAX_ZOOM.
        GLOBAL_MAP_ZOOM = "25"
        Dim map As New Form4
        Assert.Equal(MAX_ZOOM, map.Zoom)
        Assert.Equal(MIN_ZOOM, map.LimitZoom(-3))
        Assert.Equal(7, map.LimitZoom(7))
        map.Dispose()
    End Sub

    <Fact>
    Public Sub ATileIsQueuedOnceWhateverItsAddress()
        ' Entries are equal when their file names match, whatever the address, tile numbers or
        ' zoom. An entry never equals a plain string.
        Dim tile As New OSMTileDownloader.TileQueueEntry("http://localhost:8080/tiles/13/1/2.png", "13_1_2.png", 1, 2, 13)
        Assert.True(tile.Equals(New OSMTileDownloader.TileQueueEntry("http://localhost:9/other.png", "13_1_2.png", 5, 5, 5)))
        Assert.False(tile.Equals(New OSMTileDownloader.TileQueueEntry("http://localhost:8080/tiles/13/1/3.png", "13_1_3.png", 1, 3, 13)))
        Assert.False(tile.Equals("13_1_2.png"))
    End Sub

End Class
