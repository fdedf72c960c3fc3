' Runs one pass of a background collection cycle and handles two on-screen send buttons. The
' collection routine makes blocking HTTP GET requests one after another: a one-time fetch of a
' device value, a one-time parameter update, a pair of reverse-geocoding lookups that fill the
' road, locality and country code, the upload of a pending position record, and a periodic query
' whose reply line becomes the sentinel value. Steps share state only through the form's GLOBAL_
' and STATUS_MAJ_ fields. The country and road found earlier in a pass are appended to the
' position and sentinel requests made later in that same pass. The button handlers build a
' comma-separated record of latitude, longitude, speed, angle and time, then enable Timer_envoi.
#Region "Imports"

Imports System.IO
Imports System.Xml
Imports System.Xml.XPath
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net
Imports System.Threading.Thread

#End Region

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Declarations des fonctions de collecte"

    ''' <summary>
    ''' STATUS_MAJ_POSITION is raised first so it reads as up to date unless the upload step below
    ''' lowers it. Each web step catches its own exceptions, so a failing service only changes its
    ''' own flags and the pass moves on to the next step.
    ''' </summary>
    Public Sub Thread_collecte_generale()
        STATUS_MAJ_POSITION = True
        Dim wrGETURL As Net.HttpWebRequest
        Dim objStream As Net.WebResponse
        Dim monFichier As StreamReader
        Dim rnd_vigneron As Single
        rnd_vigneron = Rnd(20000)
        Dim rnd_vigneron_str As String = rnd_vigneron.ToString

        ' This runs only while GLOBAL_MOBBYSTARS is empty. A thrown exception stores "0", so the
        ' request is not repeated on later passes. A reply too short to yield a value leaves the
        ' field empty, so the request is retried.
        If GLOBAL_MOBBYSTARS = "" Then
            Dim myreponse12 As String = Nothing
            Try
                Dim myrequete12 As String = httplink12 & GLOBAL_LAB_DEVICE_ID
                wrGETURL = WebRequest.Create(myrequete12)
                wrGETURL.UserAgent = "Pellatia"
                wrGETURL.Timeout = 10000
                objStream = wrGETURL.GetResponse
                monFichier = New StreamReader(objStream.GetResponseStream())
                Try
                    ' The first line of the reply is discarded and the value is taken from the
                    ' second. If the body has fewer than two lines, ReadLine returns Nothing and
                    ' GLOBAL_MOBBYSTARS is left unchanged.
                    myreponse12 = monFichier.ReadLine()
                    myreponse12 = monFichier.ReadLine()
                Catch
                End Try
                monFichier.Close()
                objStream.Close()
                If Not myreponse12 Is Nothing Then
                    Try
                        GLOBAL_MOBBYSTARS = myreponse12
                    Catch
                        GLOBAL_MOBBYSTARS = "0"
                    End Try
                End If
            Catch ex As Exception
                GLOBAL_MOBBYSTARS = "0"
            End Try
        End If

#Region "MAJ PARAMETRE"

        ' GLOBAL_UPD_PARAM becomes True whether the call succeeds, returns nothing or throws, so
        ' later passes skip this step while the flag stays True.
        If GLOBAL_UPD_PARAM = False Then
            Dim myreponse As String
            Try
                Dim myrequete As String
                ' The action sent depends on GLOBAL_MAP_MOBBY being "OUI" or "NON".
                If GLOBAL_MAP_MOBBY = "OUI" Then
                    myrequete = httplink13 & GLOBAL_LAB_DEVICE_ID & "&a=UPD_PARAM_VISIBLE"
                End If
                If GLOBAL_MAP_MOBBY = "NON" Then
                    myrequete = httplink13 & GLOBAL_LAB_DEVICE_ID & "&a=UPD_PARAM_INVISIBLE"
                End If

                wrGETURL = WebRequest.Create(myrequete)
                wrGETURL.UserAgent = "Pellatia"
                wrGETURL.Timeout = 10000
                objStream = wrGETURL.GetResponse
                monFichier = New StreamReader(objStream.GetResponseStream())
                myreponse = monFichier.ReadToEnd()
                monFichier.Close()
                objStream.Close()
                If myreponse Is Nothing Then
                    GLOBAL_UPD_PARAM = True
                Else
                    GLOBAL_UPD_PARAM = True
                End If
            Catch ex As Exception
                GLOBAL_UPD_PARAM = True
            End Try
        End If

#End Region

#Region "COLLECT VOIE ET PAYS VIA GOOGLE"
        ' GLOBAL_COLLECTE_GOOGLE acts as a pass counter. From 0, one pass raises it to 1, and the
        ' next pass runs the lookups and resets it to 0, so the lookups run on every second pass.
        If GLOBAL_COLLECTE_GOOGLE >= 1 Then
            Dim myreponse As String = ""
            Dim monarraystring() As String

            If pGPS.IsRunning = True AndAlso GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then
                ' Both flags are raised before the requests and are lowered only by their own
                ' request failing.
                STATUS_MAJ_GOOGLE = True
                STATUS_MAJ_VOIE = True

                Dim city As String = ""
                Dim road As String = ""
                Dim pays As String = ""

                Try
                    Dim myrequete As String
                    ' The coordinates are text in the current culture, so a comma decimal
                    ' separator is turned into a dot for the URL. For example, 48,85 becomes 48.85.
                    myrequete = httplink20 & GLOBAL_LAB_latitude.Replace(",", ".") & "&lon=" & GLOBAL_LAB_Longitude.Replace(",", ".") & "&zoom=18&addressdetails=0&format=xml"
                    wrGETURL = WebRequest.Create(myrequete)
                    wrGETURL.Timeout = 10000
                    objStream = wrGETURL.GetResponse
                    monFichier = New StreamReader(objStream.GetResponseStream())
                    myreponse = monFichier.ReadToEnd()
                    monFichier.Close()
                    objStream.Close()
                    Dim doc As XmlDocument = New XmlDocument()
                    doc.LoadXml(myreponse)
                    ' Each address part is read in its own Try. A missing element makes
                    ' SelectSingleNode return Nothing, and the exception from reading InnerText is
                    ' swallowed, so that part stays "". A missing addressparts node leaves all
                    ' parts empty.
                    Dim addresseparts As XmlNode = doc.SelectSingleNode("reversegeocode/addressparts")

                    Try
                        road = addresseparts.SelectSingleNode("road").InnerText
                    Catch : End Try
                    Try
                        pays = addresseparts.SelectSingleNode("country_code").InnerText
                    Catch : End Try
                    Try
                        city = addresseparts.SelectSingleNode("city").InnerText
                    Catch : End Try
                    ' When the reply has no city element, the village name is used instead.
                    If city = "" Then
                        Try
                            city = addresseparts.SelectSingleNode("village").InnerText
                        Catch : End Try
                    End If

                    ' For example, road "Rue Haute" and city "Lyon" give "Rue Haute-Lyon". When
                    ' both are missing, the result is just "-".
                    GLOBAL_LAB_Localisation = road & "-" & city

                    ' The country code is uppercased, so "fr" becomes "FR". Without one, the
                    ' country falls back to MyAppSettings.Pays.
                    If pays <> "" Then
                        GLOBAL_COUNTRY = UCase(pays)
                    Else : GLOBAL_COUNTRY = MyAppSettings.Pays : End If

                    Dim dt As DateTime = DateTime.Now
                    GLOBAL_TIME_UPDATE_OSM = dt.ToString
                Catch ex As Exception
                    ' On failure the locality is cleared, but GLOBAL_COUNTRY keeps whatever value
                    ' it had before.
                    STATUS_MAJ_GOOGLE = False
                    GLOBAL_LAB_Localisation = ""
                End Try

                Try
                    Dim myrequete As String

                    myrequete = httplink14 & GLOBAL_LAB_latitude.Replace(",", ".") & "," & GLOBAL_LAB_Longitude.Replace(",", ".") & "&sensor=false&oe=utf8&output=csv"
                    wrGETURL = WebRequest.Create(myrequete)
                    wrGETURL.Timeout = 10000
                    objStream = wrGETURL.GetResponse
                    monFichier = New StreamReader(objStream.GetResponseStream())
                    myreponse = monFichier.ReadToEnd()
                    monFichier.Close()
                    objStream.Close()
                    ' GLOBAL_VOIE is cleared only after the reply has been read, so a network
                    ' failure above keeps the previous road.
                    GLOBAL_VOIE = ""
                    If myreponse Is Nothing Then Exit Try
                    Try
                        myreponse = myreponse.Replace(Chr(34), "")
                        ' Once double quotes are removed, the reply is split on commas. Field
                        ' index 2 is the road name and index 3 is the locality fallback. A reply
                        ' with fewer fields throws IndexOutOfRange, which is caught below.
                        monarraystring = myreponse.Split(",")
                        Dim voie = monarraystring(2)

                        ' Only names starting with A, E, D or N are considered. The text after the
                        ' first space is kept, and it is accepted only if it is shorter than 6
                        ' characters and contains a digit. "A 7" gives "7". "D906" has no space,
                        ' so all of it is kept. "Avenue Foch" becomes "Foch", which has no digit,
                        ' so it is rejected.
                        If Mid(voie, 1, 1) = "A" Or Mid(voie, 1, 1) = "E" Or Mid(voie, 1, 1) = "D" Or Mid(voie, 1, 1) = "N" Then

                            Dim indexdech As Integer = InStr(voie, " ")

                            Dim estNumerique As Boolean = False
                            If indexdech > 0 Then
                                voie = Mid(voie, indexdech, 100).Trim
                            End If
                            For compteur = 1 To Len(voie)
                                If IsNumeric(Mid(voie, compteur, 1)) Then
                                    estNumerique = True
                                End If
                            Next compteur

                            If Len(voie) < 6 And estNumerique = True Then
                                GLOBAL_VOIE = voie
                            Else
                                GLOBAL_VOIE = ""
                            End If
                        End If

                        ' city still holds the result of the first lookup, so this fallback is
                        ' used only when that lookup found neither a city nor a village.
                        If city = "" Then
                            GLOBAL_LAB_Localisation = monarraystring(3)
                        End If

                    Catch
                        ' "-" marks a reply that could not be parsed, while "" means no road
                        ' number was recognised.
                        GLOBAL_VOIE = "-"
                    End Try

                    Dim dt As DateTime = DateTime.Now
                    GLOBAL_TIME_UPDATE_GOOGLE = dt.ToString
                Catch ex As Exception
                    STATUS_MAJ_VOIE = False
                End Try

            End If

            GLOBAL_COLLECTE_GOOGLE = 0
        Else
            GLOBAL_COLLECTE_GOOGLE = GLOBAL_COLLECTE_GOOGLE + 1
        End If
#End Region

#Region "COLLECT POSITION VERS PELLATIA"

        If pGPS.IsRunning = True AndAlso GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then
            ' A position is sent only when latitude or longitude differs from the last
            ' acknowledged send. Otherwise the pending record is dropped and the status is
            ' reported as up to date.
            If GLOBAL_LAB_latitude <> GLOBAL_PREC_MAJ_latitude Or GLOBAL_PREC_MAJ_Longitude <> GLOBAL_LAB_Longitude Then

                ' Returning here when no record is pending also skips the sentinel step and its
                ' counter update for this pass.
                If GLOBAL_SLUG_UPD_POS = "" Then Exit Sub

                Dim monarraystring() As String
                ' The record is expected to hold six comma-separated fields: a leading identifier,
                ' latitude, longitude, speed, angle and time. Fewer fields throw inside the Try,
                ' which leaves the record pending.
                monarraystring = GLOBAL_SLUG_UPD_POS.Split(",")
                Try
                    Dim myrequete As String

                    ' The road parameter joins country and road, for example "FR-7". It becomes
                    ' "FR-" when no road was kept.
                    myrequete = httplink2 & monarraystring(0) & "&key=" & GLOBAL_LAB_DEVICE_ID & "&lat=" & monarraystring(1) & "&lon=" & monarraystring(2) & "&speed=" & monarraystring(3) & "&angle=" & monarraystring(4) & "&time=" & monarraystring(5) & "&road=" & GLOBAL_COUNTRY & "-" & GLOBAL_VOIE
                    wrGETURL = WebRequest.Create(myrequete)
                    wrGETURL.UserAgent = "Pellatia"
                    wrGETURL.Credentials = CredentialCache.DefaultCredentials
                    ' Uploads get a 25-second timeout, against 10 seconds for the other requests.
                    wrGETURL.Timeout = 25000
                    objStream = wrGETURL.GetResponse
                    Dim responseStream As System.IO.Stream = objStream.GetResponseStream
                    monFichier = New StreamReader(responseStream)
                    Dim myreponse1 As String = monFichier.ReadToEnd()
                    monFichier.Close()
                    responseStream.Close()
                    objStream.Close()

                    ' This reply is checked first. The record and the last-sent coordinates stay
                    ' unchanged, so the same record is tried again on the next pass.
                    If InStr(myreponse1, "Communication interdite") <> 0 Then
                        STATUS_MAJ_POSITION = False
                        GLOBAL_LAB_Localisation = "INFO : ACTIVATION SUSPENDUE/EN ATTENTE"
                        Exit Try

                    End If

                    ' "KO" anywhere in the reply counts as a failure and keeps the record. On
                    ' success the record is cleared, and the current coordinates become the
                    ' reference for the change test above.
                    If InStr(myreponse1, "KO") <> 0 Then
                        STATUS_MAJ_POSITION = False
                    Else
                        STATUS_MAJ_POSITION = True
                        Dim dt As DateTime = DateTime.Now
                        GLOBAL_TIME_UPDATE_POS = dt.ToString
                        GLOBAL_SLUG_UPD_POS = ""
                        GLOBAL_PREC_MAJ_latitude = GLOBAL_LAB_latitude
                        GLOBAL_PREC_MAJ_Longitude = GLOBAL_LAB_Longitude
                        GLOBAL_PREC_MAJ_ANGLE = GLOBAL_LAB_angle
                    End If
                Catch ex As Exception
                    STATUS_MAJ_POSITION = False
                End Try

            Else
                STATUS_MAJ_POSITION = True
                GLOBAL_SLUG_UPD_POS = ""
            End If
        End If

#End Region

#Region "COLLECT SENTINEL VERS PELLATIA"
        ' The counter runs the query when it reaches 5 and then resets to 0. Starting from 0, five
        ' passes raise it to 5, and the sixth pass queries, so the query runs once every six
        ' passes that reach this point.
        If GLOBAL_COLLECTE_SENTINEL >= 5 Then
            If pGPS.IsRunning = True AndAlso GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then
                ' The flag starts lowered and is raised only when a reply line is accepted as the
                ' sentinel value.
                STATUS_MAJ_SENTINEL = False
                Dim monFichierSentinel As StreamReader
                Dim objStreamSentinel As Net.WebResponse
                Try
                    Dim myrequete As String = httplink3 & GLOBAL_LAB_DEVICE_ID & "&lat=" & GLOBAL_LAB_latitude.Replace(",", ".") & "&lon=" & GLOBAL_LAB_Longitude.Replace(",", ".") & "&angle=" & GLOBAL_LAB_angle.Replace(",", ".") & "&road=" & GLOBAL_COUNTRY & "-" & GLOBAL_VOIE
                    wrGETURL = WebRequest.Create(myrequete)
                    wrGETURL.UserAgent = "Pellatia"
                    wrGETURL.Timeout = 10000
                    objStreamSentinel = wrGETURL.GetResponse
                    monFichierSentinel = New StreamReader(objStreamSentinel.GetResponseStream())
                    Dim myreponse As String = ""
                    ' Every line is examined until ReadLine returns Nothing. The last accepted
                    ' line wins GLOBAL_LAB_SENTINEL, and the final flag reflects the last line
                    ' read.
                    Do
                        myreponse = monFichierSentinel.ReadLine()
                        If myreponse Is Nothing Then Exit Do
                        If InStr(myreponse, "Communication interdite") <> 0 Then
                            GLOBAL_LAB_Localisation = "ACTIVATION SUSPENDUE/EN ATTENTE"
                            STATUS_MAJ_SENTINEL = False
                        Else
                            If InStr(myreponse, "sentinel_number") <> 0 Then
                                STATUS_MAJ_SENTINEL = False
                            Else
                                GLOBAL_LAB_SENTINEL = myreponse
                                STATUS_MAJ_SENTINEL = True
                                Dim dt As DateTime = DateTime.Now
                                GLOBAL_TIME_UPDATE_SENT = dt.ToString
                            End If
                        End If
                    Loop While myreponse Is Nothing = False

                    objStreamSentinel.Close()
                    monFichierSentinel.Close()
                Catch ex As Exception
                    STATUS_MAJ_SENTINEL = False
                End Try
            End If
            GLOBAL_COLLECTE_SENTINEL = 0
        Else
            GLOBAL_COLLECTE_SENTINEL = GLOBAL_COLLECTE_SENTINEL + 1
        End If
#End Region

    End Sub

#End Region

#Region "Trace"

    Sub trace()
        For compteur As Integer = 0 To ListBox3.Items.Count - 1

        Next
    End Sub
#End Region

#Region "BOUTONS"

    ''' <summary>
    ''' A 200 ms vibration pulse confirms the tap. A send needs non-zero coordinates and a non-empty
    ''' angle. With an empty angle nothing more happens, and MyTickerTimer stays disabled.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        MyTickerTimer.Enabled = False
        SetVibrate(NotifyLedStatus.BLINK)
        Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)


        If GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then
            If GLOBAL_LAB_angle <> "" Then
                'ENVOI
                Panel3.Left = 240

                MyTickerTimer.Enabled = False
                Label33.Text = "Transmission d'une position en cours"
                Label33.Visible = True
                Panel2.Visible = True
                PictureBox7.Visible = True
                PictureBox11.Visible = True
                PictureBox15.Visible = True
                PictureBox18.Visible = True
                PictureBox21.Visible = True
                PictureBox22.Visible = True
                PictureBox33.Visible = True
                Panel2.BringToFront()
                Panel2.Refresh()
                Panel2.Left = 0

                GLOBAL_TYPE_UPD = "UPD_RAD"
                Try
                    ' The date parts are not zero-padded, so a single-digit month, hour or minute
                    ' appears as one digit.
                    Dim dateuz = Year(Now).ToString() + "-" + Month(Now).ToString + "-" + DateAndTime.Day(Now).ToString + " " + Hour(Now).ToString + ":" + Minute(Now).ToString + ":" + Second(Now).ToString
                    ' The record order is latitude, longitude, speed, angle, timestamp, with
                    ' decimal commas turned into dots so the commas remain field separators.
                    GLOBAL_MANUAL_ELEM_FILE_ATTENTE = GLOBAL_LAB_latitude.Replace(",", ".") & "," & GLOBAL_LAB_Longitude.Replace(",", ".") & "," & GLOBAL_LAB_vitesse.Replace(",", ".") & "," & GLOBAL_LAB_angle.Replace(",", ".") & "," & dateuz
                Catch
                    GLOBAL_LAB_Localisation = "ERREUR 101 : " & GLOBAL_TYPE_UPD
                End Try

                ' Timer_envoi is enabled only after the record is written, so the record is in
                ' place when the timer starts.
                Timer_envoi.Enabled = True

            End If
        Else
            GLOBAL_FILE_MSG.Items.Add("Info: GPS non actif")
            GLOBAL_FILE_MSG.Items.Add("Info: Position non transmise")
        End If
    End Sub

    ''' <summary>
    ''' This handler matches PictureBox3_Click, except that the angle is reversed by 180 degrees
    ''' before the record is built.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        MyTickerTimer.Enabled = False
        SetVibrate(NotifyLedStatus.BLINK)
        Thread.Sleep(200)
        SetVibrate(NotifyLedStatus.OFF)

        If GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then
            If GLOBAL_LAB_angle <> "" Then
                'ENVOI
                Panel3.Left = 240
                MyTickerTimer.Enabled = False
                Label33.Text = "Transmission d'une position en cours"
                Label33.Visible = True
                Panel2.Visible = True
                PictureBox7.Visible = True
                PictureBox11.Visible = True
                PictureBox15.Visible = True
                PictureBox18.Visible = True
                PictureBox21.Visible = True
                PictureBox22.Visible = True
                PictureBox33.Visible = True
                Panel2.BringToFront()
                Panel2.Refresh()
                Panel2.Left = 1
                Dim reversangle As Double
                Try
                    ' A decimal comma is turned into a point, read the same under any culture.
                    reversangle = Double.Parse(GLOBAL_LAB_angle.Replace(",", "."), Globalization.CultureInfo.InvariantCulture)
                    ' After rounding, the angle is flipped: 200 becomes 20, 90 becomes 270, and
                    ' exactly 180 becomes 360, because 180 is not greater than 180. A parse
                    ' failure gives 0, and GLOBAL_TYPE_UPD then keeps its earlier value.
                    reversangle = Math.Round(reversangle)

                    If reversangle > 180 Then
                        reversangle = reversangle - 180
                    Else : reversangle = reversangle + 180 : End If

                    GLOBAL_TYPE_UPD = "UPD_RAD"

                Catch ex As Exception
                    reversangle = 0
                End Try

                Try
                    Dim dateuz = Year(Now).ToString() + "-" + Month(Now).ToString + "-" + DateAndTime.Day(Now).ToString + " " + Hour(Now).ToString + ":" + Minute(Now).ToString + ":" + Second(Now).ToString
                    ' The reversed angle replaces the measured angle in the fourth field. Its text
                    ' goes through the same comma-to-dot replacement as the other numbers.
                    GLOBAL_MANUAL_ELEM_FILE_ATTENTE = GLOBAL_LAB_latitude.Replace(",", ".") & "," & GLOBAL_LAB_Longitude.Replace(",", ".") & "," & GLOBAL_LAB_vitesse.Replace(",", ".") & "," & reversangle.ToString.Replace(",", ".") & "," & dateuz
                Catch
                    GLOBAL_LAB_Localisation = "ERREUR 102 : " & GLOBAL_TYPE_UPD
                End Try

                Timer_envoi.Enabled = True

            End If
        Else
            GLOBAL_FILE_MSG.Items.Add("Info: GPS non actif")
            GLOBAL_FILE_MSG.Items.Add("Info: Position non transmise")
        End If
    End Sub

#End Region

End Class
