Imports PellaTia

''' <summary>
''' The start, the cockpit's timers, the menu and quitting, through Form1's default instance as
''' the program's start makes it.
''' </summary>
Public Class StartupTests

    ''' <summary>
    ''' xUnit builds a new instance of this class for each fact, so FreshStart runs before every
    ''' test.
    ''' </summary>
    Public Sub New()
        FreshStart()
    End Sub

    <Fact>
    Public Sub WithoutSettingsTheRegistrationScreenShows()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        ' The 20 ms ticker, which sleeps 100 ms a tick, would keep DoEvents from ever returning.
        cockpit.MyTickerTimer.Enabled = False
        cockpit.Show()
        ' With no settings written, the test expects the cockpit to stay hidden and a visible
        ' Enregistrement form instead.
        Application.DoEvents()
        Assert.False(cockpit.Visible)
        Assert.Contains(Application.OpenForms.OfType(Of Enregistrement)(), Function(f) f.Visible)
    End Sub

    <Fact>
    Public Sub WithAUserTheCockpitRunsAndTheMenuOpensAndCloses()
        WriteSettings("UserName", "jean", "key", "k-1")
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        cockpit.Show()
        Assert.True(cockpit.Visible)
        Assert.Empty(Application.OpenForms.OfType(Of Enregistrement)())

        Tick(cockpit.Timer2)
        Assert.NotNull(cockpit.PictureBox43.Image)
        ' The test expects one Timer3 tick to move the queued message to Label15 and empty the
        ' queue.
        cockpit.GLOBAL_FILE_MSG.Items.Add("Info: essai")
        Tick(cockpit.Timer3)
        Assert.Equal("Info: essai", cockpit.Label15.Text)
        Assert.Equal(0, cockpit.GLOBAL_FILE_MSG.Items.Count)

        Click(cockpit.PictureBox5)
        Assert.True(cockpit.Panel4.Visible)
        Assert.Equal(0, cockpit.Panel4.Left)
        Click(cockpit.PictureBox29)
        Assert.False(cockpit.Panel4.Visible)
        ' Unlike the first test, the ticker is never disabled here, so it must still be enabled
        ' after the menu closes.
        Assert.True(cockpit.MyTickerTimer.Enabled)
    End Sub

    <Fact>
    Public Sub OnBatteryTheTimeLeftComesFromTheLevelLeft()
        ' BatteryMeter is a private nested class, so it is created through reflection and used
        ' late-bound as Object.
        Dim meter As Object = Activator.CreateInstance(GetType(BatteryStatus).GetNestedType("BatteryMeter", Reflection.BindingFlags.NonPublic))
        ' The first call starts the measurement at 80 with no estimate yet.
        meter.OnBattery(CByte(80), BatteryStatus.BatteryFlags.BATTERY_FLAG_HIGH)
        ' Moving the start back an hour makes TimeRun about 3600 at the next call. A second or so
        ' of drift gives 70 × 3601 / 10 = 25207 s, still shown as "~7:00h".
        meter.FirstCheck = Now.AddSeconds(-3600)
        meter.OnBattery(CByte(70), BatteryStatus.BatteryFlags.BATTERY_FLAG_HIGH)
        ' Ten points an hour: the seventy left last seven hours.
        Assert.Equal("~7:00h", meter.GetStatusString())
    End Sub

    <Fact>
    Public Sub QuittingClosesTheTrackAndTheRadarListComesBackAtTheNextStart()
        WriteSettings("UserName", "jean", "key", "k-1")
        Dim radarLine As String = "48.8566,2.3522,90,50,7,3,F,A6"
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        cockpit.Show()
        cockpit.ListBox3.Items.Add(radarLine)

        ' The test expects quitting to dispose the form and leave the GPX file ending in its
        ' closing tag.
        Click(cockpit.PictureBox30)
        Assert.True(cockpit.IsDisposed)
        Assert.EndsWith("</gpx>", File.ReadAllText("Pellatia.gpx").Trim())

        Dim nextStart As Form1 = StartAgain(cockpit)
        Assert.NotSame(cockpit, nextStart)
        Assert.Equal(New Object() {radarLine}, nextStart.ListBox3.Items.Cast(Of Object)().ToArray())
        Assert.False(File.Exists("ProxRad.dat"))
    End Sub

End Class
