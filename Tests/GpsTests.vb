Imports System.Reflection
Imports PellaTia

''' <summary>
''' The GPS chain: the settings screen, receiver detection, and the cockpit fed by ClassGPS reading
''' the receiver stand-in's port; then the rules the reception rests on.
''' </summary>
Public Class GpsTests

    ''' <summary>
    ''' Each test starts from FreshStart: fr-FR culture, the program's folder as the current
    ''' directory, its settings and data files deleted, and the default Form1 and Form5 silenced and
    ''' cleared. No test sees another's state.
    ''' </summary>
    Public Sub New()
        FreshStart()
    End Sub

    ''' <summary>The fix that the receiver lines send.</summary>
    Private Const Fix As String = "GPRMC,120000.00,A,4807.0380,N,01131.0000,E,10.4,89.6,161226,,"

    ''' <summary>
    ''' Reads the cockpit's private _pGPS field by reflection. The tests need that ClassGPS instance
    ''' to check IsRunning and to shorten its Timeout.
    ''' </summary>
    Private Shared Function Receiver(ByVal cockpit As Form1) As ClassGPS
        Return CType(GetType(Form1).GetField("_pGPS", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(cockpit), ClassGPS)
    End Function

    <Fact>
    Public Sub ParametrageSavesWhatLoadSettingsReadsAtTheNextStart()
        Using New GpsStandIn()
            ' The file starts with Angle 30 and no port, so the 25 and the port asserted below can
            ' only come from what the screen saves.
            WriteSettings("UserName", "jean", "key", "k-1", "Angle", "30", "Distance", "1000", "Tick", "3")
            Dim screen As New Parametrage
            screen.Controls("Angle").Text = "25"
            screen.Controls("Portname").Text = GpsStandIn.Port
            Click(screen.BOU_Enregistrer)
            ' The default cockpit is taken after the save. The assertions show that the saved
            ' Angle and port reached the globals and that its receiver runs on that port.
            Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
            Try
                Assert.Equal(25, GLOBAL_ANGLE_VALUE)
                Assert.Equal(GpsStandIn.Port, GLOBAL_PORT_NAME)
                Assert.True(Receiver(cockpit).IsRunning)
            Finally
                cockpit.StopGPS()
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Form5FindsTheReceiverAndButton2KeepsItsPort()
        ' Portname starts as COM1:, so the final assertion passes only if Button2 wrote the
        ' detected port.
        WriteSettings("UserName", "jean", "Portname", "COM1:")
        ' A receiver that speaks once a second and is quiet in between.
        Using line As New ReceiverLine(), feed As New Threading.Timer(Sub() line.Send(ReceiverLine.Sentence(Fix)), Nothing, 500, 1000)
            ' The timer sends its first sentence after 500 ms and then one every 1000 ms, each
            ' built from Fix by ReceiverLine.Sentence. Detection has to wait through the silence
            ' in between.
            Dim detection As Form5 = Global.PellaTia.My.MyProject.Forms.Form5
            detection.Show()
            Click(detection.Button1)
            Assert.Equal("Le recepteur GPS a été identifié", detection.Label1.Text)
            Assert.True(detection.Button2.Visible)
            Click(detection.Button2)
        End Using
        ' The settings are read back from the file after the line and the timer are disposed, so
        ' the port is checked as saved on disk, not as held by the form.
        Assert.Equal(GpsStandIn.Port, New MyAppSettings(Nothing, "AppSettings.xml").Portname)
    End Sub

    <Fact>
    Public Sub TheSettingsScreenKeepsThePortFoundByItsDetection()
        WriteSettings("UserName", "jean", "Angle", "30")
        Dim screen As New Parametrage
        screen.Show()
        Using New GpsStandIn(Nothing, 1000)
            Click(screen.BOU_Recepteur)
            Dim detection As Form5 = Global.PellaTia.My.MyProject.Forms.Form5
            ' Button1 on the Form5 that BOU_Recepteur opened runs the detection, and Button2 hands
            ' the found port back to the settings screen.
            Click(detection.Button1)
            Click(detection.Button2)
        End Using
        Click(screen.BOU_Enregistrer)
        screen.Close()
        Assert.Equal(GpsStandIn.Port, New MyAppSettings(Nothing, "AppSettings.xml").Portname)
    End Sub

    <Fact>
    Public Sub Form5SaysSoWhenNoReceiverAnswers()
        Dim detection As Form5 = Global.PellaTia.My.MyProject.Forms.Form5
        detection.Show()
        Click(detection.Button1)
        Assert.StartsWith("Le recepteur n'a pas été identifié", detection.Label1.Text)
        Assert.False(detection.Button2.Visible)
    End Sub

    <Fact>
    Public Sub TheCockpitShowsTheRouteReceived()
        Driving(Sub(cockpit)
            ' Waits up to 6 seconds, with a sentence every 200 ms, until the route has brought
            ' both expected values. The other labels are then checked at that same moment.
            Pump(6, Function() cockpit.LAB_cockpit.Text = "109" AndAlso cockpit.Label23.Text = "08")
            Assert.StartsWith("48,", cockpit.LAB_Latitude.Text)
            Assert.StartsWith("2,", cockpit.LAB_Longitude.Text)
            Assert.Equal("109", cockpit.LAB_cockpit.Text)
            Assert.Equal("162", cockpit.LAB_Angle.Text)
            Assert.Equal("08", cockpit.Label23.Text)
            Assert.Equal(Color.Lime, cockpit.PAN_Alerte.BackColor)
            Assert.StartsWith("GP", CStr(cockpit.ListBox1.SelectedItem))
            ' A lime alert and an enabled collection timer go together while fixes are valid; the
            ' next test checks the opposite.
            Assert.True(cockpit.Thread_Collecte.Enabled)
        End Sub, Nothing, 200)
    End Sub

    <Fact>
    Public Sub WithoutAFixTheAlertTurnsRedAndCollectionStops()
        Dim tunnel As String = System.IO.Path.GetTempFileName()
        ' Each line of this route ends in the status V, the NMEA mark of a sentence without a
        ' valid fix.
        File.WriteAllLines(tunnel, New String() {"48.6200;2.4300;90;V", "48.6180;2.4340;90;V"})
        Driving(Sub(cockpit)
            ' Waits up to 4 seconds for the red alert. Both collection timers must then be off.
            Pump(4, Function() cockpit.PAN_Alerte.BackColor = Color.Red)
            Assert.Equal(Color.Red, cockpit.PAN_Alerte.BackColor)
            Assert.False(cockpit.Thread_Collecte.Enabled)
            Assert.False(cockpit.cherche_radar.Enabled)
        End Sub, tunnel, 200)
        File.Delete(tunnel)
    End Sub

    <Fact>
    Public Sub WhenTheReceiverFallsSilentTheTimeoutShows()
        Using standIn As New GpsStandIn()
            Dim cockpit As Form1 = StartCockpit()
            ' Shortened so that the silence is noticed well within the 4-second pump below.
            Receiver(cockpit).Timeout = 1500
            Pump(4, Function() cockpit.PAN_Alerte.BackColor = Color.Lime)
            ' Only the feeder is killed: the port stays open but no more sentences arrive, and the
            ' timeout has to notice that silence rather than a closed port.
            standIn.StopFeeding()
            Pump(4, Function() cockpit.Sb_Gps.Text = "Timeout !")
            Assert.Equal("Timeout !", cockpit.Sb_Gps.Text)
            Assert.False(Receiver(cockpit).IsRunning)
        End Using
    End Sub

    <Fact>
    Public Sub EveryThirtyValidFramesAPositionIsQueued()
        Driving(Sub(cockpit)
            ' At a 100 ms period, thirty valid frames take about three seconds. The 12 seconds
            ' leave room for the cockpit's start.
            Pump(12, Function() cockpit.GLOBAL_FILE_ATTENTE.Items.Count > 0)
            ' The queued report has six comma-separated fields, starting with UPD_POS, latitude
            ' and longitude. Those use a dot, unlike the fr-FR comma shown on the labels.
            Dim fields As String() = CStr(cockpit.GLOBAL_FILE_ATTENTE.Items(0)).Split(","c)
            Assert.Equal("UPD_POS", fields(0))
            Assert.StartsWith("48.", fields(1))
            Assert.StartsWith("2.", fields(2))
            Assert.Equal(6, fields.Length)
            Assert.Equal("1", cockpit.Label5.Text)
        End Sub, Nothing, 100)
    End Sub

    <Fact>
    Public Sub ASentenceSplitAcrossTwoReadsIsKept()
        WriteSettings("UserName", "jean", "Portname", GpsStandIn.Port)
        ' Set directly as well, since no form loads the settings in this test.
        GLOBAL_PORT_NAME = GpsStandIn.Port
        Using line As New ReceiverLine()
            Dim gps As New ClassGPS
            Dim fixes As New List(Of ClassGPS.InfoRMC)
            AddHandler gps.NewInfoRMC, Sub(info) fixes.Add(info)
            ' Started without a form. Each read is then driven by calling pTimer_Tick, so the test
            ' decides when it happens.
            gps.Start()
            Dim sentence As String = ReceiverLine.Sentence(Fix)
            ' The first 30 characters stop partway through the body. The first read gets no whole
            ' sentence and must keep the fragment until the rest arrives; the count of one shows
            ' it was neither lost nor doubled.
            For Each part As String In {sentence.Substring(0, 30), sentence.Substring(30)}
                line.Send(part)
                ' The pause lets the bytes cross the pseudo-terminal pair before the read.
                Threading.Thread.Sleep(300)
                CallPrivate(gps, "pTimer_Tick", gps, EventArgs.Empty)
            Next
            gps.Stop()
            Assert.Equal(1, fixes.Count)
            ' 4807.0380 N is 48 degrees and 7.038 minutes: 48 + 7.038 / 60 ≈ 48.1173, which equals
            ' 48.1172 to three decimals.
            Assert.Equal(48.1172, fixes(0).Latitude, 3)
        End Using
    End Sub

    <Fact>
    Public Sub CheckTrameKeepsOnlySentencesWithTheirChecksum()
        ' CheckTrame gets its argument inside an object array because Invoke writes a ByRef
        ' parameter back into that array. That is how the stripped body is read at sentence(0).
        Dim gps As New ClassGPS
        Dim body As String = "GPGSV,2,1,08,05,24,054,30,08,33,099,32,11,42,144,34,14,51,189,36"
        Dim sentence As Object() = {"$" & body & "*7E"}
        Assert.True(CBool(CallPrivate(gps, "CheckTrame", sentence)))
        Assert.Equal(body, sentence(0))
        ' Refused in turn: one changed checksum digit, a missing $, and a one-digit checksum.
        Assert.False(CBool(CallPrivate(gps, "CheckTrame", New Object() {"$" & body & "*7F"})))
        Assert.False(CBool(CallPrivate(gps, "CheckTrame", New Object() {body & "*7E"})))
        Assert.False(CBool(CallPrivate(gps, "CheckTrame", New Object() {"$GPGSV,1,1,00*7"})))
    End Sub

    <Fact>
    Public Sub InfoRMCSignsSouthAndWestAndGivesKilometresAnHour()
        ' 3345.1234 S gives -(33 + 45.1234 / 60) ≈ -33.7519 and 07030.5678 W gives -(70 + 30.5678
        ' / 60) ≈ -70.5095. South and west make the values negative.
        Dim info As New ClassGPS.InfoRMC("GPRMC,120000.00,A,3345.1234,S,07030.5678,W,10.4,89.6,161226,,")
        Assert.Equal(-33.7519, info.Latitude, 3)
        Assert.Equal(-70.5094, info.Longitude, 3)
        ' 10.4 knots × 1.852 ≈ 19.26 km/h is given as 19.0, and the heading 89.6 as 90.0.
        Assert.Equal(19.0, info.Vitesse)
        Assert.Equal(90.0, info.Angle)
        Assert.Equal("A", info.Alerte)
        ' Three decimals of minutes, which the pattern accepts, are read as four.
        info = New ClassGPS.InfoRMC("GPRMC,120000.00,A,4807.038,N,01131.000,E,10.4,89.6,161226,,")
        ' 4807.038 gives 48 + 7.038 / 60 ≈ 48.1173, and 01131.000 gives 11 + 31 / 60 ≈ 11.5167.
        Assert.Equal(48.1172, info.Latitude, 3)
        Assert.Equal(11.5167, info.Longitude, 3)
        ' A body that is not GPRMC is refused with ArgumentException, even though its other fields
        ' have the RMC layout.
        Assert.Throws(Of ArgumentException)(Function() New ClassGPS.InfoRMC("GPGGA,120000.00,A,3345.1234,S,07030.5678,W,10.4,89.6,161226,,"))
    End Sub

    <Fact>
    Public Sub TurnsAndTheAlignmentPanelFollowTheHeadingAcrossNorth()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        ' Headings are compared across north: 350 then 10 is a right turn, 10 then 350 a left one,
        ' and an equal heading is straight ahead.
        Assert.Equal("DROITE", cockpit.virage(350, 10))
        Assert.Equal("GAUCHE", cockpit.virage(10, 350))
        Assert.Equal("DEVANT", cockpit.virage(90, 90))
        Assert.Equal(20.0, cockpit.extrapolate_angle(350, 10))
        Assert.Equal(340.0, cockpit.extrapolate_angle(10, 350))
        Assert.Equal(353.0, cockpit.extrapolate_angle(20, 2))
        Assert.Equal(2.0, cockpit.extrapolate_angle(355, 2))

        ' The globals stand as after two fixes heading 350 then 10, with an approach angle of 15
        ' and a speed of 50 shown. One Timer2 tick computes the alignment panel from them.
        GLOBAL_LAB_angle = "10"
        GLOBAL_PREC_MAJ_ANGLE = "350"
        GLOBAL_angle_approche = 15
        cockpit.LAB_cockpit.Text = "50"
        Tick(cockpit.Timer2)
        Assert.Equal("10-20", cockpit.Label47.Text)
        Assert.Equal("5°", cockpit.Label46.Text)
        Assert.Equal(Color.LimeGreen, cockpit.Panel7.BackColor)
    End Sub

End Class
