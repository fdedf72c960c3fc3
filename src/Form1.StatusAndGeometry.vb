' Refreshes the form's status display on each Timer2 tick and supplies the spherical-geometry
' helpers used for distances and bearings. The tick handler reads shared globals and the battery
' level, then colours and fills labels, panels and picture boxes. It also writes back into shared
' state: it copies the position label text into the longitude and latitude globals and stores the
' absolute heading-to-approach difference in Module1. The geometry functions all convert through
' deg2rad and rad2deg and return great-circle central angles, distances in miles, kilometres or
' nautical miles, or courses in degrees.
Imports OpenNETCF.IO.Serial
Imports System.Security.Cryptography
Imports system.threading
Partial Public Class Form1
   Inherits System.Windows.Forms.Form

#Region "declaration varible globales"
#End Region


    Private Sub Maj_affichage(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' The checks run in rising order and each later match overwrites the image. For example,
        ' 60% first sets Images(3), then Images(2), and stops there. Only exactly 100 reaches
        ' Images(0).
        Dim niveau_batterie As Integer
        niveau_batterie = pBatteryStatus.GetBatteryLifePercent()
        If niveau_batterie < 20 Then
            PictureBox43.Image = batterie.Images(4)
        End If
        If niveau_batterie >= 20 Then
            PictureBox43.Image = batterie.Images(3)
        End If
        If niveau_batterie > 50 Then
            PictureBox43.Image = batterie.Images(2)
        End If
        If niveau_batterie > 70 Then
            PictureBox43.Image = batterie.Images(1)
        End If
        If niveau_batterie = 100 Then
            PictureBox43.Image = batterie.Images(0)
        End If

        '---------------------------------------------------------------------------------------------------------
        ' DEFINIR LE STYLE DE VOIE TECHNIQUE
        '---------------------------------------------------------------------------------------------------------
        If GLOBAL_VOIE = "" Then
            Me.Label41.BackColor = Color.Black
            Me.Label41.Text = ""
        Else


            ' Only the first character picks the colour. A lane starting with any letter other
            ' than A, E, N or D keeps the colour and text left by the previous tick.
            If Mid(GLOBAL_VOIE, 1, 1) = "A" Or Mid(GLOBAL_VOIE, 1, 1) = "E" Then
                Me.Label41.BackColor = Color.Blue
                Me.Label41.Text = GLOBAL_VOIE
            End If

            If Mid(GLOBAL_VOIE, 1, 1) = "N" Then
                Me.Label41.BackColor = Color.Red
                Me.Label41.Text = GLOBAL_VOIE
            End If

            If Mid(GLOBAL_VOIE, 1, 1) = "D" Then
                Me.Label41.BackColor = Color.Green
                Me.Label41.Text = GLOBAL_VOIE
            End If

        End If

        '---------------------------------------------------------------------------------------------------------
        ' AFFICHAGE & VISIBLE SITUATION AUTOROUTE
        '---------------------------------------------------------------------------------------------------------

        If Mid(GLOBAL_VOIE, 1, 1) = "A" Or InStr(LAB_localisation.Text, "Autoroute") Then
            ' InStr returns the match position, and any non-zero position counts as True. So
            ' either an "A" lane or the word "Autoroute" in the location text shows the motorway
            ' picture.
            Me.PictureBox6.Visible = True
        Else
            Me.PictureBox6.Visible = False
        End If

        '----------------------------------------------------------------

        Dim STARS_VAL_INT As Integer = 0

        ' Any value outside "0" to "6" leaves the index at 0, so an unknown rating shows the
        ' zero-star image rather than failing.
        If GLOBAL_MOBBYSTARS = "0" Then
            STARS_VAL_INT = 0
        End If
        If GLOBAL_MOBBYSTARS = "1" Then
            STARS_VAL_INT = 1
        End If
        If GLOBAL_MOBBYSTARS = "2" Then
            STARS_VAL_INT = 2
        End If
        If GLOBAL_MOBBYSTARS = "3" Then
            STARS_VAL_INT = 3
        End If
        If GLOBAL_MOBBYSTARS = "4" Then
            STARS_VAL_INT = 4
        End If
        If GLOBAL_MOBBYSTARS = "5" Then
            STARS_VAL_INT = 5
        End If
        If GLOBAL_MOBBYSTARS = "6" Then
            STARS_VAL_INT = 6
        End If

        Try
            PictureBox23.Image = STARS.Images(STARS_VAL_INT)
            Me.PictureBox23.Refresh()
        Catch
            ' Reached when the image list has no entry at the chosen index. Image 7 then serves as
            ' the fallback.
            PictureBox23.Image = STARS.Images(7)
        End Try
        '--------------------- DEBUG INTEGRATION ---------------------------

        Me.Label36.Text = Me.ListBox3.Items.Count.ToString
        ' Green means traffic data is updating, red means it is updating and at least one accident
        ' is counted, and grey means it is not updating.
        If STATUS_MAJ_TRAFIC Then
            Me.Label42.ForeColor = Color.LimeGreen
            If GLOBAL_ACCIDENT_NUMBER > 0 Then
                Me.Label42.ForeColor = Color.Red
            End If
        Else
            Me.Label42.ForeColor = Color.LightGray
        End If

        ' Location text containing "INFO :" is treated as a message and drawn in red instead of
        ' lime.
        If InStr(GLOBAL_LAB_Localisation, "INFO :") > 0 Then
            LAB_localisation.ForeColor = Color.Red
        Else
            LAB_localisation.ForeColor = Color.Lime
        End If
        LAB_localisation.text = GLOBAL_LAB_localisation

        ' Fewer than four satellites in view is flagged red.
        If GLOBAL_LAB_SATINVIEW < 4 Then
            Me.Label23.ForeColor = Color.Red
        Else
            Me.Label23.ForeColor = Color.GreenYellow
        End If
        Me.Label23.Text = GLOBAL_LAB_SATINVIEW

        GLOBAL_LAB_Longitude = LAB_Longitude.text
        GLOBAL_LAB_latitude = LAB_Latitude.text

        GLOBAL_LAB_Longitude.Replace(",", ".")
        GLOBAL_LAB_latitude.Replace(",", ".")

        LAB_HEURE_POS.Text = GLOBAL_TIME_UPDATE_POS
        LAB_HEURE_SENT.text = GLOBAL_TIME_UPDATE_SENT
        LAB_HEURE_RADAR.Text = GLOBAL_TIME_UPDATE_RADAR
        LAB_HEURE_GOOGLE.Text = GLOBAL_TIME_UPDATE_GOOGLE
        '--------------------- DEBUG INTEGRATION ---------------------------
        '---------------------------------------------------------------------------------------------------------

        Try
            ' Radar freshness comes from whole-minute boundaries between the stored time and now.
            ' Under 10 gives lime, 10 to 29 gives orange, and 30 or more gives red; for example,
            ' 15 minutes gives orange. Both an empty time and an unparseable time give silver.
            If LAB_HEURE_RADAR.Text <> "" Then
                Dim datetime_Radar As date = CDate(LAB_HEURE_RADAR.Text)
                If DateDiff(DateInterval.Minute, datetime_Radar, Now) < 10 Then
                    Panel1.BackColor = Color.Lime
                End If
                If DateDiff(DateInterval.Minute, datetime_Radar, Now) >= 10 And DateDiff(DateInterval.Minute, datetime_Radar, Now) < 30 Then
                    Panel1.BackColor = Color.Orange
                End If
                If DateDiff(DateInterval.Minute, datetime_Radar, Now) >= 30 Then
                    Panel1.BackColor = Color.Red
                End If
            Else
                Panel1.BackColor = Color.Silver
            End If

        Catch ex As Exception
            Panel1.BackColor = Color.Silver
        End Try
        '-------------------------------------------------------------------

        LAB_File_Attente.Text = GLOBAL_FILE_ATTENTE.Items.Count

        ' Label32 mirrors the queue count just written to LAB_File_Attente.
        Label32.Text = LAB_File_Attente.Text
        '----------------------------------------------------------------------
        'Calcul direction future

        Dim heading As Double = 0.0
        Dim prec_angle_av_P As Double = 0.0
        Dim sens_virage As String = ""
        Dim Heading_deg_futur As Double = 0.0
        Try
            ' A decimal comma is swapped for a point, read the same under any culture. If either
            ' parse fails, heading stays 0 and the turn text stays empty, so no turn arrow below is
            ' matched.
            heading = Math.Round(Double.Parse(GLOBAL_LAB_angle.Replace(",", "."), Globalization.CultureInfo.InvariantCulture))
            prec_angle_av_P = Math.Round(Double.Parse(GLOBAL_PREC_MAJ_ANGLE.Replace(",", "."), Globalization.CultureInfo.InvariantCulture))
            ' The previous and current rounded angles give the turn text checked below and the
            ' extrapolated future heading shown in label47.
            sens_virage = virage(prec_angle_av_P, heading)
            Heading_deg_futur = extrapolate_angle(prec_angle_av_P, heading)
        Catch expre As Exception

        End Try

        Try

            ' The arrow shows only when the cockpit value is above 20. Otherwise it shows image 3,
            ' as it also does when that text is not numeric. A turn text matching none of the
            ' three words leaves the previous arrow in place.
            If CDbl(LAB_cockpit.Text) > 20 Then
                If sens_virage = "DROITE" Then
                    Me.PictureBox37.Image = Me.directions.Images.Item(0)
                End If
                If sens_virage = "GAUCHE" Then
                    Me.PictureBox37.Image = Me.directions.Images.Item(1)
                End If
                If sens_virage = "DEVANT" Then
                    Me.PictureBox37.Image = Me.directions.Images.Item(2)
                End If
            Else
                Me.PictureBox37.Image = Me.directions.Images.Item(3)
            End If

        Catch ex As Exception
            Me.PictureBox37.Image = Me.directions.Images.Item(3)
        End Try
        '-------------------------------------------------------------

        Try
            ' The absolute difference goes into the module global for use elsewhere. The signed
            ' value drives the colour bands: within ±10 is green, within ±20 is orange, and
            ' anything wider is black. For example, -15 gives orange.
            Dim diff As Double = calculateDifferenceBetweenAngles(heading, GLOBAL_angle_approche)
            Module1.GLOBAL_DIFFERENCE_AZIMUT = Math.Abs(diff)

            If diff <= 10 And diff >= -10 Then
                Panel7.BackColor = Color.LimeGreen
                Label43.ForeColor = Color.LimeGreen
            ElseIf diff <= 20 And diff >= -20 Then
                Panel7.BackColor = color.Orange
                Label43.ForeColor = Color.Orange
            Else
                Panel7.BackColor = color.black
                Label43.ForeColor = Color.black
            End If

            ' The difference and the heading range are shown only above the same cockpit threshold
            ' of 20 used for the arrow; otherwise both labels are cleared.
            If CDbl(Me.LAB_cockpit.Text) > 20 Then
                label46.Text = Math.Round(diff, 0).ToString + "°"
                label47.Text = Math.Round(heading, 0).ToString + "-" + Math.Round(Heading_deg_futur, 0).ToString
            Else
                label46.Text = ""
                label47.Text = ""
            End If
        Catch ex As Exception
            ' Any failure, such as non-numeric cockpit text, greys the indicator and shows "?°".
            Panel7.BackColor = Color.Gray
            Label43.ForeColor = Color.Gray
            Label46.Text = "?°"
        End Try

    End Sub

    '-------------------------------------------------------------------------------------
    Public Function angle(ByVal me_to_anc As Double, _
                          ByVal me_to_rad As Double, _
                          ByVal rad_to_anc As Double) As Double
        Try
            ' Law of cosines: this is the angle at the "me" corner of a triangle whose side
            ' opposite that corner is rad_to_anc. With sides 3, 4 and 5, num = 9 + 16 - 25 = 0 and
            ' the cosine is 0, giving 90 degrees.
            Dim num As Double = (((me_to_anc * me_to_anc) + (me_to_rad * me_to_rad)) - (rad_to_anc * rad_to_anc))
            Dim denom As Double = (2 * (me_to_anc * me_to_rad))
            Dim angle_rad As Double = (num / denom)
            Return rad2deg(arccos(angle_rad))
        Catch ex As Exception
            Return 0
        End Try

    End Function
    '-------------------------------------------------------------------------------------
    Public Function distance(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double, ByVal unit As Char) As Double
        ' Spherical law of cosines gives the central angle. Converted to degrees and multiplied by
        ' 60 it gives nautical miles, and 1.1515 turns that into statute miles.
        Dim theta As Double = lon1 - lon2
        Dim dist As Double = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(deg2rad(theta))
        dist = Math.Acos(dist)
        dist = rad2deg(dist)
        dist = dist * 60 * 1.1515

        ' "K" converts to kilometres and "N" to nautical miles. Any other unit returns statute
        ' miles; for example, one degree along the equator is about 69.09 miles or 111.19 km.
        If unit = "K" Then
            dist = dist * 1.609344
        ElseIf unit = "N" Then
            dist = dist * 0.8684
        End If

        Return dist
    End Function

    Public Function distance_rad(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        ' Same central-angle formula as distance, returned in radians with no unit scaling.
        Dim theta As Double = deg2rad(lon1) - deg2rad(lon2)
        Dim dist As Double = Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(theta)
        dist = Math.Acos(dist)
        Return dist
    End Function
    Public Function Angle_deg(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim angle As Double
        Dim dist As Double = distance_rad(lat1, lon1, lat2, lon2)
        ' Course angle from the spherical law of cosines with lat1 and lat2 in the reverse roles
        ' of Angle_degre. Acos limits the result to 0–180 degrees, so east and west are not told
        ' apart.
        angle = (Math.Sin(deg2rad(lat1)) - Math.Sin(deg2rad(lat2)) * Math.Cos(dist)) / (Math.Sin(dist) * Math.Cos(deg2rad(lat2)))
        angle = Math.Acos(angle)
        angle = rad2deg(angle)
        Return angle

    End Function

    Public Function distance_radian(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Dim d As Double
        'Criando uma distancia em radiano entre dois pontos, afim de deduzirmos um ângulo através da mesma
        Dim theta As Double = deg2rad(lon1) - deg2rad(lon2)
        ' Identical in result to distance_rad. Angle_degre calls this one.
        d = Math.Acos(Math.Sin(deg2rad(lat1)) * Math.Sin(deg2rad(lat2)) + Math.Cos(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(theta))
        Return d
    End Function

    Public Function Angle_degre(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Try
            Dim degre As Double
            Dim d As Double = distance_radian(lat1, lon1, lat2, lon2)
            Dim divisor1 As Double
            Dim divisor2 As Double
            Dim divisor3 As Double
            ' Initial course from point 1 toward point 2 from the central angle d. Like Angle_deg,
            ' it lies in 0–180 degrees with no east or west side. A thrown error returns 0.
            divisor1 = Math.Sin(deg2rad(lat2)) - Math.Sin(deg2rad(lat1)) * Math.Cos(d)
            divisor2 = Math.Sin(d) * Math.Cos(deg2rad(lat1))
            divisor3 = divisor1 / divisor2
            degre = Math.Acos(divisor3)
            degre = rad2deg(degre)
            Return degre
        Catch ex As Exception
            Return 0.0

        End Try
    End Function


    Public Function Angle_degre2(ByVal lat1 As Double, ByVal lon1 As Double, ByVal lat2 As Double, ByVal lon2 As Double) As Double
        Try
            Dim degre As Double
            ' Forward azimuth through Atan2, which keeps the east or west sign.
            Dim y As Double = Math.Sin(deg2rad(lon2) - deg2rad(lon1)) * Math.Cos(deg2rad(lat2))
            Dim x As Double = (Math.Cos(deg2rad(lat1)) * Math.Sin(deg2rad(lat2))) - (Math.Sin(deg2rad(lat1)) * Math.Cos(deg2rad(lat2)) * Math.Cos(deg2rad(lon2) - deg2rad(lon1)))
            degre = Math.Atan2(y, x)
            ' VB Mod on doubles keeps the sign of the dividend, so the result stays in -180 to 180
            ' degrees. For example, from (0,0) to (0,-1), y is negative and x is 0, giving -90
            ' (west), while due east gives 90 and due north gives 0.
            degre = degre Mod (Math.PI * 2)
            degre = rad2deg(degre)
            Return degre

        Catch ex As Exception
            Return 0.0

        End Try
    End Function
    '-------------------------------------------------------------------------------------

    Private Function arccos(ByVal a As Double) As Double
        ' Uses the identity acos(a) = atan(-a / sqrt(1 - a²)) + π/2. The value a = 1 is handled
        ' separately because the square root is 0 there. At a = -1 the ratio becomes +infinity and
        ' the sum is π.
        If a = 1 Then
            Return 0
        Else
            Return Math.Atan((-a) / Math.Sqrt(-a * a + 1)) + 2 * Math.Atan(1)
        End If
    End Function

    Private Function deg2rad(ByVal deg As Double) As Double
        Return deg * Math.PI / 180
    End Function

    Private Function rad2deg(ByVal rad As Double) As Double
        Return rad / Math.PI * 180
    End Function
    '------------------------------------------------------------------------------------

End Class
