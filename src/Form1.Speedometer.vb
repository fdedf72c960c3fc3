' Drives the form's speedometer and two text panels. The speed handler reads the speed label,
' rounds it, pads it to three digits and passes them to affiche_compteur, which picks digit images
' from a red or green image list. A second tick handler alternates the shared forward message
' between two global values and invalidates two picture boxes. Their Paint handlers then redraw
' the sentinel text or that message, each as a white copy over a black offset shadow. A third
' Paint handler centres the battery percentage in its box.
Imports System.IO.Ports
Imports System.Timers

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Sub for managing Speedo display 3 digit LEDs
    Private Sub affiche_compteur(ByVal vitesse As String, ByVal couleur As String)
        ' Each digit defaults to 0. The units digit is read first, so a string shorter than three
        ' characters fails straight away and leaves all three digits at 0.
        Dim valeur_unite As Integer = 0
        Dim valeur_dizaine As Integer = 0
        Dim valeur_centaine As Integer = 0

        Try
            ' Digits are taken by position from the left. For "047", character 3 gives units 7,
            ' character 2 gives tens 4 and character 1 gives hundreds 0, and each becomes an
            ' image-list index.
            valeur_unite = Mid(vitesse, 3, 1)
            valeur_dizaine = Mid(vitesse, 2, 1)
            valeur_centaine = Mid(vitesse, 1, 1)
        Catch ex As Exception
        End Try

        Try
            ' Only "R" and "V" change the images, and any other colour code leaves the previous
            ' digits showing. A bad index throws and is swallowed, which keeps the digits already
            ' set in this call.
            If couleur = "R" Then
                Compteur_Unite.Image = Compteur_Rouge.Images(valeur_unite)
                Compteur_Dizaine.Image = Compteur_Rouge.Images(valeur_dizaine)
                Compteur_Centaine.Image = Compteur_Rouge.Images(valeur_centaine)
            End If
            If couleur = "V" Then
                Compteur_Unite.Image = Compteur_Vert.Images(valeur_unite)
                Compteur_Dizaine.Image = Compteur_Vert.Images(valeur_dizaine)
                Compteur_Centaine.Image = Compteur_Vert.Images(valeur_centaine)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Label15_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label15.ParentChanged
    End Sub

    Private Sub Timer_chenille_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub PictureBox36_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox36.Paint
        Dim pFont As New Font("arial", 16, FontStyle.Bold)
        Dim sLabel As String
        ' The text comes from a shared global, so other code changes it and calls Invalidate to
        ' get it redrawn.
        sLabel = GLOBAL_SENTINEL_TEXT

        Try
            Dim pSize As SizeF
            pSize = e.Graphics.MeasureString(sLabel, pFont)

            ' The black copy is bottom-aligned at x=4. The white copy sits 2 px left and 2 px
            ' higher, so the black shows as a drop shadow.
            e.Graphics.DrawString(sLabel, _
                        pFont, _
                        Brushes.Black, _
                        4, _
                        PictureBox36.Height - pSize.Height)

            e.Graphics.DrawString(sLabel, _
                        pFont, _
                        Brushes.White, _
                        2, _
                        PictureBox36.Height - pSize.Height - 2)

            pFont.Dispose()
        Catch ex As Exception
        End Try

    End Sub

    Private Sub PictureBox34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox34.Click
    End Sub

    Private Sub PictureBox34_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox34.Paint
        Dim pFont As Font
        Dim sLabel As String
        Dim mesure_unit As Boolean

        sLabel = GLOBAL_MESSAGE_FORWARD

        'test if unit is in m (Mn) so dimmensions may be different
        If InStr(sLabel, "Mn") > 0 Or InStr(sLabel, "km") > 0 Then
            mesure_unit = True
        Else
            mesure_unit = False
        End If

        If mesure_unit = True Then
            pFont = New Font("arial", 14, FontStyle.Regular)
        Else
            pFont = New Font("arial", 16, FontStyle.Bold)
        End If

        Try
            Dim pSize As SizeF
            pSize = e.Graphics.MeasureString(sLabel, pFont)

            e.Graphics.DrawString(sLabel, _
                        pFont, _
                        Brushes.Black, _
                        4, _
                        PictureBox34.Height - pSize.Height)

            e.Graphics.DrawString(sLabel, _
                        pFont, _
                        Brushes.White, _
                        2, _
                        PictureBox34.Height - pSize.Height - 2)

            pFont.Dispose()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub affiche_sentinel_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles affiche_sentinel.Tick
        ' If the message differs from GLOBAL_FORWARD it becomes GLOBAL_FORWARD, otherwise it
        ' becomes GLOBAL_DIST_FORWARD, so successive ticks alternate between the two.
        If GLOBAL_MESSAGE_FORWARD <> GLOBAL_FORWARD Then
            GLOBAL_MESSAGE_FORWARD = GLOBAL_FORWARD
        Else
            GLOBAL_MESSAGE_FORWARD = GLOBAL_DIST_FORWARD
        End If
        ' Queues repaints so both Paint handlers read the updated globals.
        PictureBox34.Invalidate()
        PictureBox36.Invalidate()
    End Sub

    Private Sub Label42_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label42.ParentChanged
    End Sub

    Private Sub MyVitesseTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Blocks the UI thread for 100 ms and forces an immediate repaint before the speed is
        ' read.
        System.Threading.Thread.Sleep(100)
        Me.Refresh()
        Try
            ' Non-numeric label text throws here and ends in the red "999" display below.
            GLOBAL_MAP_VITESSE = Math.Round(CDbl(LAB_Vitesse.Text))
            Dim vitesse As String = GLOBAL_MAP_VITESSE
            ' The string is converted to a number for this comparison, so any speed of 5 or less
            ' shows as 0.
            If vitesse > 5 Then
                LAB_cockpit.Text = vitesse
                ' Padding turns "8" into "008" and "47" into "047". A value such as "1234" stays
                ' four characters, and only "123" is displayed.
                If Len(vitesse) = 2 Then vitesse = "0" & vitesse
                If Len(vitesse) = 1 Then vitesse = "00" & vitesse
                affiche_compteur(vitesse, GLOBAL_COMPTEUR_COLOR)
            Else
                LAB_cockpit.Text = "0"
                affiche_compteur("000", GLOBAL_COMPTEUR_COLOR)
            End If
        Catch ex As Exception
            LAB_cockpit.Text = "99"
            affiche_compteur("999", "R")
        End Try
    End Sub

    Private Sub Label44_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label44.ParentChanged
    End Sub

    Private Sub PictureBox43_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox43.Click

    End Sub

    Private Sub PictureBox43_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBox43.Paint
        Dim pFont As Font
        Dim sLabel As String

        ' The text is centred by subtracting half its measured size from half the box size.
        sLabel = pBatteryStatus.GetBatteryLifePercent.ToString
        pFont = New Font("arial", 8, FontStyle.Regular)

        Try
            Dim pSize As SizeF
            pSize = e.Graphics.MeasureString(sLabel, pFont)

            e.Graphics.DrawString(sLabel, _
                        pFont, _
                        Brushes.White, _
                        PictureBox43.Width / 2 - pSize.Width / 2, _
                        PictureBox43.Height / 2 - pSize.Height / 2)

            pFont.Dispose()
        Catch ex As Exception
        End Try

    End Sub
End Class
