' Runs the main form's slide-out menu, the scrolling traffic ticker, the report-type buttons, the
' nearby-user status labels, the shutdown sequence and some heading arithmetic. Opening the menu
' (PictureBox5) stops MyTickerTimer, and closing it (PictureBox29) or minimizing (PictureBox35)
' starts it again. The ticker steps through the shared bouchon and accident arrays using the
' global indices GLOBAL_INDICE_BOUCHON_TICKER and GLOBAL_INDICE_ACCIDENT_TICKER. The report
' buttons set GLOBAL_TYPE_UPD, and the two confirmation buttons add lines to GLOBAL_FILE_ATTENTE,
' which the quit button can write to a file on exit. Most button handlers call SetVibrate for a
' short pulse, and extrapolate_angle and virage both rely on calculateDifferenceBetweenAngles.
Partial Public Class Form1

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the menu panel. The ticker is stopped first so its repaints and BringToFront calls on
    ''' Panel3 don't run while the menu is shown.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        MyTickerTimer.Enabled = False
        ' BLINK, a 200 ms sleep on the UI thread, then OFF makes a short pulse on every
        ' notification LED as press feedback. The same pattern is used by the other buttons.
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        ' The skin images are loaded from path\Skins\<GLOBAL_SKIN_NAME>\ each time the menu opens.
        ' If one file fails, the images after it stay unset, but the panel is still shown below.
        Try
            PictureBox41.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\PANEL_MENU.JPG")
            PictureBox28.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_ENREGISTREMENT.JPG")
            PictureBox27.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_CONFIG.JPG")
            PictureBox25.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_TRAFIC.JPG")
            PictureBox26.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_TRACKING.JPG")
            PictureBox31.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_INVITATION.JPG")
            PictureBox30.Image = New Bitmap(path + "\Skins\" & GLOBAL_SKIN_NAME & "\MENU_QUITTER.JPG")
        Catch
        End Try


        ' Left = 0 and BringToFront put the panel above the ticker and other controls.
        Panel4.BringToFront()
        Panel4.Left = 0
        Panel4.Visible = True
        Panel4.Refresh()
    End Sub
    Private Sub Panel2_GotFocus_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.GotFocus

    End Sub


    ''' <summary>
    ''' On each tick, either advances the scrolling Panel3 or, once it has fully left the screen,
    ''' picks the next message. Traffic jams are shown first, then accidents, and the cycle then
    ''' restarts.
    ''' </summary>
    Private Sub Ticker_timer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyTickerTimer.Tick
        ' This sleep plus the full-form Refresh paces the scroll on top of the timer interval.
        System.Threading.Thread.Sleep(100)
        Me.Refresh()

        Panel3.BringToFront()
        ' The panel has fully scrolled off when its left edge is at or past minus its own width.
        ' For example, a 600 px panel has left the screen at Left = -600.
        If Panel3.Left <= -Panel3.Width Then
            ' Re-entry point on the right. A new message is chosen only at this moment, so each
            ' message scrolls across completely before the next one replaces it.
            Panel3.Left = 240

            ' The jam entries take priority: Exit Sub returns after each one, so accidents are
            ' reached only once GLOBAL_INDICE_BOUCHON_TICKER has passed the last jam.
            If GLOBAL_BOUCHON_NUMBER > 0 AndAlso GLOBAL_INDICE_BOUCHON_TICKER <= GLOBAL_BOUCHON_NUMBER - 1 Then
                Label35.Text = "BOUCHON"
                Label35.ForeColor = Color.Yellow
                Label21.ForeColor = Color.Yellow
                ' Text is built from columns 9, 1, 3 and 5 of the jam row. A column 9 of "12"
                ' gives "A 12 Km. " followed by the three other fields joined with " - ".
                Label21.Text = "A " & bouchon(GLOBAL_INDICE_BOUCHON_TICKER, 9) & " Km. " & bouchon(GLOBAL_INDICE_BOUCHON_TICKER, 1) & " - " & bouchon(GLOBAL_INDICE_BOUCHON_TICKER, 3) & " - " & bouchon(GLOBAL_INDICE_BOUCHON_TICKER, 5)
                GLOBAL_INDICE_BOUCHON_TICKER += 1
                Exit Sub
            End If

            If GLOBAL_ACCIDENT_NUMBER > 0 Then
                If GLOBAL_INDICE_ACCIDENT_TICKER <= GLOBAL_ACCIDENT_NUMBER - 1 Then
                    Label35.Text = "ACCIDENT"
                    Label35.ForeColor = Color.Red
                    Label21.ForeColor = Color.Red
                    ' Only accidents whose column 4 is empty are shown. For the others, the labels
                    ' keep their previous text and the panel is set to -10, so it reaches the
                    ' off-screen test sooner and the next entry is chosen. The index still
                    ' advances in both cases.
                    If accident(GLOBAL_INDICE_ACCIDENT_TICKER, 4) = "" Then
                        Label21.Text = "A " & accident(GLOBAL_INDICE_ACCIDENT_TICKER, 11) & " Km. " & accident(GLOBAL_INDICE_ACCIDENT_TICKER, 1) & " - " & accident(GLOBAL_INDICE_ACCIDENT_TICKER, 2) & " - " & accident(GLOBAL_INDICE_ACCIDENT_TICKER, 6)
                    Else
                        Panel3.Left = -10
                    End If

                    GLOBAL_INDICE_ACCIDENT_TICKER += 1
                Else
                    ' With both lists used up, both indices go back to 0. The labels keep their
                    ' last text for this pass, and the jams start again on the next pass.
                    GLOBAL_INDICE_BOUCHON_TICKER = 0
                    GLOBAL_INDICE_ACCIDENT_TICKER = 0
                End If
            Else
                ' With no accidents, the indices are reset and the labels are emptied. The jam
                ' branch above still runs first whenever jams exist.
                GLOBAL_INDICE_BOUCHON_TICKER = 0
                GLOBAL_INDICE_ACCIDENT_TICKER = 0
                Label21.Text = ""
                Label35.Text = ""

            End If
        Else

            Try
                ' GLOBAL_TICK is the speed factor and is kept within 1 to 5. Any other value,
                ' including 0 or a negative, is forced to 1.
                If GLOBAL_TICK > 0 And GLOBAL_TICK < 6 Then
                Else
                    GLOBAL_TICK = 1
                End If
            Catch ex As Exception
            End Try

            ' Moves left by 2 px per speed unit each tick, so GLOBAL_TICK = 3 moves the panel 6 px
            ' per tick.
            Panel3.Left = Panel3.Left - (2 * GLOBAL_TICK)
            ' Width is estimated at 30 px per character, so a 20-character message gives a 600 px
            ' label and panel. This width also sets how far the panel must travel before the
            ' off-screen test at the top passes.
            Label21.Width = Len(Label21.Text) * 30
            Panel3.Width = Len(Label21.Text) * 30

            Try
                ' Bounces the animation index between 0 and 9. The direction flips on reaching 9
                ' or 0 before stepping, so the frames run 0, 1, …, 9, 8, …, 0, 1 and so on.
                If indice_chenille = 9 Then
                    sens_chenille = "moins"
                End If
                If indice_chenille = 0 Then
                    sens_chenille = "plus"
                End If
                If sens_chenille = "plus" Then
                    indice_chenille = indice_chenille + 1
                Else
                    indice_chenille = indice_chenille - 1
                End If
                PictureBox42.Image = Chenille.Images(indice_chenille)
                PictureBox42.Refresh()
            Catch ex As Exception
                ' If the image list has no frame at this index, the picture is cleared rather than
                ' letting the exception escape the tick.
                PictureBox42.Image = Nothing
            End Try

        End If

    End Sub

    Private Sub Label21_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub PictureBox19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        PictureBox15.Visible = False
        PictureBox11.Visible = False
        PictureBox18.Visible = False


    End Sub

    ''' <summary>
    ''' Each report-type button hides the other five of PictureBox11, 15, 18, 21, 22 and 33, leaving
    ''' only the chosen one, and records its code in GLOBAL_TYPE_UPD. This file does not queue
    ''' anything for these codes.
    ''' </summary>
    Private Sub PictureBox18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox18.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)


        PictureBox15.Visible = False
        PictureBox11.Visible = False
        PictureBox21.Visible = False
        PictureBox22.Visible = False
        PictureBox33.Visible = False
        GLOBAL_TYPE_UPD = "UPD_ACC"

    End Sub

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox15.Visible = False
        PictureBox18.Visible = False
        PictureBox21.Visible = False
        PictureBox22.Visible = False
        PictureBox33.Visible = False
        GLOBAL_TYPE_UPD = "UPD_FIX"
    End Sub

    Private Sub PictureBox15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox15.Click

        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox11.Visible = False
        PictureBox18.Visible = False
        PictureBox21.Visible = False
        PictureBox22.Visible = False
        GLOBAL_TYPE_UPD = "UPD_RAD"
        PictureBox33.Visible = False

    End Sub

    Private Sub MenuItem5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim form11 As Form = New Parametrage
        form11.Show()
    End Sub


    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' LoadSettings hides this window behind the registration form, but Application.Run shows
        ' the main form again: hide it once it is shown.
        If MyAppSettings.UserName.Trim.Equals("") Then Me.BeginInvoke(New MethodInvoker(AddressOf Me.Hide))
    End Sub

    Private Sub PictureBox22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox22.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox15.Visible = False
        PictureBox11.Visible = False
        PictureBox18.Visible = False
        PictureBox21.Visible = False
        GLOBAL_TYPE_UPD = "UPD_SOS"
        PictureBox33.Visible = False

    End Sub

    Private Sub PictureBox21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox21.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox15.Visible = False
        PictureBox11.Visible = False
        PictureBox18.Visible = False
        PictureBox22.Visible = False
        GLOBAL_TYPE_UPD = "UPD_PRK"
        PictureBox33.Visible = False

    End Sub

    ''' <summary>
    ''' Confirms a reference point as present. Both confirm buttons are hidden so the answer can be
    ''' given only once, and a queue line is added.
    ''' </summary>
    Private Sub PictureBox19_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox19.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox17.Visible = False
        PictureBox19.Visible = False
        GLOBAL_TYPE_UPD = "UPD_CONF_PRES"

        Try
            ' Date parts are not zero-padded, so single-digit months, days, hours, minutes and
            ' seconds appear as one digit.
            Dim date_report As Object = Year(Now()).ToString + "-" + Month(Now()).ToString + "-" + DateAndTime.Day(Now()).ToString + " " + Hour(Now()).ToString + ":" + Minute(Now()).ToString + ":" + Second(Now()).ToString
            ' Decimal commas in the coordinates become dots, because the queue line itself is
            ' comma-separated. For example, "48,85" becomes "48.85". The resulting line is
            ' "UPD_CONF_PRES,lat,lon,0,0,<date>".
            GLOBAL_MANUAL_ELEM_FILE_ATTENTE = GLOBAL_REFERENCE_RADAR_LATITUDE.Replace(",", ".") + "," + GLOBAL_REFERENCE_RADAR_LONGITUDE.Replace(",", ".") + ",0,0," & date_report
            GLOBAL_FILE_ATTENTE.Items.Add(GLOBAL_TYPE_UPD + "," + GLOBAL_MANUAL_ELEM_FILE_ATTENTE)
        Catch
            ' On failure, for example when a reference coordinate is Nothing, nothing is queued
            ' and an error text is placed in GLOBAL_LAB_Localisation instead.
            GLOBAL_LAB_Localisation = "ERREUR 104 : " + GLOBAL_TYPE_UPD

        End Try

    End Sub

    ''' <summary>
    ''' Same as PictureBox19_Click_1 but reports the point as absent, using the code "UPD_CONF_ABS".
    ''' </summary>
    Private Sub PictureBox17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox17.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox19.Visible = False
        PictureBox17.Visible = False
        GLOBAL_TYPE_UPD = "UPD_CONF_ABS"

        Try
            Dim date_report As Object = Year(Now()).ToString + "-" + Month(Now()).ToString + "-" + DateAndTime.Day(Now()).ToString + " " + Hour(Now()).ToString + ":" + Minute(Now()).ToString + ":" + Second(Now()).ToString
            GLOBAL_MANUAL_ELEM_FILE_ATTENTE = GLOBAL_REFERENCE_RADAR_LATITUDE.Replace(",", ".") + "," + GLOBAL_REFERENCE_RADAR_LONGITUDE.Replace(",", ".") + ",0,0," & date_report
            GLOBAL_FILE_ATTENTE.Items.Add(GLOBAL_TYPE_UPD + "," + GLOBAL_MANUAL_ELEM_FILE_ATTENTE)
        Catch
            GLOBAL_LAB_Localisation = "ERREUR 104 : " + GLOBAL_TYPE_UPD


        End Try

    End Sub

    ''' <summary>
    ''' Updates the forward-count labels from GLOBAL_LAB_SENTINEL, a comma-separated string whose
    ''' field 0 is a count and field 1 is a distance or "-". It also refreshes the total-user count.
    ''' </summary>
    Private Sub Aff_sentinel_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Aff_sentinel.Tick
        Dim prochain_mobbynaute As String = ""
        Dim dist_prochain_mobbynaute As String = ""
        Dim tab_sentinel() As String
        Dim sentier_prevalent As Boolean


        Try
            ' Nothing is parsed while the string is empty or STATUS_MAJ_SENTINEL is False, so the
            ' labels keep their previous values.
            If GLOBAL_LAB_SENTINEL <> "" And STATUS_MAJ_SENTINEL = True Then
                ' A string with no comma has no field 1. The index into tab_sentinel(1) below then
                ' throws, and the Catch shows "?" and clears the forward values.
                tab_sentinel = GLOBAL_LAB_SENTINEL.Split(",")

                If IsNumeric(tab_sentinel(0)) = False Then
                    Label44.Text = ""
                    GLOBAL_FORWARD = ""
                    GLOBAL_DIST_FORWARD = ""
                Else
                    LAB_Sentinel_MINI.Text = tab_sentinel(0)
                    GLOBAL_FORWARD = tab_sentinel(0)
                    GLOBAL_DIST_FORWARD = ""
                End If

                ' A count of "0" clears the values here, but the road branches below run
                ' afterwards and assign them again.
                If tab_sentinel(0) = "0" Then
                    Label44.Text = ""
                    GLOBAL_FORWARD = ""
                    GLOBAL_DIST_FORWARD = ""
                End If

                ' A road name starting with E, A, N or D, or a location text containing
                ' "Autoroute", selects the distance form. For example, "3,12" on "A6" gives
                ' Label44 "3" and a distance of "12 km".
                If Mid(GLOBAL_VOIE, 1, 1) = "E" Or Mid(GLOBAL_VOIE, 1, 1) = "A" Or InStr(LAB_localisation.Text, "Autoroute") > 0 Or (Mid(GLOBAL_VOIE, 1, 1) = "N" Or Mid(GLOBAL_VOIE, 1, 1) = "D") Then
                    sentier_prevalent = True
                    If tab_sentinel(1) <> "-" Then
                        ' A count containing "." is not shown in this branch, so "2.5,12" clears
                        ' the values.
                        If InStr(tab_sentinel(0), ".") > 0 Then
                            Label44.Text = ""
                            GLOBAL_FORWARD = ""
                            GLOBAL_DIST_FORWARD = ""
                        Else
                            Label44.Text = tab_sentinel(0)
                            GLOBAL_FORWARD = tab_sentinel(0)
                            GLOBAL_DIST_FORWARD = tab_sentinel(1) & " km"
                        End If
                    Else
                        Label44.Text = tab_sentinel(0)
                        GLOBAL_FORWARD = tab_sentinel(0)
                        GLOBAL_DIST_FORWARD = ""
                    End If
                Else
                    ' On other roads, the distance is always the fixed text "30 Mn" whenever a
                    ' count is shown, whatever field 1 holds.
                    sentier_prevalent = False

                    If tab_sentinel(1) <> "-" Then
                        If IsNumeric(tab_sentinel(0)) = False Then
                            Label44.Text = ""
                            GLOBAL_FORWARD = ""
                            GLOBAL_DIST_FORWARD = ""
                        Else
                            Label44.Text = tab_sentinel(0)
                            GLOBAL_FORWARD = tab_sentinel(0)
                            GLOBAL_DIST_FORWARD = "30 Mn"
                        End If
                    Else
                        Label44.Text = tab_sentinel(0)
                        GLOBAL_FORWARD = tab_sentinel(0)
                        GLOBAL_DIST_FORWARD = "30 Mn"
                    End If
                End If
            End If
        Catch ex As Exception
            LAB_Sentinel_MINI.Text = "?"
            Label44.Text = ""
            GLOBAL_FORWARD = ""
            GLOBAL_DIST_FORWARD = ""

        End Try

        ' Runs even if parsing failed above, so the total count stays current independently of the
        ' sentinel string.
        If STATUS_MAJ_RADARS Then
            LAB_Sentinel.Text = GLOBAL_NUMBER_MOBBYNAUTE.ToString
            GLOBAL_SENTINEL_TEXT = GLOBAL_NUMBER_MOBBYNAUTE.ToString
        End If
        LAB_Sentinel.Refresh()
        Label44.Refresh()

    End Sub

    ''' <summary>
    ''' Turns sound off and hides this button. PictureBox38_Click makes it visible again.
    ''' </summary>
    Private Sub PictureBox13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.Click
        GLOBAL_SOUND_STATUS = False
        PictureBox13.Visible = False
    End Sub

    Private Sub affichage_vitesse_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox25.Click
        Panel4.Visible = False

        Dim formT As Form = New Form8
        formT.Show()
    End Sub

    Private Sub PictureBox29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Registration opens only while no user name is stored. The main form is hidden while the
    ''' registration form is open.
    ''' </summary>
    Private Sub PictureBox28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox28.Click

        Panel4.Visible = False
        If MyAppSettings.UserName.Trim.Equals("") Then
            Me.Visible = False
            Dim formEnreg As Form = New Enregistrement
            formEnreg.Show()
        Else
            MessageBox.Show("L'enregistrement a déjà été effectué.")
        End If

    End Sub

    Private Sub PictureBox26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox26.Click
        Panel4.Visible = False

        ' Form4 is used through its VB default instance, so repeated clicks show the same form.
        ' The other menu entries create a new form on each click.
        Form4.Show()
    End Sub

    ''' <summary>
    ''' Shutdown proceeds in order: a status message, backlight release, GPS stop, saving ListBox3,
    ''' closing the GPX file, handling the report queue, and finally closing the form. Errors in the
    ''' first writes are ignored so that the exit still completes.
    ''' </summary>
    Private Sub PictureBox30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox30.Click

        LAB_localisation.Text = "Fermeture de Pellatia en cours. Merci de patienter quelques secondes"
        LAB_localisation.ForeColor = Color.Red
        LAB_localisation.Refresh()

        pBacklight.Release()

        Try
            pGPS.Stop()
        Catch
        End Try

        Dim Fichier_hors_abonnement_memo As IO.StreamWriter
        Dim positions As Object

        Try

            ' Each ListBox3 entry is encrypted with Crypto.EncryptTripleDES and appended as one
            ' line, so earlier contents of ProxRad.dat are kept.
            Fichier_hors_abonnement_memo = IO.File.AppendText(path + "\ProxRad.dat")
            For compteur = 0 To ListBox3.Items.Count - 1 Step 1
                positions = Crypto.EncryptTripleDES(ListBox3.Items(compteur), "pellatia")
                Fichier_hors_abonnement_memo.WriteLine(positions)
            Next
            Fichier_hors_abonnement_memo.Close()
        Catch
        End Try

        Try
            ' Appends the closing trkseg, trk and gpx tags. The file is valid GPX only if the
            ' matching opening tags are already in it.
            Fichier_hors_abonnement_memo = IO.File.AppendText(path + "\Pellatia.gpx")
            Fichier_hors_abonnement_memo.WriteLine("</trkseg>")
            Fichier_hors_abonnement_memo.WriteLine("</trk>")
            Fichier_hors_abonnement_memo.WriteLine("</gpx>")
            Fichier_hors_abonnement_memo.Close()
        Catch
        End Try

        ' Queued reports are appended to FlePellatia.evt only if the user answers Yes. On No they
        ' are dropped when the form closes.
        If GLOBAL_FILE_ATTENTE.Items.Count > 0 Then
            Dim reponse As Object
            reponse = MessageBox.Show("Il reste des positions . Voulez vous les conserver et les traiter lors du prochain démarrage ?", "Info", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If reponse = DialogResult.No Then
                Me.Close()

            Else
                Dim line As Object
                Fichier_hors_abonnement_memo = IO.File.AppendText(path + "\FlePellatia.evt")
                For compteur = 0 To GLOBAL_FILE_ATTENTE.Items.Count - 1 Step 1

                    line = GLOBAL_FILE_ATTENTE.Items(compteur)
                    Fichier_hors_abonnement_memo.WriteLine(line)

                Next
                Fichier_hors_abonnement_memo.Close()
                Me.Close()
            End If
        Else
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Each click creates a new settings form.
    ''' </summary>
    Private Sub PictureBox27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox27.Click
        Panel4.Visible = False
        Dim formT As Form = New Parametrage
        formT.Show()

    End Sub

    Private Sub PictureBox31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox31.Click
        Panel4.Visible = False
        Dim formT As Form = New Form7
        formT.Show()

    End Sub

    ''' <summary>
    ''' Closes the menu. Clearing the skin images drops the bitmaps loaded by PictureBox5_Click, and
    ''' the ticker is restarted.
    ''' </summary>
    Private Sub PictureBox29_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox29.Click
        PictureBox41.Image = Nothing
        PictureBox28.Image = Nothing
        PictureBox27.Image = Nothing
        PictureBox25.Image = Nothing
        PictureBox26.Image = Nothing
        PictureBox31.Image = Nothing
        PictureBox30.Image = Nothing

        Panel4.Visible = False

        MyTickerTimer.Enabled = True

    End Sub

    Private Sub PictureBox33_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox33.Click
        SetVibrate(NotifyLedStatus.BLINK)
        System.Threading.Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        PictureBox15.Visible = False
        PictureBox11.Visible = False
        PictureBox18.Visible = False
        PictureBox21.Visible = False
        PictureBox22.Visible = False
        GLOBAL_TYPE_UPD = "UPD_HAL"

    End Sub

    Private Sub PictureBox35_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Clears a radar alert. Disabling and re-enabling cherche_radar restarts its countdown with a
    ''' 45 s interval. The display returns to green (marker "V"), and the sound button is shown
    ''' again.
    ''' </summary>
    Private Sub PictureBox38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox38.Click
        cherche_radar.Enabled = False
        cherche_radar.Interval = 45000
        cherche_radar.Enabled = True

        Masque.Visible = False
        LAB_cockpit.ForeColor = Color.Lime
        GLOBAL_COMPTEUR_COLOR = "V"
        LAB_cockpit.Refresh()
        LAB_DISTANCE_RADAR.Text = ""

        PictureBox14.Image = ImageList2.Images(8)
        PictureBox20.Image = STARS.Images(7)
        PictureBox20.Refresh()
        PictureBox13.Visible = True

    End Sub

    ''' <summary>
    ''' Sets every notification LED the device reports to the given state. It returns False only
    ''' when the LED count cannot be read. Errors while setting are swallowed and still return True,
    ''' and the callers in this file ignore the result.
    ''' </summary>
    Public Function SetVibrate(ByVal stat As NotifyLedStatus) As Boolean

        Dim info As New NotifyLedCountInfo
        Dim sti As NotifyLedSettingsInfo

        Try
            If Not (NLedGetDeviceInfo(0UI, info)) Then
                Return False
            End If

            ' With zero LEDs reported, the loop does nothing and the call still returns True.
            Dim NbLeds As Integer = info.cLeds

            sti = New NotifyLedSettingsInfo
            sti.OffOnBlink = CUInt(stat)
            For i As Integer = 0 To NbLeds - 1
                sti.LedNum = i
                NLedSetDevice(2UI, sti)
            Next
        Catch
        End Try

        Return True

    End Function
    Private Sub Label32_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label32.ParentChanged

    End Sub
    Private Sub PictureBox36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox36.Click
        Panel4.Visible = False
        Form4.Show()

    End Sub

    Private Sub PictureBox35_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox35.Click


        MyTickerTimer.Enabled = True
        Panel4.Visible = False

        ' 6 is the Win32 SW_MINIMIZE command. The ticker is restarted first so it keeps running
        ' after the window is restored.
        GLOBAL_PELLATIA_MINIMIZED = True
        ShowWindow(Me.Handle, 6)

    End Sub



    ''' <summary>
    ''' Returns the signed turn from firstAngle to secondAngle, folded into -180 to 180 for inputs
    ''' within 0 to 360. For example, 350 to 10 gives -340 + 360 = 20, and 10 to 350 gives -20. Only
    ''' one fold is applied, so angles far outside 0 to 360 are not fully normalized.
    ''' </summary>
    Public Function calculateDifferenceBetweenAngles(ByVal firstAngle As Double, ByVal secondAngle As Double) As Double
        Dim difference As Double
        Try
            difference = secondAngle - firstAngle

            If (difference < -180) Then difference += 360

            If (difference > 180) Then difference -= 360
        Catch ex As Exception
            difference = 0
        End Try

        Return difference
    End Function

    ''' <summary>
    ''' Smooths heading changes: a turn of more than 7 degrees either way is pushed half a turn
    ''' further, while smaller changes return actual_angle unchanged. For example, 100 to 90 gives
    ''' -10, then 90 - 5 = 85.
    ''' </summary>
    Public Function extrapolate_angle(ByVal previous_angle As Double, ByVal actual_angle As Double) As Double

        Dim difference As Double
        Dim angle_extrapole As Double

        difference = calculateDifferenceBetweenAngles(previous_angle, actual_angle)
        angle_extrapole = actual_angle
        If (difference > 7) Then
            angle_extrapole = actual_angle + (difference / 2)
        End If

        If (difference < -7) Then
            angle_extrapole = actual_angle + (difference / 2)
        End If

        ' Results of 0 or below wrap up, so 0 becomes 360. Results above 360 wrap down: 340 to 355
        ' gives 2.5.
        If angle_extrapole <= 0 Then
            angle_extrapole = 360 + angle_extrapole
        End If
        If angle_extrapole > 360 Then
            angle_extrapole = angle_extrapole - 360
        End If


        Return angle_extrapole

    End Function

    ''' <summary>
    ''' Names the turn direction from the signed difference: negative gives "GAUCHE", positive gives
    ''' "DROITE", and exactly 0 gives "DEVANT". For example, 350 to 10 gives +20, so "DROITE". A NaN
    ''' difference matches no branch, so the function returns Nothing.
    ''' </summary>
    Public Function virage(ByVal previous_angle As Double, ByVal actual_angle As Double) As String

        Dim difference As Double

        difference = calculateDifferenceBetweenAngles(previous_angle, actual_angle)

        If difference < 0 Then
            Return "GAUCHE"
        ElseIf difference > 0 Then
            Return "DROITE"
        ElseIf difference = 0 Then
            Return "DEVANT"
        End If

    End Function

    Private Sub Compteur_Centaine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Compteur_Centaine.Click


    End Sub

    Private Sub compteur_dizaine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Compteur_Dizaine.Click


    End Sub

End Class
