Imports System.Threading
Imports PellaTia

''' <summary>
''' Every job that talks to the server, through the program's forms and collection threads
''' against the running server stand-in; the GPS stand-in drives where a job needs a fix.
''' </summary>
Public Class ServerTests

    Public Sub New()
        FreshStart()
    End Sub

    ''' <summary>Hands the first queued report to the sending slot and sends it, as the timers do.</summary>
    Private Shared Sub SendQueued(ByVal cockpit As Form1)
        ' Emptying the slot lets the Alimentation_SLUG_MAJ tick move the first queued report into
        ' it.
        GLOBAL_SLUG_UPD_POS = ""
        Tick(cockpit.Alimentation_SLUG_MAJ)
        GLOBAL_PREC_MAJ_latitude = ""
        GLOBAL_PREC_MAJ_Longitude = ""
        ' Called directly, the collection runs on the test thread. It has finished, with the
        ' server's answer applied, by the time SendQueued returns.
        cockpit.Thread_collecte_generale()
    End Sub

    ''' <summary>Answers the next Yes/No message box: its first button is Yes, its second No.</summary>
    Private Shared Sub Answer(ByVal yes As Boolean)
        ' Polls every 200 ms for a modal form with exactly two buttons and clicks one. It must be
        ' started before the click that opens the box, because that click returns only once the
        ' box closes; the ticks run inside the box's own message loop.
        Dim watch As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler watch.Tick, Sub()
                                   For Each form As Form In Application.OpenForms
                                       Dim buttons As Button() = form.Controls.OfType(Of Button)().ToArray()
                                       If form.Modal AndAlso buttons.Length = 2 Then
                                           watch.Stop()
                                           buttons(If(yes, 0, 1)).PerformClick()
                                           Return
                                       End If
                                   Next
                               End Sub
        watch.Start()
    End Sub

    <Fact>
    Public Sub RegistrationSavesTheAccountAndRefusesATakenEmail()
        ' The email is new on each run, since the server refuses one already used.
        Dim email As String = Guid.NewGuid().ToString() & "@example.org"
        Dim screen As New Enregistrement
        screen.Show()
        ' Button2 opens the registration panel. The first Button1 click, with no name, is refused.
        Click(screen.Button2)
        Assert.True(screen.Panel1.Visible)
        Click(screen.Button1)
        Assert.Equal("Username ne peut être vide", screen.TXT_MESSAGE.Text)
        ' The & and = in the name and password would split a query string if sent unencoded. The
        ' saved settings and the later linking show both came through whole.
        screen.TXT_USERNAME.Text = "Jean & Fils"
        screen.TXT_PASSWORD.Text = "se&cret=1"
        screen.TXT_Email.Text = email
        screen.COMBO_PAYS.SelectedItem = "France"
        Click(screen.Button1)
        Assert.StartsWith("Enregistrement réussi", screen.TXT_MESSAGE.Text)
        Dim settings As New MyAppSettings(Nothing, "AppSettings.xml")
        Assert.Equal("Jean & Fils", settings.UserName)
        Assert.Equal(screen.TXT_KEY.Text, settings.key)
        Assert.Equal("France", settings.Pays)

        ' A second registration with the same email has to be refused by the server.
        Dim again As New Enregistrement
        again.TXT_USERNAME.Text = "jeanne"
        again.TXT_PASSWORD.Text = "autre"
        again.TXT_Email.Text = email
        again.COMBO_PAYS.SelectedItem = "Belgique"
        Click(again.Button1)
        Assert.Equal("Email déjà utilisé.", again.TXT_MESSAGE.Text)

        ' The server keeps the name and the password as they were typed.
        Dim link As New Enregistrement
        ' Linking with the password as typed has to succeed and save the name as registered.
        link.TXT_MAIL1.Text = email
        link.TXT_MDP1.Text = "se&cret=1"
        Click(link.Button4)
        Assert.StartsWith("Raccordement réussi", link.TXT_MESSAGE2.Text)
        Assert.Equal("Jean & Fils", New MyAppSettings(Nothing, "AppSettings.xml").UserName)
    End Sub

    <Fact>
    Public Sub LinkingAnAccountSavesItsSettings()
        Dim screen As New Enregistrement
        Click(screen.Button3)
        ' This account is one the server already holds, with key u-0002 and country FR. A wrong
        ' password is refused first; then the right one links the account and writes these values
        ' into the settings.
        screen.TXT_MAIL1.Text = "lea@example.org"
        screen.TXT_MDP1.Text = "faux"
        Click(screen.Button4)
        Assert.Equal("Ce compte n'existe pas ou mot de passe erroné.", screen.TXT_MESSAGE2.Text)
        screen.TXT_MDP1.Text = "lea02"
        Click(screen.Button4)
        Assert.StartsWith("Raccordement réussi", screen.TXT_MESSAGE2.Text)
        Dim settings As New MyAppSettings(Nothing, "AppSettings.xml")
        Assert.Equal("lea", settings.UserName)
        Assert.Equal("u-0002", settings.key)
        Assert.Equal("FR", settings.Pays)
    End Sub

    <Fact>
    Public Sub TheVersionCheckShowsTheVersionOrANewerOne()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        cockpit.MyTickerTimer.Enabled = False
        CallPrivate(cockpit, "Get_version")
        Assert.Equal("Version  : 1.0.0.0", cockpit.LAB_localisation.Text)

        ' A server whose current version is higher.
        Dim data As String = Directory.CreateDirectory(System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString())).FullName
        Dim stubs As String = System.IO.Path.Combine(ProgramFolder(), "..", "..", "..", "stubs", "server")
        For Each file As String In Directory.GetFiles(System.IO.Path.Combine(stubs, "data"))
            IO.File.Copy(file, System.IO.Path.Combine(data, System.IO.Path.GetFileName(file)))
        Next
        IO.File.WriteAllText(System.IO.Path.Combine(data, "version.txt"), "1.2.0.0")
        Dim newer As Process = Process.Start("mono", String.Format("""{0}"" 8091 ""{1}"" ""{1}""", System.IO.Path.Combine(stubs, "bin", "Debug", "Server.exe"), data))
        Dim usual As String = httplink5
        Try
            ' httplink5 is swapped for this server and restored in Finally, because it is a shared
            ' global that later tests rely on.
            httplink5 = "http://localhost:8091/version"
            ' The new process needs time to listen. Pump retries the request until an answer comes
            ' or 10 seconds pass.
            Pump(10, Function()
                         Try
                             Return Ask(httplink5) <> ""
                         Catch
                             Return False
                         End Try
                     End Function)
            CallPrivate(cockpit, "Get_version")
            Assert.Equal("INFO : Une nouvelle version est disponible", cockpit.LAB_localisation.Text)
            ' Compared part by part, whatever the number of digits.
            IO.File.WriteAllText(System.IO.Path.Combine(data, "version.txt"), "10.0.0.0")
            CallPrivate(cockpit, "Get_version")
            Assert.Equal("INFO : Une nouvelle version est disponible", cockpit.LAB_localisation.Text)
        Finally
            httplink5 = usual
            ' The second server is killed and its folder deleted even when an assertion failed.
            newer.Kill()
            Directory.Delete(data, True)
        End Try
    End Sub

    <Fact>
    Public Sub QueuedPositionsReachTheServerOneByOneUnlessTheKeyIsUnknown()
        Driving(Sub(cockpit)
            cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_POS,48.6512,2.3911,100,180,2026-12-16 9:5:3")
            cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_POS,48.6500,2.3920,100,180,2026-12-16 9:5:33")
            SendQueued(cockpit)
            ' After a successful send the slot is empty and one report is left queued. The server
            ' then lists the sent position near the spot asked.
            Assert.Equal("", GLOBAL_SLUG_UPD_POS)
            Assert.Equal(1, cockpit.GLOBAL_FILE_ATTENTE.Items.Count)
            Assert.Contains("48.6512,2.3911,180,0,", Ask(httplink4 & "48.65&lon=2.39&key=u-0002"))

            ' With an unknown key the report stays in the slot to be sent again, and the
            ' localisation text says the activation is suspended.
            GLOBAL_LAB_DEVICE_ID = "inconnue"
            SendQueued(cockpit)
            Assert.StartsWith("UPD_POS,48.6500,2.3920", GLOBAL_SLUG_UPD_POS)
            Assert.EndsWith("ACTIVATION SUSPENDUE/EN ATTENTE", GLOBAL_LAB_Localisation)
        End Sub)
    End Sub

    <Fact>
    Public Sub TheRoadTheLocalityAndTheCountryAreShown()
        Driving(Sub(cockpit)
            ' With GLOBAL_COLLECTE_GOOGLE at 1, this run of the general collection fetches the
            ' road, the locality and the country.
            GLOBAL_COLLECTE_GOOGLE = 1
            cockpit.Thread_collecte_generale()
            Assert.Equal("Autoroute du Soleil-Juvisy-sur-Orge", GLOBAL_LAB_Localisation)
            Assert.Equal("A6", GLOBAL_VOIE)
            Assert.Equal("FR", GLOBAL_COUNTRY)
            ' Timer2 copies the globals to the labels, and the A6 road label is drawn blue.
            Tick(cockpit.Timer2)
            Assert.Equal("Autoroute du Soleil-Juvisy-sur-Orge", cockpit.LAB_localisation.Text)
            Assert.Equal("A6", cockpit.Label41.Text)
            Assert.Equal(Color.Blue, cockpit.Label41.BackColor)
            ' The image is cleared, so the next Alimentation_SLUG_MAJ tick has to draw it again.
            cockpit.PictureBox24.Image = Nothing
            GLOBAL_SLUG_UPD_POS = ""
            Tick(cockpit.Alimentation_SLUG_MAJ)
            Assert.NotNull(cockpit.PictureBox24.Image)
        End Sub)
    End Sub

    <Fact>
    Public Sub RadarsEventsAndOtherUsersNearThePositionAreListed()
        Driving(Sub(cockpit)
            ' The same steps as LoadRadars, with Aff_sentinel ticked between the fetch and the
            ' listing.
            GLOBAL_COLLECTE_RADAR = 2
            cockpit.thread_collecte_bis()
            Tick(cockpit.Aff_sentinel)
            Tick(cockpit.Thread_Collecte)
            Dim radars As String() = cockpit.ListBox3.Items.Cast(Of String)().ToArray()
            Assert.Contains("48.67,2.3825,170,90,1,0,F,N7", radars)
            Assert.Contains(radars, Function(line) line.StartsWith("48.6375,2.405,156,90,2,") AndAlso line.Contains(",M,"))
            ' The radar at 45.764 lies far from the route and must not be listed.
            Assert.DoesNotContain(radars, Function(line) line.StartsWith("45.764,"))
            Dim events As String() = cockpit.ListBox5.Items.Cast(Of String)().ToArray()
            Assert.Contains("48.655,2.387,,0,101,0,A", events)
            Assert.Contains(events, Function(line) line.EndsWith(",S"))
            ' LAB_Sentinel counts the event lines ending in S.
            Assert.Equal(events.Count(Function(line) line.EndsWith(",S")).ToString(), cockpit.LAB_Sentinel.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub ARadarOnTheRouteIsPreviewedThenAlertedAndTheMaskCanBeMutedAndDismissed()
        Dim approach As String = System.IO.Path.GetTempFileName()
        ' A two-point route heading 110 that passes near a fixed radar, played every 300 ms. The
        ' distance shows first in Km, then the mask appears and the distance turns to metres as
        ' the radar nears.
        File.WriteAllLines(approach, New String() {"48.6850;2.37875;110", "48.6500;2.3875;110"})
        Driving(Sub(cockpit)
            LoadRadars(cockpit)
            Pump(10, Function() cockpit.LAB_DISTANCE_RADAR.Text.EndsWith(" Km"))
            Assert.Equal("FIXE", cockpit.LAB_TYPE_RADAR.Text)
            Pump(20, Function() cockpit.Masque.Visible)
            Assert.True(cockpit.Masque.Visible)
            Assert.EndsWith(" M", cockpit.LAB_DISTANCE_RADAR.Text)
            Assert.Equal(Color.Red, cockpit.LAB_cockpit.ForeColor)
            Assert.True(cockpit.cache_panel.Enabled)
            ' The alert sound and the vibration start under 800 m.
            Pump(10, Function() ACTUAL_SOUND_COUNT > 0)
            Assert.True(ACTUAL_SOUND_COUNT > 0)

            ' PictureBox13 mutes the sound. A cache_panel tick then hides the mask and turns the
            ' sound back on.
            Click(cockpit.PictureBox13)
            Assert.False(GLOBAL_SOUND_STATUS)
            Tick(cockpit.cache_panel)
            Assert.False(cockpit.Masque.Visible)
            Assert.True(GLOBAL_SOUND_STATUS)
            ' The mask returns as the route goes on. PictureBox38 dismisses it, and the radar
            ' search then runs at an interval of 45000.
            Pump(10, Function() cockpit.Masque.Visible)
            Click(cockpit.PictureBox38)
            Assert.False(cockpit.Masque.Visible)
            Assert.Equal(45000, cockpit.cherche_radar.Interval)
        End Sub, approach, 300)
        File.Delete(approach)
    End Sub

    <Fact>
    Public Sub ManualReportsAndConfirmationsReachTheServerAndACancelledOneDoesNot()
        Driving(Sub(cockpit)
            ' PictureBox3 opens Panel2, PictureBox11 picks a report, and a Timer_envoi tick queues
            ' it as UPD_FIX at the current position.
            Click(cockpit.PictureBox3)
            Assert.True(cockpit.Panel2.Visible)
            Click(cockpit.PictureBox11)
            Tick(cockpit.Timer_envoi)
            Dim report As String = CStr(cockpit.GLOBAL_FILE_ATTENTE.Items(0))
            Assert.StartsWith("UPD_FIX,48.", report)
            SendQueued(cockpit)
            Dim fields As String() = report.Split(","c)
            ' The fifth field has a dot, which is turned into a comma so that CDbl reads it under
            ' fr-FR. The server's line holds its rounded value.
            Assert.Contains(fields(1) & "," & fields(2) & "," & Math.Round(CDbl(fields(4).Replace(".", ","))) & ",110,", Ask(httplink4 & fields(1) & "&lon=" & fields(2) & "&key=u-0002"))

            ' A report started with PictureBox2 and cancelled with PictureBox7 leaves nothing
            ' queued.
            Click(cockpit.PictureBox2)
            Click(cockpit.PictureBox7)
            Tick(cockpit.Timer_envoi)
            Assert.Equal(0, cockpit.GLOBAL_FILE_ATTENTE.Items.Count)

            ' The server's line for the radar at 48.6375,2.405 is read before and after the
            ' confirmation; its eighth field has to grow by exactly one.
            Dim before As String = Ask(httplink4 & "48.6375&lon=2.405&key=u-0002").Split(New String() {vbLf}, StringSplitOptions.None).First(Function(line) line.StartsWith("48.6375,2.405,"))
            ' The reference radar is set by hand, so PictureBox19 confirms that radar.
            GLOBAL_REFERENCE_RADAR_LATITUDE = "48.6375"
            GLOBAL_REFERENCE_RADAR_LONGITUDE = "2.405"
            Click(cockpit.PictureBox19)
            Assert.StartsWith("UPD_CONF_PRES,48.6375,2.405,0,0,", CStr(cockpit.GLOBAL_FILE_ATTENTE.Items(0)))
            SendQueued(cockpit)
            Dim after As String = Ask(httplink4 & "48.6375&lon=2.405&key=u-0002").Split(New String() {vbLf}, StringSplitOptions.None).First(Function(line) line.StartsWith("48.6375,2.405,"))
            Assert.Equal(CInt(before.Split(","c)(7)) + 1, CInt(after.Split(","c)(7)))
        End Sub)
    End Sub

    <Fact>
    Public Sub TrafficScrollsJamsThenAccidentsAndForm8ShowsTheirDetails()
        Driving(Sub(cockpit)
            ' One run of thread_collecte_bis with GLOBAL_COLLECTE_TRAFIC at 20 loads three jams
            ' and three accidents.
            GLOBAL_COLLECTE_TRAFIC = 20
            cockpit.thread_collecte_bis()
            Assert.Equal(3, GLOBAL_BOUCHON_NUMBER)
            Assert.Equal(3, GLOBAL_ACCIDENT_NUMBER)
            ' Both ticker indices restart at 0, so the order of the texts is known.
            GLOBAL_INDICE_BOUCHON_TICKER = 0
            GLOBAL_INDICE_ACCIDENT_TICKER = 0
            Dim shown As New List(Of String)
            For i As Integer = 1 To 6
                ' Panel3 is placed fully off screen, as at the end of a scroll, so each tick shows
                ' the next item.
                cockpit.Panel3.Left = -cockpit.Panel3.Width
                Tick(cockpit.MyTickerTimer)
                shown.Add(cockpit.Label35.Text & ": " & cockpit.Label21.Text)
            Next
            Assert.Matches("^BOUCHON: A [0-9]+\.[0-9] Km\. A6 - Evry - 4 km$", shown(0))
            Assert.Matches("^BOUCHON: A [0-9]+\.[0-9] Km\. N104 - Lisses - 1 km$", shown(2))
            Assert.Matches("^ACCIDENT: A [0-9]+\.[0-9] Km\. N7 - Sud - Accident$", shown(3))
            ' The accident that has ended is passed over: the text stays.
            Assert.Equal(shown(3), shown(4))
            Assert.Matches("^ACCIDENT: A [0-9]+\.[0-9] Km\. N118 - Sud - Accident$", shown(5))

            ' Form8 lists the three jams. Selecting one shows its details, and selecting an
            ' accident shows its road and an empty end.
            Dim traffic As New Form8
            traffic.Show()
            Assert.Equal(3, traffic.ListBox5.Items.Count)
            traffic.ListBox5.SelectedIndex = 0
            Assert.True(traffic.Panel1.Visible)
            Assert.Equal("A6", traffic.LAB_AXE.Text)
            traffic.ListBox1.SelectedIndex = 0
            Assert.Equal("N7", traffic.LAB_ROUTE.Text)
            Assert.Equal("", traffic.LAB_STOP_EVT.Text)
        End Sub)
    End Sub

    <Fact>
    Public Sub UsersAheadStarsAndVisibilityComeFromTheServer()
        Driving(Sub(cockpit)
            ' These globals are reset so that the values checked below can only come from the
            ' server's answers.
            GLOBAL_MOBBYSTARS = ""
            GLOBAL_UPD_PARAM = False
            GLOBAL_MAP_MOBBY = "NON"
            GLOBAL_COLLECTE_SENTINEL = 5
            cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_FIX,48.69,2.375,100,160,2026-12-16 9:5:3")
            ' The answer to this UPD_FIX send sets the stars to 0. The general collection that
            ' follows gives 1 and sets GLOBAL_UPD_PARAM.
            SendQueued(cockpit)
            Assert.Equal("0", GLOBAL_MOBBYSTARS)
            GLOBAL_MOBBYSTARS = ""
            cockpit.Thread_collecte_generale()
            Assert.Equal("1", GLOBAL_MOBBYSTARS)
            Assert.True(GLOBAL_UPD_PARAM)
            ' GLOBAL_LAB_SENTINEL is count,distance: at least one user ahead and a distance with
            ' one decimal.
            Assert.Matches("^[1-9][0-9]*,[0-9]+\.[0-9]$", GLOBAL_LAB_SENTINEL)
            Dim ahead As String() = GLOBAL_LAB_SENTINEL.Split(","c)

            ' On road A6, Aff_sentinel shows the count. affiche_sentinel alternates the count and
            ' the distance in km, so the two are compared without order, since either may come
            ' first.
            GLOBAL_VOIE = "A6"
            Tick(cockpit.Aff_sentinel)
            Assert.Equal(ahead(0), cockpit.Label44.Text)
            Tick(cockpit.affiche_sentinel)
            Dim first As String = GLOBAL_MESSAGE_FORWARD
            Tick(cockpit.affiche_sentinel)
            Assert.Equal(New String() {ahead(0), ahead(1) & " km"}.OrderBy(Function(s) s), New String() {first, GLOBAL_MESSAGE_FORWARD}.OrderBy(Function(s) s))

            ' Invisible now: its position is no longer served to the others.
            cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_POS,48.6999,2.3701,100,160,2026-12-16 9:5:33")
            ' With GLOBAL_MAP_MOBBY at NON, the position is still sent, so the slot empties, but
            ' the server no longer lists it.
            SendQueued(cockpit)
            Assert.Equal("", GLOBAL_SLUG_UPD_POS)
            Assert.DoesNotContain("48.6999,2.3701,", Ask(httplink4 & "48.70&lon=2.37&key=u-0002"))
        End Sub)
    End Sub

    <Fact>
    Public Sub InvitationsAreSentUntilTheAllowanceIsUsed()
        ' A fresh account has its whole invitation allowance: three invitations go through and the
        ' fourth is refused.
        GLOBAL_LAB_DEVICE_ID = NewAccount()
        Dim screen As New Form7
        Click(screen.Button1)
        Assert.Equal("l'adresse email doit être remplie", screen.TXT_MESSAGE.Text)
        For i As Integer = 1 To 3
            screen.mail_invite.Text = "ami" & i & "@example.org"
            Click(screen.Button1)
            Assert.Equal("Envoi transmis à nos serveurs pour  : ami" & i & "@example.org", screen.TXT_MESSAGE.Text)
        Next
        screen.mail_invite.Text = "ami4@example.org"
        Click(screen.Button1)
        Assert.Equal("Votre crédit est épuisé.", screen.TXT_MESSAGE.Text)
    End Sub

    <Fact>
    Public Sub QuittingWithQueuedReportsKeepsThemOnlyWhenAskedTo()
        WriteSettings("UserName", "jean", "key", "k-1")
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        cockpit.MyTickerTimer.Enabled = False
        cockpit.Show()
        cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_POS,48.6,2.4,90,160,2026-12-16 9:5:3")
        cockpit.GLOBAL_FILE_ATTENTE.Items.Add("UPD_RAD,48.61,2.41,90,160,2026-12-16 9:6:3")
        ' Answer is armed before the click because the quit question is modal. Yes keeps the two
        ' queued reports, one per line in FlePellatia.evt.
        Answer(True)
        Click(cockpit.PictureBox30)
        Assert.Equal(2, File.ReadAllLines("FlePellatia.evt").Length)

        ' The closed cockpit is silenced and a new default Form1 replaces it, as at the next
        ' start. Showing it loads the saved reports in order and deletes the file.
        Dim nextStart As Form1 = StartAgain(cockpit)
        nextStart.MyTickerTimer.Enabled = False
        nextStart.Show()
        Assert.Equal(New Object() {"UPD_POS,48.6,2.4,90,160,2026-12-16 9:5:3", "UPD_RAD,48.61,2.41,90,160,2026-12-16 9:6:3"}, nextStart.GLOBAL_FILE_ATTENTE.Items.Cast(Of Object)().ToArray())
        Assert.False(File.Exists("FlePellatia.evt"))
        ' Answering No quits without saving: the form is disposed and no file is written.
        Answer(False)
        Click(nextStart.PictureBox30)
        Assert.True(nextStart.IsDisposed)
        Assert.False(File.Exists("FlePellatia.evt"))
    End Sub

    <Fact>
    Public Sub CheckAngleMatchesHeadingsWithinTheAngleSettingAcrossNorth()
        Dim rules As New radar
        ' With 30: 350 and 10 differ by 20 across north, and 100 and 80 by 20, so both match. 130
        ' and 100 differ by exactly 30 and do not match, nor do 180 and 10. An empty first heading
        ' matches.
        GLOBAL_ANGLE_VALUE = 30
        Assert.True(rules.CHECK_ANGLE("350", "10"))
        Assert.True(rules.CHECK_ANGLE("10", "350"))
        Assert.True(rules.CHECK_ANGLE("100", "80"))
        Assert.False(rules.CHECK_ANGLE("130", "100"))
        Assert.False(rules.CHECK_ANGLE("180", "10"))
        Assert.True(rules.CHECK_ANGLE("", "180"))
    End Sub

    <Fact>
    Public Sub AnAccidentAfterAMobileRadarShowsItsOwnStarsAndConfirmations()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        Dim rules As New radar
        ' The position is in fr-FR form with a comma and the heading is empty; each ListBox3 line
        ' lies close to this position.
        GLOBAL_LAB_latitude = "48,65"
        GLOBAL_LAB_Longitude = "2,39"
        GLOBAL_LAB_angle = ""
        cockpit.ListBox3.Items.Add("48.651,2.391,,90,2,5,M,7,1")
        rules.identifie_radar()
        Assert.Equal("7", GLOBAL_REFERENCE_RADAR_PRESENT)
        cockpit.ListBox3.Items.Clear()
        cockpit.ListBox3.Items.Add("48.652,2.392,,0,101,2,A,4,0")
        ' The accident line alone has to bring its own stars, present and absent counts, not the 7
        ' kept from the mobile radar before it.
        rules.identifie_radar()
        Assert.Equal("A", GLOBAL_REFERENCE_RADAR_TYPE)
        Assert.Equal("2", GLOBAL_REFERENCE_RADAR_MOBBYSTARS)
        Assert.Equal("4", GLOBAL_REFERENCE_RADAR_PRESENT)
        Assert.Equal("0", GLOBAL_REFERENCE_RADAR_ABSENT)
        ' The position globals are put back, since they outlive this test.
        GLOBAL_LAB_latitude = "0"
        GLOBAL_LAB_Longitude = "0"
    End Sub

    <Fact>
    Public Sub DistanceAndBearingBetweenTwoPoints()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        ' 0.01 degree of latitude is about 1.112 km, which is about 0.6 nautical miles (1.112 /
        ' 1.852 ≈ 0.6004).
        Assert.Equal(1.112, cockpit.distance(48.85, 2.35, 48.86, 2.35, "K"c), 3)
        Assert.Equal(0.6, cockpit.distance(48.85, 2.35, 48.86, 2.35, "N"c), 3)
        ' Moving only the fourth argument by +1 or -1 gives 90 or -90 degrees; moving only the
        ' first gives ±180.
        Assert.Equal(90.0, cockpit.Angle_degre2(0, 0, 0, 1), 6)
        Assert.Equal(-90.0, cockpit.Angle_degre2(0, 0, 0, -1), 6)
        Assert.Equal(180.0, Math.Abs(cockpit.Angle_degre2(1, 0, 0, 0)), 6)
        ' Sides 3, 4 and 5 make a right triangle, so 90 degrees is its largest angle.
        Assert.Equal(90.0, cockpit.angle(3, 4, 5), 6)
        ' One degree of longitude on the equator is one degree of arc.
        Assert.Equal(Math.PI / 180, cockpit.distance_rad(0, 0, 0, 1), 9)
        Assert.Equal(Math.PI / 180, cockpit.distance_radian(0, 0, 0, 1), 9)
    End Sub

    <Fact>
    Public Sub TheUsersAheadBannerFollowsTheRoadAndTheAnswer()
        Dim cockpit As Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        ' Turned on for the banner and back off at the end, as it is a shared global.
        STATUS_MAJ_SENTINEL = True
        ' Each case holds the sentinel text, the road, the expected Label44 and the expected
        ' GLOBAL_DIST_FORWARD. On a road the distance is in km, with no road it is given as 30 Mn,
        ' and a count followed by - gives no distance.
        For Each c As String() In {New String() {"3,2.5", "N7", "3", "2.5 km"}, New String() {"3,2.5", "", "3", "30 Mn"},
                                  New String() {"2,-", "D31", "2", ""}, New String() {"0,-", "N7", "0", ""}}
            GLOBAL_LAB_SENTINEL = c(0)
            GLOBAL_VOIE = c(1)
            Tick(cockpit.Aff_sentinel)
            Assert.Equal(c(2), cockpit.Label44.Text)
            Assert.Equal(c(3), GLOBAL_DIST_FORWARD)
        Next
        ' A sentinel text with no distance part makes the small label show ?.
        GLOBAL_LAB_SENTINEL = "3"
        Tick(cockpit.Aff_sentinel)
        Assert.Equal("?", cockpit.LAB_Sentinel_MINI.Text)
        STATUS_MAJ_SENTINEL = False
    End Sub

End Class
