' Matches the vehicle's current GPS fix against camera entries held as comma-separated lines in
' Form1.ListBox3, picks one to track, and drives the warning display as the vehicle nears it.
' identifie_radar scans the entries and copies the chosen camera's fields into shared
' GLOBAL_REFERENCE_RADAR_* variables. traite_radar only acts once identifie_radar has left
' GLOBAL_REFERENCE_RADAR_DISTANCE non-empty; it then compares the camera's distance from the
' previous and current fixes and updates labels, images, a progress panel, sound and vibration.
' CHECK_ANGLE decides whether a camera heading matches the vehicle heading, and
' affiche_masque_radar and cache_masque_radar raise and tear down the overlay. Decimal points in
' coordinates and numbers are turned into commas before they reach Form1's helpers or numeric
' comparisons.
Imports OpenNETCF
Imports OpenNETCF.Drawing
Imports OpenNETCF.IO.Serial
Imports OpenNETCF.Threading
Imports System.IO
Imports System.Threading
''' <summary>
''' Holds no fields of its own: every method reads and writes module-level globals and Form1
''' controls directly, so calls share state only through those.
''' </summary>
Public Class radar

    ''' <summary>
    ''' Keeps the entry nearest the current fix whose heading fits, using Form1.distance with the
    ''' "K" unit. LOCAL_DISTANCE starts at 1000 and is then set to each kept entry's distance, so a
    ''' later entry must be no farther to replace it, and on a tie the later entry wins. Fields used
    ''' by index: 0 latitude, 1 longitude, 2 heading, 3 speed limit, 5 star index, 6 type letter, 7
    ''' and 8 further text.
    ''' </summary>
    Public Sub identifie_radar()

        ' The search timer's interval is set to 2000 on every call, whatever it held before.
        Form1.cherche_radar.Interval = 2000

        Dim MYLINE As String

        Dim LOCAL_DISTANCE As String = ""

        Dim LOCAL_TYPE_DIR, LOCAL_TYPE_RADAR, LOCAL_ANGLE As String
        Dim LOCAL_LONGITUDE, LOCAL_LATITUDE As String

        Dim LOCAL_TYPE_INDEX As String = ""

        LOCAL_TYPE_DIR = ""
        LOCAL_TYPE_RADAR = ""
        LOCAL_ANGLE = ""
        LOCAL_LATITUDE = ""
        LOCAL_LONGITUDE = ""
        Dim LOCAL_RADAR_VOIE As String = ""

        ' A zero latitude or longitude counts as no fix; the method then leaves every reference
        ' global exactly as the last pass left it.
        If (GLOBAL_LAB_latitude <> 0) And (GLOBAL_LAB_Longitude <> 0) Then

            ' An empty list clears only distance, type and angle; the cleared distance is what
            ' makes traite_radar skip its work.
            If Form1.ListBox3.Items.Count = 0 Then
                GLOBAL_REFERENCE_RADAR_DISTANCE = ""
                GLOBAL_REFERENCE_RADAR_TYPE = ""
                GLOBAL_REFERENCE_RADAR_ANGLE = ""
            Else
                ' Stored as the string "1000"; it is the starting search radius that the first
                ' matching entry must fall within.
                LOCAL_DISTANCE = 1000

                Dim j As Integer
                For j = 0 To Form1.ListBox3.Items.Count - 1

                    Dim ANGLE_DEBUT, ANGLE_FIN, angle_approche_OLD, MYLINE_DISTANCE As Double

                    MYLINE = Form1.ListBox3.Items(j)
                    ' Fields are separated by commas, so coordinates in the list must use "." as
                    ' decimal mark; the Replace calls below turn that into "," for the
                    ' comma-decimal conversions.
                    Dim words As String() = MYLINE.Split(New Char() {","})

                    Dim FLAG_ANGLE As Boolean
                    FLAG_ANGLE = False

                    Try

                        MYLINE_DISTANCE = Form1.distance(GLOBAL_LAB_latitude.Replace(".", ","), GLOBAL_LAB_Longitude.Replace(".", ","), words(0).Replace(".", ","), words(1).Replace(".", ","), "K")
                        ' The string radius is converted to a number for the comparison. Example:
                        ' a first match at 0.8 sets the radius to 0.8, so a later entry at 1.2 is
                        ' ignored and one at 0.5 replaces it.
                        If MYLINE_DISTANCE <= LOCAL_DISTANCE.Replace(".", ",") Then
                            ' Any one of three cases accepts the entry's heading: the entry has
                            ' none, the vehicle heading is empty or "0", or CHECK_ANGLE finds them
                            ' within GLOBAL_ANGLE_VALUE of each other.
                            If words(2) = "" Then
                                FLAG_ANGLE = True
                            End If
                            If (GLOBAL_LAB_angle = "") Or (GLOBAL_LAB_angle = "0") Then
                                FLAG_ANGLE = True
                            End If
                            If CHECK_ANGLE(words(2), GLOBAL_LAB_angle) = True Then
                                FLAG_ANGLE = True
                            End If

                            If FLAG_ANGLE = True Then
                                Try
                                    ' Bearings toward the camera from the previous and current
                                    ' fixes, and between the two fixes, come from
                                    ' Form1.Angle_degre2.
                                    ANGLE_FIN = Form1.Angle_degre2(GLOBAL_PREC_latitude.Replace(".", ","), GLOBAL_PREC_Longitude.Replace(".", ","), words(0).Replace(".", ","), words(1).Replace(".", ","))
                                    ANGLE_DEBUT = Form1.Angle_degre2(GLOBAL_LAB_latitude.Replace(".", ","), GLOBAL_LAB_Longitude.Replace(".", ","), words(0).Replace(".", ","), words(1).Replace(".", ","))
                                    angle_approche_OLD = Form1.Angle_degre2(GLOBAL_PREC_latitude.Replace(".", ","), GLOBAL_PREC_Longitude.Replace(".", ","), GLOBAL_LAB_latitude.Replace(".", ","), GLOBAL_LAB_Longitude.Replace(".", ","))
                                    ' A negative bearing is moved into 0..360 by adding 360, so
                                    ' -45 becomes 315; the result is stored rounded to two
                                    ' decimals.
                                    If ANGLE_DEBUT < 0 Then
                                        ANGLE_DEBUT = 360 + ANGLE_DEBUT
                                    End If
                                    GLOBAL_angle_approche = Math.Round(ANGLE_DEBUT, 2)
                                Catch RT_ex As Exception
                                    ' A bearing failure only colours Label43 red; the entry is
                                    ' still kept below.
                                    Form1.Label43.ForeColor = Color.Red
                                End Try

                                ' Tightens the search radius to this entry's distance for the rest
                                ' of the loop.
                                LOCAL_DISTANCE = MYLINE_DISTANCE.ToString
                                LOCAL_TYPE_INDEX = words(3)
                                LOCAL_ANGLE = words(2)
                                LOCAL_TYPE_RADAR = words(6)
                                LOCAL_TYPE_DIR = words(5)
                                LOCAL_LATITUDE = words(0)
                                LOCAL_LONGITUDE = words(1)
                                LOCAL_RADAR_VOIE = words(7)

                                ' PRESENT, ABSENT and the stars are refreshed for mobile cameras and
                                ' accidents, the entries that show them; other types keep whatever
                                ' these variables last held.
                                If LOCAL_TYPE_RADAR = "M" Or LOCAL_TYPE_RADAR = "A" Then
                                    GLOBAL_REFERENCE_RADAR_MOBBYSTARS = LOCAL_TYPE_DIR
                                    LOCAL_REFERENCE_RADAR_PRESENT = words(7)
                                    LOCAL_REFERENCE_RADAR_ABSENT = words(8)
                                End If

                                ' Shows the present and absent texts held in the globals, which
                                ' are those of the camera stored on an earlier pass, not of this
                                ' entry.
                                Form1.Label39.Text = GLOBAL_REFERENCE_RADAR_PRESENT
                                Form1.Label40.Text = GLOBAL_REFERENCE_RADAR_ABSENT

                            End If
                        End If
                    Catch Exx As Exception

                        ' A missing field or a failed conversion in any entry colours Panel1 cyan
                        ' and leaves the method at once, so later entries are not checked and no
                        ' reference global is updated on this pass.
                        Form1.Panel1.BackColor = Color.Cyan
                        Exit Sub
                    End Try
                Next j

                ' A camera was kept when its position was copied.
                If LOCAL_LATITUDE <> "" Then
                    ' The speed limit comes from field 3 and the star index from field 5 via
                    ' LOCAL_TYPE_DIR.
                    GLOBAL_REFERENCE_RADAR_DISTANCE = LOCAL_DISTANCE
                    GLOBAL_REFERENCE_RADAR_VITESSE_MAX = LOCAL_TYPE_INDEX
                    GLOBAL_REFERENCE_RADAR_ANGLE = LOCAL_ANGLE
                    GLOBAL_REFERENCE_RADAR_TYPE = LOCAL_TYPE_RADAR
                    GLOBAL_REFERENCE_RADAR_DIRTYPE = LOCAL_TYPE_DIR
                    GLOBAL_REFERENCE_RADAR_LATITUDE = LOCAL_LATITUDE
                    GLOBAL_REFERENCE_RADAR_LONGITUDE = LOCAL_LONGITUDE
                    GLOBAL_REFERENCE_RADAR_PRESENT = LOCAL_REFERENCE_RADAR_PRESENT
                    GLOBAL_REFERENCE_RADAR_ABSENT = LOCAL_REFERENCE_RADAR_ABSENT

                    GLOBAL_REFERENCE_RADAR_VOIE = LOCAL_RADAR_VOIE

                Else
                    ' With no match only distance and speed limit are cleared; the empty distance
                    ' stops traite_radar, while type, angle and position keep their old values.
                    GLOBAL_REFERENCE_RADAR_DISTANCE = ""
                    GLOBAL_REFERENCE_RADAR_VITESSE_MAX = ""

                End If

            End If

        End If

    End Sub
    ''' <summary>
    ''' Treats the camera as approached when its distance from the current fix is no greater than
    ''' from the previous fix. Two bands follow: above 1 up to 2 shows the type and the distance in
    ''' km, and below GLOBAL_DISTANCE / 1000 gives the full warning with overlay, countdown panel,
    ''' sound and vibration. When the distance grows, the display is cleared.
    ''' </summary>
    Public Sub traite_radar()

        Dim angle_approche As Double
        If (GLOBAL_LAB_latitude <> 0) And (GLOBAL_LAB_Longitude <> 0) AndAlso (GLOBAL_REFERENCE_RADAR_DISTANCE <> "") Then

            Dim veh_rad, REF_veh_rad, LAST_veh_rad, app_rad, app_veh, app_ref As Double
            Try
                ' Distance from the previous fix to the camera; a failed call leaves 0.
                REF_veh_rad = Form1.distance(GLOBAL_PREC_latitude.Replace(".", ","), GLOBAL_PREC_Longitude.Replace(".", ","), GLOBAL_REFERENCE_RADAR_LATITUDE.Replace(".", ","), GLOBAL_REFERENCE_RADAR_LONGITUDE.Replace(".", ","), "K")
            Catch ex As Exception
                REF_veh_rad = 0
            End Try

            Try
                ' Distance from the current fix to the camera; a failed call leaves 0, which then
                ' counts as approaching against any previous distance.
                veh_rad = Form1.distance(GLOBAL_LAB_latitude.Replace(".", ","), GLOBAL_LAB_Longitude.Replace(".", ","), GLOBAL_REFERENCE_RADAR_LATITUDE.Replace(".", ","), GLOBAL_REFERENCE_RADAR_LONGITUDE.Replace(".", ","), "K")

            Catch ex As Exception
                veh_rad = 0
            End Try

            LAST_veh_rad = veh_rad
            Try

                app_rad = Form1.distance(GLOBAL_LAB_latitude.Replace(".", ","), GLOBAL_LAB_Longitude.Replace(".", ","), GLOBAL_PREC_latitude.Replace(".", ","), GLOBAL_PREC_Longitude.Replace(".", ","), "K")
                app_veh = veh_rad
                app_ref = REF_veh_rad
                ' The three arguments are the sides of the triangle formed by the previous fix,
                ' the current fix and the camera. If this throws, angle_approche stays 0, which
                ' fails every 90..180 test below, so nothing is shown on this pass.
                angle_approche = Form1.angle(app_rad, app_veh, app_ref)
            Catch zero_ex As Exception
            End Try

            ' The raw distance, speed limit and camera heading are written to their labels on
            ' every pass, whichever branch runs next.
            Form1.LAB_RADAR_DISTANCE.Text = LAST_veh_rad.ToString
            Form1.LAB_RADAR_ANGLE.Text = GLOBAL_REFERENCE_RADAR_ANGLE
            Form1.LAB_RADAR_VITESSE_MAX.Text = GLOBAL_REFERENCE_RADAR_VITESSE_MAX

            If IsNumeric(angle_approche) = False Then
                angle_approche = 180
            End If

            If veh_rad <= REF_veh_rad Then
                ' The distance text is converted back to a number for the test; for example 1.537
                ' passes, is rounded to 1.54 and is shown followed by " Km".
                If ((LAST_veh_rad.ToString.Replace(".", ",") > 1) And (LAST_veh_rad.ToString.Replace(".", ",") <= 2)) Then
                    ' Only an approach angle from 90 to 180 inclusive counts as heading toward the
                    ' camera.
                    If angle_approche <= 180 And angle_approche >= 90 Then

                        ' A fixed camera shows the text from field 7 in Label10, hides the
                        ' present/absent labels and uses star image 7.
                        If GLOBAL_REFERENCE_RADAR_TYPE = "F" Then

                            Form1.LAB_TYPE_RADAR.Text = "FIXE"
                            Form1.Label34.Text = "FIXE"
                            Form1.PictureBox14.Image = Form1.ImageList2.Images(6)
                            Form1.PictureBox16.Image = Form1.ImageList4.Images(0)
                            Form1.PictureBox17.Visible = False
                            Form1.PictureBox19.Visible = False
                            Form1.Label37.Visible = False
                            Form1.Label38.Visible = False
                            Form1.Label39.Visible = False
                            Form1.Label40.Visible = False
                            Form1.Label10.Visible = True

                            Form1.Label10.Text = GLOBAL_REFERENCE_RADAR_VOIE
                            Form1.LAB_TYPE_RADAR.Refresh()
                            Form1.PictureBox20.Image = Form1.STARS.Images(7)
                            Form1.PictureBox20.Refresh()

                        End If

                        ' A mobile camera shows the present/absent labels and picks the star image
                        ' by the index that identifie_radar copied from field 5.
                        If GLOBAL_REFERENCE_RADAR_TYPE = "M" Then

                            Form1.LAB_TYPE_RADAR.Text = "MOBILE"
                            Form1.Label34.Text = "MOBILE"
                            Form1.PictureBox14.Image = Form1.ImageList2.Images(7)
                            Form1.PictureBox16.Image = Form1.ImageList4.Images(1)
                            Form1.PictureBox17.Visible = True
                            Form1.PictureBox19.Visible = True
                            Form1.Label37.Visible = True
                            Form1.Label38.Visible = True
                            Form1.Label39.Visible = True
                            Form1.Label40.Visible = True
                            Form1.Label39.Text = GLOBAL_REFERENCE_RADAR_PRESENT
                            Form1.Label40.Text = GLOBAL_REFERENCE_RADAR_ABSENT
                            Form1.Label10.Visible = False
                            Form1.LAB_TYPE_RADAR.Refresh()
                            Form1.PictureBox20.Image = Form1.STARS.Images(CInt(GLOBAL_REFERENCE_RADAR_MOBBYSTARS))
                            Form1.PictureBox20.Refresh()

                        End If
                        Form1.LAB_DISTANCE_RADAR.Text = Math.Round(CDbl(LAST_veh_rad.ToString.Replace(".", ",")), 2).ToString & " Km"
                        GLOBAL_MAP_DISTANCE_RADAR = Form1.LAB_DISTANCE_RADAR.Text
                        Form1.LAB_DISTANCE_RADAR.Refresh()
                    Else
                        ' Outside the angle window the distance is blanked and PictureBox14 gets
                        ' image 8, the same image the clearing paths below use.
                        Form1.LAB_DISTANCE_RADAR.Text = ""
                        GLOBAL_MAP_DISTANCE_RADAR = ""
                        Form1.LAB_DISTANCE_RADAR.Refresh()
                        Form1.PictureBox14.Image = Form1.ImageList2.Images(8)
                    End If
                End If
                ' The threshold is GLOBAL_DISTANCE divided by 1000, so a setting of 800 makes this
                ' band any distance below 0.8; the test does not depend on the 1..2 band above.
                If LAST_veh_rad.ToString.Replace(".", ",") < (GLOBAL_DISTANCE / 1000) Then
                    If angle_approche <= 180 And angle_approche >= 90 Then
                        ' The heading is checked again here; CHECK_ANGLE returns True for an empty
                        ' camera or vehicle heading.
                        If CHECK_ANGLE(GLOBAL_REFERENCE_RADAR_ANGLE, GLOBAL_LAB_angle) = True Then

                            If GLOBAL_REFERENCE_RADAR_VITESSE_MAX <> "" Then
                                Try
                                    ' The cockpit speed text is compared with the limit: red and
                                    ' "R" when above, lime and "V" otherwise, and lime also when
                                    ' either value cannot be converted.
                                    If CDbl(Form1.LAB_cockpit.Text) > CDbl(GLOBAL_REFERENCE_RADAR_VITESSE_MAX) Then
                                        Form1.LAB_cockpit.ForeColor = Color.Red
                                        Form1.LAB_cockpit.Refresh()
                                        GLOBAL_COMPTEUR_COLOR = "R"
                                    Else
                                        Form1.LAB_cockpit.ForeColor = Color.Lime
                                        Form1.LAB_cockpit.Refresh()
                                        GLOBAL_COMPTEUR_COLOR = "V"
                                    End If
                                Catch compt_ex As Exception
                                    GLOBAL_COMPTEUR_COLOR = "V"
                                    Form1.LAB_cockpit.ForeColor = Color.Lime
                                    Form1.LAB_cockpit.Refresh()
                                End Try

                                Try
                                    ' Image 5 is the default sign; it stays for any limit other
                                    ' than 50, 70, 80, 90, 110, 120 or 130, and also when the
                                    ' comparison throws.
                                    Form1.PictureBox12.Image = Form1.ImageList2.Images(5)
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 50 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(0)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 70 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(12)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 80 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(13)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 90 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(1)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 110 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(2)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 120 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(3)
                                    End If
                                    If GLOBAL_REFERENCE_RADAR_VITESSE_MAX = 130 Then
                                        Form1.PictureBox12.Image = Form1.ImageList2.Images(4)
                                    End If
                                Catch limite_vitesse_ex As Exception
                                End Try

                                ' Shows the overlay, then sets the hide delay: 15000 for mobile
                                ' cameras, 10000 for all other types.
                                affiche_masque_radar()

                                If GLOBAL_REFERENCE_RADAR_TYPE = "M" Then
                                    Form1.cache_panel.Interval = 15000
                                Else
                                    Form1.cache_panel.Interval = 10000
                                End If

                                ' Turning the timer off and on restarts its countdown, so every
                                ' pass inside the band pushes the hide back by a full interval.
                                Form1.cache_panel.Enabled = False
                                Form1.cache_panel.Enabled = True

                            Else
                                ' With no speed limit the counter turns lime, and on this path the
                                ' overlay is not shown and the timer is not restarted.
                                Form1.LAB_cockpit.ForeColor = Color.Lime
                                GLOBAL_COMPTEUR_COLOR = "V"
                                Form1.LAB_cockpit.Refresh()
                            End If

                            If GLOBAL_REFERENCE_RADAR_TYPE = "F" Then

                                Form1.LAB_TYPE_RADAR.Text = "FIXE"
                                Form1.PictureBox14.Image = Form1.ImageList2.Images(6)
                                Form1.PictureBox16.Image = Form1.ImageList4.Images(0)

                                Form1.Label34.Text = "FIXE"
                                Form1.PictureBox17.Visible = False
                                Form1.PictureBox19.Visible = False
                                Form1.Label37.Visible = False
                                Form1.Label38.Visible = False
                                Form1.Label39.Visible = False
                                Form1.Label40.Visible = False
                                Form1.Label10.Visible = True

                                Form1.Label10.Text = GLOBAL_REFERENCE_RADAR_VOIE
                                Form1.LAB_TYPE_RADAR.Refresh()
                                Form1.PictureBox20.Image = Form1.STARS.Images(7)
                                Form1.PictureBox20.Refresh()
                            End If

                            If GLOBAL_REFERENCE_RADAR_TYPE = "M" Then

                                Form1.LAB_TYPE_RADAR.Text = "MOBILE"
                                Form1.Label34.Text = "MOBILE"
                                Form1.PictureBox14.Image = Form1.ImageList2.Images(7)
                                Form1.PictureBox16.Image = Form1.ImageList4.Images(1)
                                Form1.PictureBox17.Visible = True
                                Form1.PictureBox19.Visible = True
                                Form1.Label37.Visible = True
                                Form1.Label38.Visible = True
                                Form1.Label39.Visible = True
                                Form1.Label40.Visible = True
                                Form1.Label39.Text = GLOBAL_REFERENCE_RADAR_PRESENT
                                Form1.Label40.Text = GLOBAL_REFERENCE_RADAR_ABSENT
                                Form1.Label10.Visible = False
                                Try
                                    Form1.PictureBox20.Image = Form1.STARS.Images(CInt(GLOBAL_REFERENCE_RADAR_MOBBYSTARS))
                                    Form1.PictureBox20.Refresh()
                                Catch sstar As Exception
                                End Try
                            End If

                            ' An accident entry replaces the speed sign set above with image 18
                            ' and leaves Label10 as it was.
                            If GLOBAL_REFERENCE_RADAR_TYPE = "A" Then

                                Form1.LAB_TYPE_RADAR.Text = "ACCIDENT"
                                Form1.Label34.Text = "ACCIDENT"
                                Form1.PictureBox14.Image = Form1.ImageList4.Images(2)
                                Form1.PictureBox12.Image = Form1.ImageList2.Images(18)
                                Form1.PictureBox17.Visible = True
                                Form1.PictureBox19.Visible = True
                                Form1.Label37.Visible = True
                                Form1.Label38.Visible = True
                                Form1.Label39.Visible = True
                                Form1.Label40.Visible = True
                                Try
                                    Form1.PictureBox20.Image = Form1.STARS.Images(CInt(GLOBAL_REFERENCE_RADAR_MOBBYSTARS))
                                    Form1.PictureBox20.Refresh()
                                Catch ACCIDENT_STARS As Exception
                                End Try
                            End If

                            Dim compt_dist As Object
                            ' Distance in metres after rounding to three decimals: 0.4237 becomes
                            ' 0.424 and then 424.
                            compt_dist = (Math.Round(CDbl(LAST_veh_rad.ToString.Replace(".", ",")), 3) * 1000)

                            If compt_dist <> 0 Then
                                ' The exact metre text is overwritten by the band checks below;
                                ' values of 500 or more, and exact multiples of 50 such as 450,
                                ' hit no band and keep the exact text and the current panel width.
                                Form1.LAB_DISTANCE_RADAR.Text = (Math.Round(CDbl(LAST_veh_rad.ToString.Replace(".", ",")), 3) * 1000).ToString & " M"
                            End If

                            ' Each 50 m band shows its upper bound and sets Panel6 to a share of
                            ' Panel5's width that grows as the camera nears. Example: 424 falls in
                            ' 400..450, shows "450 M" and sets the width to Panel5.Width minus
                            ' 8/10 of it, so 2/10.
                            If compt_dist < 500 And compt_dist > 450 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "500 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((9) * (Form1.Panel5.Width / 10))
                                ' Each Sleep blocks the calling thread for 20 ms before the
                                ' repaint; the 400 and 250 bands repaint without it.
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 450 And compt_dist > 400 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "450 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((8) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()

                            End If

                            If compt_dist < 400 And compt_dist > 350 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "400 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((7) * (Form1.Panel5.Width / 10))

                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 350 And compt_dist > 300 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "350 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((6) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 300 And compt_dist > 250 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "300 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((5) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 250 And compt_dist > 200 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "250 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((4) * (Form1.Panel5.Width / 10))
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 200 And compt_dist > 150 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "200 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((3) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 150 And compt_dist > 100 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "150 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((2) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            If compt_dist < 100 And compt_dist > 50 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "100 M"
                                Form1.Panel6.Width = Form1.Panel5.Width - ((1) * (Form1.Panel5.Width / 10))
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If

                            ' Below 50 m the panel fills Panel5's full width.
                            If compt_dist < 50 And compt_dist > 0 Then
                                Form1.LAB_DISTANCE_RADAR.Text = "50 M"
                                Form1.Panel6.Width = Form1.Panel5.Width
                                System.Threading.Thread.Sleep(20)
                                Form1.Panel6.Refresh()
                            End If
                            GLOBAL_MAP_DISTANCE_RADAR = Form1.LAB_DISTANCE_RADAR.Text
                            Form1.LAB_DISTANCE_RADAR.Refresh()

                            ' One log line is added to GLOBAL_FILE_MSG on every pass inside the
                            ' band, so it grows while the camera stays in range.
                            Form1.GLOBAL_FILE_MSG.Items.Add("RADAR: approche " & Form1.LAB_DISTANCE_RADAR.Text)

                            ' Alerts only between 0 and 800 m, and only when the cockpit speed
                            ' text is above 30.
                            If ((Math.Round(CDbl(LAST_veh_rad.ToString.Replace(".", ",")), 3) * 1000) < 800) And ((Math.Round(CDbl(LAST_veh_rad.ToString.Replace(".", ",")), 3) * 1000) > 0) Then
                                Try
                                    If Form1.LAB_cockpit.Text > 30 Then
                                        If GLOBAL_SOUND_STATUS = True Then
                                            ' The counter rises even when the azimuth test blocks
                                            ' the sound, so after GLOBAL_SOUND_COUNT passes no
                                            ' sound plays until cache_masque_radar resets it to 0.
                                            If ACTUAL_SOUND_COUNT < GLOBAL_SOUND_COUNT Then

                                                If GLOBAL_DIFFERENCE_AZIMUT <= 20 Then
                                                    ' Plays the wave file named by GLOBAL_SON from the
                                                    ' folder in path.
                                                    Module1.SafePlay(path + "\" & GLOBAL_SON & ".wav", 0)
                                                End If
                                                ACTUAL_SOUND_COUNT = ACTUAL_SOUND_COUNT + 1
                                            End If

                                        End If

                                        If GLOBAL_VIBRATE = "OUI" Then
                                            ' Vibrates for about 300 ms by blinking the
                                            ' notification LED status and turning it off again;
                                            ' any failure in this step is silently dropped.
                                            Form1.SetVibrate(NotifyLedStatus.BLINK)
                                            System.Threading.Thread.Sleep(300)
                                            Form1.SetVibrate(NotifyLedStatus.OFF)
                                        End If
                                    End If
                                Catch vib_ex As Exception
                                End Try
                            End If
                        End If
                    End If
                End If

            Else
                ' Reached when the distance has grown since the previous fix; clears the type,
                ' distance and map text and restores image 8.
                If veh_rad <> REF_veh_rad Then
                    Form1.LAB_TYPE_RADAR.Text = ""
                    Form1.Label34.Text = ""
                    Form1.LAB_TYPE_RADAR.Refresh()
                    Form1.LAB_DISTANCE_RADAR.Text = ""
                    Form1.LAB_DISTANCE_RADAR.Refresh()
                    Form1.PictureBox14.Image = Form1.ImageList2.Images(8)
                    GLOBAL_MAP_DISTANCE_RADAR = ""

                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns True when either heading is empty, when both lie within GLOBAL_ANGLE_VALUE of north
    ''' and are close across it, or when the camera heading lies strictly inside the vehicle heading
    ''' plus or minus GLOBAL_ANGLE_VALUE. The strings are converted to numbers after "." becomes
    ''' ",", so a non-numeric heading throws to the caller.
    ''' </summary>
    Function CHECK_ANGLE(ByVal ANGLE_RADAR As String, ByVal ANGLE_VEHICULE As String) As Boolean
        If (ANGLE_VEHICULE = "") Or (ANGLE_RADAR = "") Then
            Return True
        End If

        ' Handles the wrap at north. With a value of 30, a camera at 350 and a car at 10 both fall
        ' within 30 of 0/360 and match, although their plain difference is 340; a camera at 340
        ' and a car at 25 are 45 apart across north and do not.
        If (ANGLE_RADAR.Replace(".", ",") >= (360 - GLOBAL_ANGLE_VALUE) Or (ANGLE_RADAR.Replace(".", ",") <= GLOBAL_ANGLE_VALUE)) AndAlso (ANGLE_VEHICULE.Replace(".", ",") >= (360 - GLOBAL_ANGLE_VALUE) Or (ANGLE_VEHICULE.Replace(".", ",") <= GLOBAL_ANGLE_VALUE)) AndAlso Math.Abs(ANGLE_RADAR.Replace(".", ",") - ANGLE_VEHICULE.Replace(".", ",")) >= (360 - GLOBAL_ANGLE_VALUE) Then
            Return True
        End If

        ' The bounds are strict. With a value of 30 and a vehicle at 120, a camera at 100 matches,
        ' but one at 90 or 150 does not.
        If (ANGLE_RADAR.Replace(".", ",") > (ANGLE_VEHICULE.Replace(".", ",") - GLOBAL_ANGLE_VALUE)) And (ANGLE_RADAR.Replace(".", ",") < (ANGLE_VEHICULE.Replace(".", ",") + GLOBAL_ANGLE_VALUE)) Then
            Return True

        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Stops MyTickerTimer while the overlay is up; cache_masque_radar turns it back on.
    ''' </summary>
    Public Sub affiche_masque_radar()

        Form1.MyTickerTimer.Enabled = False
        Try
            If GLOBAL_MAP_BASCULE = "OUI" Then
                ' When GLOBAL_MAP_BASCULE is "OUI" the main form is shown maximized (3 is the
                ' Win32 maximize command) and brought to the foreground; any failure is ignored.
                Call ShowWindow(Form1.Handle, 3)
                Call SetForegroundWindow(Form1.Handle)
            End If

        Catch bascule_radar As Exception
        End Try

        ' Puts the Masque overlay at the left edge on top, then raises the speed digits, labels
        ' and images above it; each later BringToFront lands on top, so PictureBox38 ends
        ' uppermost.
        Form1.Masque.Visible = True
        Form1.Masque.Left = 0
        Form1.Masque.BringToFront()
        Form1.Compteur_Unite.BringToFront()
        Form1.Compteur_Dizaine.BringToFront()
        Form1.Compteur_Centaine.BringToFront()

        Form1.Label34.BringToFront()
        Form1.LAB_cockpit.BringToFront()
        Form1.PictureBox10.BringToFront()
        Form1.PictureBox38.BringToFront()
        Form1.PictureBox38.Refresh()
        Form1.PictureBox12.Refresh()
        Form1.Masque.Refresh()
    End Sub

    ''' <summary>
    ''' Undoes affiche_masque_radar and the warning state: hides the overlay, resets colour,
    ''' distance text and images, empties the countdown panel, re-enables sound and zeroes the sound
    ''' counter, then restarts MyTickerTimer.
    ''' </summary>
    Public Sub cache_masque_radar()

        Form1.Masque.Visible = False
        Form1.LAB_cockpit.ForeColor = Color.Lime
        GLOBAL_COMPTEUR_COLOR = "V"
        Form1.LAB_cockpit.Refresh()
        Form1.LAB_DISTANCE_RADAR.Text = ""
        Form1.PictureBox14.Image = Form1.ImageList2.Images(8)
        Form1.PictureBox20.Image = Form1.STARS.Images(7)
        Form1.PictureBox20.Refresh()
        GLOBAL_SOUND_STATUS = True

        Form1.PictureBox13.Visible = True
        Form1.Panel6.Width = 0
        Try
            ' When the map is active its form is shown maximized and brought forward, as the
            ' overlay had put Form1 in front.
            If GLOBAL_MAP_ACTIVE = True Then
                Call ShowWindow(Form4.Handle, 3)
                Call SetForegroundWindow(Form4.Handle)
            End If
        Catch bascule_radar As Exception
        End Try

        Try
            If GLOBAL_PELLATIA_MINIMIZED = True Then
                ' 6 is the Win32 minimize command; the main form is minimized again when
                ' GLOBAL_PELLATIA_MINIMIZED is set.
                Call ShowWindow(Form1.Handle, 6)
            End If
        Catch bascule_radar As Exception
        End Try
        ACTUAL_SOUND_COUNT = 0
        Form1.MyTickerTimer.Enabled = True

    End Sub

End Class
