' Fetches radar and traffic data over HTTP from the current GPS position, loads the skin images
' and stored settings at startup, checks an online version file, and drives several timer ticks
' that show queued messages, refresh the country flag and finish or cancel a pending transmission.
' LoadSettings runs first: it sets the shared path, copies settings into the GLOBAL_ variables and
' creates pGPS, which thread_collecte_bis then checks before any request. thread_collecte_bis
' fills the shared tables tableau, tableau_evt, bouchon and accident and publishes
' STATUS_MAJ_RADARS, STATUS_MAJ_TRAFIC and the counts. Two list boxes act as queues:
' GLOBAL_FILE_MSG is drained one item per Timer3 tick, and GLOBAL_FILE_ATTENTE is filled by
' Timer_envoi_Tick and drained by Alimentation_SLUG_MAJ_Tick.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Threading
Imports System.Net

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Création des instances d'objets"

#End Region

    ''' <summary>
    ''' Each call either advances or uses two counters. Radar data is fetched once
    ''' GLOBAL_COLLECTE_RADAR reaches 2, so from 0 the third call fetches. Traffic data is fetched
    ''' once GLOBAL_COLLECTE_TRAFIC reaches 20, so from 0 the 21st call fetches. If the GPS is not
    ''' running or has no position, the counter is not reset and every following call retries.
    ''' </summary>
    Public Sub thread_collecte_bis()
        ' Holds the traffic result until the whole response has been read, so STATUS_MAJ_TRAFIC is
        ' written only once per pass.
        Dim TraficOk As Boolean

        ' Reset on every call, including calls that only advance the counter, so the flag is True
        ' only right after a pass that stored at least one radar line.
        STATUS_MAJ_RADARS = False

        '*****************************************************************
        ' TRAITEMENT DES RADARS
        '*****************************************************************
        If GLOBAL_COLLECTE_RADAR >= 2 Then
            If pGPS.IsRunning Then
                ' A latitude or longitude of exactly zero counts as no position, and the request
                ' is skipped.
                If GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then

                    STATUS_MAJ_RADARS = False
                    Dim res As String = ""
                    '*****************************************************************
                    ' Soit la connexion existait déjà, soit elle sera effectuée
                    ' maintenant, avec attente d'éventuels secondes
                    '*****************************************************************
                    ' on remet à blanc le tableau_evt
                    Dim numb_limit As Integer = 0
                    ' Clears rows 0 to 499, columns 0 to 2, so rows from an earlier, longer
                    ' response do not survive a shorter one. Only column 0 is filled below.
                    Do While numb_limit <= 499
                        tableau(numb_limit, 0) = ""
                        tableau(numb_limit, 1) = ""
                        tableau(numb_limit, 2) = ""
                        tableau_evt(numb_limit, 0) = ""
                        tableau_evt(numb_limit, 1) = ""
                        tableau_evt(numb_limit, 2) = ""
                        numb_limit = numb_limit + 1
                    Loop

                    Try
                        ' The coordinates are text in the device culture, which may write a decimal
                        ' comma. The comma is turned into a dot so the query always carries
                        ' dot-decimal coordinates.
                        Dim url As String = httplink4 & GLOBAL_LAB_latitude.Replace(",", ".") & "&lon=" & GLOBAL_LAB_Longitude.Replace(",", ".") & "&key=" & GLOBAL_LAB_DEVICE_ID


                        Dim request As HttpWebRequest
                        Dim Response As WebResponse
                        Dim reader As StreamReader

                        ' GetResponse throws on a timeout (15 s) or an HTTP error. The Catch below
                        ' handles it, and the counter is still reset afterwards.
                        request = WebRequest.Create(url)
                        request.UserAgent = "Pellatia"
                        request.Timeout = 15000
                        Response = request.GetResponse()

                        ' ASCII decoding turns any byte above 127 into '?', so the markers
                        ' searched for below must be plain ASCII.
                        reader = New StreamReader(Response.GetResponseStream, System.Text.Encoding.ASCII)

                        Dim max_limit As Integer = 0
                        Dim max_limit_evt As Integer = 0
                        GLOBAL_NUMBER_MOBBYNAUTE = 0
                        ' Reads line by line until ReadLine returns Nothing at the end of the
                        ' stream.
                        Do
                            res = reader.ReadLine
                            If res Is Nothing Then
                            ElseIf InStr(res, "Get_fix_error") Or InStr(res, "Get_Mobile_Error") Or InStr(res, "Get_Mobby_Error") Then
                                STATUS_MAJ_RADARS = False

                            Else
                                ' One line can go into both tables. For example "x,F,S" matches
                                ' ",F" and ",S". A 501st matching line would index past row 499
                                ' and throw into the Catch, leaving the rows already stored.
                                If InStr(res, ",F") Or InStr(res, ",M") Then
                                    tableau(max_limit, 0) = res
                                    max_limit = max_limit + 1
                                End If
                                If InStr(res, ",S") Or InStr(res, ",A") Or InStr(res, ",O") Or InStr(res, ",P") Then
                                    tableau_evt(max_limit_evt, 0) = res
                                    max_limit_evt = max_limit_evt + 1
                                    ' Counts the ",S" lines in this response. The total was reset
                                    ' to 0 before the loop.
                                    If InStr(res, ",S") > 0 Then
                                        GLOBAL_NUMBER_MOBBYNAUTE = GLOBAL_NUMBER_MOBBYNAUTE + 1
                                    End If
                                End If
                                ' Local time as text in the current culture, refreshed for every
                                ' non-error line.
                                GLOBAL_TIME_UPDATE_RADAR = Date.Now.ToString
                                STATUS_MAJ_RADARS = True
                            End If
                        Loop Until res Is Nothing

                        Response.Close()
                        reader.Close()
                    Catch ex As Exception
                        STATUS_MAJ_RADARS = False
                    End Try
                    ' Runs after both success and failure, so a failed fetch is retried only after
                    ' the counter climbs back to 2.
                    GLOBAL_COLLECTE_RADAR = 0
                End If
            End If
        Else
            GLOBAL_COLLECTE_RADAR = GLOBAL_COLLECTE_RADAR + 1
        End If

        '*****************************************************************
        ' TRAITEMENT DES BOUCHONS
        '*****************************************************************


        If GLOBAL_COLLECTE_TRAFIC >= 20 Then
            If pGPS.IsRunning Then
                If GLOBAL_LAB_latitude <> 0 And GLOBAL_LAB_Longitude <> 0 Then

                    ' Hour, minute and second are joined with no zero padding. 9:05:07 gives
                    ' "957", and 1:15:7 and 11:5:7 both give "1157".
                    Dim heure As String = Hour(Now).ToString
                    Dim minutes As String = (Minute(Now)).ToString
                    Dim seconde As String = (Second(Now)).ToString
                    Dim time_trafic As String = heure + minutes + seconde
                    '*****************************************************************
                    ' Soit la connexion existait déjà, soit elle sera effectuée
                    ' maintenant, avec attente d'éventuels secondes
                    '*****************************************************************
                    Dim res As String = ""
                    Dim max_limit_bouchon As Integer = 0
                    Dim max_limit_accident As Integer = 0

                    Dim num_object As Integer = 0
                    Dim numb_limit As Integer = 0

                    ' Clears 500 rows by 12 columns (0 to 11) in both tables, the most fields one
                    ' traffic line can store.
                    Do While numb_limit <= 499
                        Dim max_limit As Integer = 0
                        Do While max_limit <= 11
                            bouchon(numb_limit, max_limit) = ""
                            accident(numb_limit, max_limit) = ""
                            max_limit = max_limit + 1
                        Loop
                        numb_limit = numb_limit + 1
                    Loop

                    Try
                        Dim url As String

                        ' Unlike the radar URL, no device key is appended.
                        url = httplink11 _
                        & GLOBAL_LAB_latitude.Replace(",", ".") & "&lon=" _
                        & GLOBAL_LAB_Longitude.Replace(",", ".")

                        Dim request As HttpWebRequest
                        Dim Response As WebResponse
                        Dim reader As StreamReader

                        request = WebRequest.Create(url)
                        request.UserAgent = "Pellatia"
                        request.Timeout = 10000
                        Response = request.GetResponse()

                        ' No encoding is given, so the reader's default UTF-8 decoding (with BOM
                        ' detection) applies, unlike the ASCII radar reader.
                        reader = New StreamReader(Response.GetResponseStream)

                        ' An error line from the server clears it.
                        TraficOk = True
                        Do
                            res = reader.ReadLine

                            If res Is Nothing Then
                            Else
                                ' operations

                                Dim asplit() As String = res.Split("$")
                                ' Fields are split on "$". "BOUCHON$a$b" stores BOUCHON, a and b
                                ' in columns 0 to 2 of the next bouchon row. An empty line splits
                                ' into one empty field and matches neither type. A line with more
                                ' than 12 fields indexes past column 11 and throws into the Catch.
                                If Len(res) > 0 Then
                                    If asplit(0) = "BOUCHON" Then

                                        For i = 0 To asplit.Length - 1
                                            bouchon(max_limit_bouchon, i) = asplit(i)
                                        Next
                                        max_limit_bouchon = max_limit_bouchon + 1
                                    End If
                                    If asplit(0) = "ACCIDENT" Then

                                        For i = 0 To asplit.Length - 1
                                            accident(max_limit_accident, i) = asplit(i)
                                        Next
                                        max_limit_accident = max_limit_accident + 1
                                    End If
                                End If
                                ' Unlike the radar loop, this error marker is never cleared by
                                ' later lines, so one error line fails the whole pass.
                                If InStr(res, "Get_Mobile_Error") Then
                                    TraficOk = False
                                End If
                            End If

                        Loop Until res Is Nothing

                        Response.Close()
                        reader.Close()
                        ' Published only after the stream has been read to the end. Any exception
                        ' skips this line, and the Catch sets the status instead.
                        STATUS_MAJ_TRAFIC = TraficOk

                    Catch ex As Exception
                        STATUS_MAJ_TRAFIC = False
                    End Try

                    ' Set after the Try, so an exception midway still publishes the rows stored
                    ' before it, and a failed connection publishes 0.
                    GLOBAL_BOUCHON_NUMBER = max_limit_bouchon
                    GLOBAL_ACCIDENT_NUMBER = max_limit_accident
                    GLOBAL_COLLECTE_TRAFIC = 0
                End If
            End If
        Else
            GLOBAL_COLLECTE_TRAFIC = GLOBAL_COLLECTE_TRAFIC + 1
        End If
    End Sub

    '**********************************************************
    ' CALCUL DU DEVICE ID
    '**********************************************************
    Private Shared Function GetDeviceUniqueID(ByVal appdata As Byte(), ByVal cbApplictionData As Integer, ByVal dwDeviceIDVersion As Integer, ByVal deviceIDOuput As Byte(), ByRef pcbDeviceIDOutput As Integer) As Integer

    End Function

    ''' <summary>
    ''' Encodes appData as ASCII and passes GetDeviceUniqueID a 20-byte output buffer (indices 0 to
    ''' 19) with its size in cb and version 1. The buffer is returned whatever value the call
    ''' returns.
    ''' </summary>
    Private Function GetDeviceId(ByVal appData As String) As Byte()
        Dim bts As Byte() = System.Text.Encoding.ASCII.GetBytes(appData)
        Dim puId As Byte() = Nothing
        Dim cb As Integer = 20
        puId = New Byte(19) {}

        Dim hr As Integer = GetDeviceUniqueID(bts, bts.Length, 1, puId, cb)
        Return puId
    End Function

    '**********************************************************
    ' LOADSETTINGS
    '**********************************************************
    Public Sub LoadSettings()


        ' Folder of the running assembly. Later ticks also use it to build the skin and sound file
        ' paths.
        path = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        ' Reading the skin setting may throw. If it does, the default skin 1 is used.
        Try
            GLOBAL_SKIN_NAME = "SKIN" & MyAppSettings.Skin
            GLOBAL_SKIN_NUMBER = MyAppSettings.Skin
        Catch
            GLOBAL_SKIN_NAME = "SKIN1"
            GLOBAL_SKIN_NUMBER = "1"

        End Try
        ' An empty setting gives just "SKIN", which is also replaced by the default.
        If GLOBAL_SKIN_NAME = "" Or GLOBAL_SKIN_NAME = "SKIN" Then
            GLOBAL_SKIN_NAME = "SKIN1"
            GLOBAL_SKIN_NUMBER = "1"
        End If
        ' Only fond480.JPG is checked. Any other missing file throws inside the Try below, and
        ' every image after it stays unloaded without notice.
        If System.IO.File.Exists(path & "\Skins\" & GLOBAL_SKIN_NAME & "\fond480.JPG") = False Then
            GLOBAL_SKIN_NAME = "SKIN1"
            GLOBAL_SKIN_NUMBER = "1"
        End If



        'Attention skin = StreamerSettings!!!
        Try
            PictureBox4.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\fond480.JPG")
            PictureBox2.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\FL_BAS.JPG")
            PictureBox5.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\MENU.JPG")
            PictureBox3.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\FL_HAUT.JPG")
            PictureBox39.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\PANEL_CONFIRM.JPG")
            PictureBox40.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\PANEL_ALERT.JPG")

            ' Added in order 10 to 100, so these images sit at indices 0 to 9. Nothing clears the
            ' list first, so a second call appends another ten.
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\10.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\20.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\30.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\40.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\50.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\60.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\70.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\80.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\90.PNG"))
            Chenille.Images.Add(New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\100.PNG"))


            PictureBox19.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\PRESENT.JPG")
            PictureBox17.Image = New Bitmap(path & "\Skins\" & GLOBAL_SKIN_NAME & "\ABSENT.JPG")
        Catch ex As Exception
        End Try

        ' With no user name, only the registration form is shown. No settings are copied and the
        ' GPS is not started, but the defaults further down still apply.
        If MyAppSettings.UserName.Trim.Equals("") Then
            'FORM ENREGISTREMENT
            Me.Visible = False
            Dim Enregistrement As New PellaTia.Enregistrement
            With Enregistrement
                .Show()
            End With
        Else
            '**********************************************************
            ' variables de configuration depuis le XML
            '**********************************************************
            Try
                ' All copies share one Try. If one fails, the globals after it keep their old
                ' values and an error text is set.
                GLOBAL_LAB_DEVICE_ID = MyAppSettings.key
                GLOBAL_PORT_NAME = MyAppSettings.Portname
                GLOBAL_ANGLE_VALUE = MyAppSettings.Angle
                GLOBAL_DISTANCE = MyAppSettings.Distance
                GLOBAL_TICK = MyAppSettings.Tick
                GLOBAL_MAP_MOBBY = MyAppSettings.Map_Mobby
                GLOBAL_MAP_FIX = MyAppSettings.Map_fix
                GLOBAL_MAP_MOBILE = MyAppSettings.Map_Mobile
                GLOBAL_MAP_ACC = MyAppSettings.Map_Acc
                GLOBAL_MAP_SOS = MyAppSettings.Map_Sos
                GLOBAL_MAP_BASCULE = MyAppSettings.Map_Bascule
                GLOBAL_SON = MyAppSettings.Son
                GLOBAL_MAP_ZOOM = MyAppSettings.Map_zoom
                GLOBAL_VIBRATE = MyAppSettings.Vibrate
                GLOBAL_SOUND_COUNT = MyAppSettings.Sound_count
            Catch
                GLOBAL_LAB_Localisation = "ERREUR 200 : AppSettings alteré"
            End Try

            '**********************************************************
            ' message de version
            '**********************************************************
            If IsNumeric(GLOBAL_ANGLE_VALUE) And IsNumeric(GLOBAL_DISTANCE) Then
                Try
                    Get_version()
                Catch
                    GLOBAL_LAB_Localisation = "ERREUR 301 : Recuperation VERSION Impossible"
                End Try

                Try
                    ' pGPS must exist before thread_collecte_bis runs, since that method reads
                    ' pGPS.IsRunning.
                    pGPS = New ClassGPS
                    BOU_Start_Click()

                Catch
                    GLOBAL_LAB_Localisation = "ERREUR 300 : Parametrage invalide"
                End Try

            End If

        End If
        '**********************************************************
        ' PREMIER DEMARRAGE AVEC PARAMETRAGE VIDE (VERSION 1.1.14)
        '**********************************************************
        If GLOBAL_MAP_BASCULE = "" Then
            GLOBAL_MAP_BASCULE = "NON"
        End If
        If GLOBAL_SON = "" Then
            GLOBAL_SON = "CHIME"
        End If
        If GLOBAL_MAP_ZOOM = "" Then
            GLOBAL_MAP_ZOOM = "13"
        End If

        If GLOBAL_VIBRATE = "" Then
            GLOBAL_VIBRATE = "NON"
        End If
        Try


            ' Any non-numeric sound count, including an empty one, becomes 20.
            If IsNumeric(GLOBAL_SOUND_COUNT) = False Then
                GLOBAL_SOUND_COUNT = 20
            End If

        Catch ex As Exception

        End Try



    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Shows the oldest queued message, one per tick. The label is cleared and set to yellow first,
    ''' so a message with neither prefix stays yellow. An "Alert:" message also plays the sound
    ''' named by GLOBAL_SON, for example the default CHIME gives path\CHIME.wav.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer3.Tick

        Label15.Text = ""
        Label15.Refresh()
        Label15.ForeColor = Color.Yellow
        If GLOBAL_FILE_MSG.Items.Count > 0 Then


            ' **********************************************************
            ' affichage des messages ALERT
            ' **********************************************************


            If InStr(GLOBAL_FILE_MSG.Items(0), "Info:") Then
                Label15.ForeColor = Color.Yellow

            End If
            If InStr(GLOBAL_FILE_MSG.Items(0), "Alert:") Then
                Label15.ForeColor = Color.Red
                SafePlay(path & "\" & GLOBAL_SON & ".wav", 0)
            End If
            Try
                Label15.Text = GLOBAL_FILE_MSG.Items(0)
                Label15.Refresh()
                ' Removed only after it was shown. If showing it throws, the message stays queued
                ' and is tried again on the next tick.
                GLOBAL_FILE_MSG.Items.RemoveAt(0)
            Catch
            End Try

        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub cherche_radar_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cherche_radar.Tick
        radar.identifie_radar()
    End Sub

    Private Sub TabPage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Form4.Show()
    End Sub
    ''' <summary>
    ''' Resets the system idle timer on every tick. While no update is pending (GLOBAL_SLUG_UPD_POS
    ''' is empty), it takes the oldest item from GLOBAL_FILE_ATTENTE and refreshes the country flag.
    ''' </summary>
    Private Sub Alimentation_SLUG_MAJ_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Alimentation_SLUG_MAJ.Tick
        ' Starts at 0 on each tick, so a country not listed below shows image 0.
        Dim lcountry As Integer
        SystemIdleTimerReset()

        If GLOBAL_SLUG_UPD_POS = "" Then
            If GLOBAL_FILE_ATTENTE.Items.Count > 0 Then
                GLOBAL_SLUG_UPD_POS = GLOBAL_FILE_ATTENTE.Items(0)
                GLOBAL_FILE_ATTENTE.Items.RemoveAt(0)
            End If
            If GLOBAL_COUNTRY = "BE" Then
                lcountry = 1
            End If
            If GLOBAL_COUNTRY = "FR" Then
                lcountry = 2
            End If
            If GLOBAL_COUNTRY = "ES" Then
                lcountry = 3
            End If
            If GLOBAL_COUNTRY = "IT" Then
                lcountry = 4
            End If
            If GLOBAL_COUNTRY = "PT" Then
                lcountry = 5
            End If
            If GLOBAL_COUNTRY = "LU" Then
                lcountry = 6
            End If
            If GLOBAL_COUNTRY = "NL" Then
                lcountry = 7
            End If
            If GLOBAL_COUNTRY = "GB" Then
                lcountry = 8
            End If
            If GLOBAL_COUNTRY = "CH" Then
                lcountry = 9
            End If
            If GLOBAL_COUNTRY = "DE" Then
                lcountry = 10
            End If
            Try
                ' An index past the end of the image list throws, and the Catch shows image 0
                ' instead.
                PictureBox24.Image = COUNTRY.Images(lcountry)
                PictureBox24.Refresh()
            Catch ex As Exception
                PictureBox24.Image = COUNTRY.Images(0)
            End Try

        End If

    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        With New Form5
            .Show()
            Form5.Visible = True
        End With
    End Sub

    Private Sub TabPage3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TabPage1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' First writes the running assembly version and a FileModified stamp into the settings and
    ''' saves AppSettings.xml. This happens outside the Try, so a failing save throws up to
    ''' LoadSettings, which reports error 301. Then it downloads the published version text, stores
    ''' it in version.txt, reads it back and compares.
    ''' </summary>
    Private Sub Get_version()


        Dim myAssemblyInfo As [Assembly] = [Assembly].GetExecutingAssembly()
        ' Retrieves the Name of this Assembly
        Dim myAssemblyName As AssemblyName = myAssemblyInfo.GetName()
        ' Retrieves the Version of the Assembly ie: [AssemblyVersion("1.0.0.4")]
        Dim current_ver As System.Version = myAssemblyName.Version
        MyAppSettings.Version = myAssemblyName.Version.ToString
        MyAppSettings.ListItems("FileModified") = Now
        MyAppSettings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")

        Try

            Dim request As HttpWebRequest
            Dim Response As HttpWebResponse
            Dim ReadStream As Stream


            request = WebRequest.Create(httplink5)
            request.UserAgent = "Pellatia"
            request.Timeout = 15000
            Response = request.GetResponse()
            ReadStream = Response.GetResponseStream()

            '***********************************
            'debut novo lecture
            '***********************************
            Dim buf() As Byte = Nothing
            Dim count As Integer = 0
            Dim total_data As Integer = 0
            Dim writeStream As FileStream
            Dim readStream_connect As StreamReader
            Dim version As String

            ' ReDim with upper bound 100000 gives 100001 bytes. A longer response is cut at that
            ' size.
            ReDim buf(100000)
            total_data = buf.Length
            count = 0
            ' Read may return fewer bytes than asked for. The loop adds them up at offset count
            ' until the stream ends (0 bytes) or the buffer is full.
            While total_data > 0
                Dim bytes_read As Integer = ReadStream.Read(buf, count, total_data)
                If bytes_read = 0 Then
                    Exit While
                Else
                    count += bytes_read
                    total_data -= bytes_read
                End If

            End While


            ' Relative path, so the file lands in the current directory, not in path.
            writeStream = New FileStream("version.txt", FileMode.Create, FileAccess.Write)
            writeStream.Write(buf, 0, count)

            ReadStream.Close()
            Response.Close()
            writeStream.Close()
            '*****************************************************
            ' comparaison des versions
            '*****************************************************
            readStream_connect = New StreamReader("version.txt")

            version = readStream_connect.ReadToEnd.Trim


            readStream_connect.Close()

            ' Compared part by part, so 1.10.0.0 is newer than 1.9.0.0.
            PellaTia.GLOBAL_LAB_Localisation = "Version  : " & myAssemblyName.Version.ToString
            ' Text that does not parse as a version throws an ArgumentException or
            ' FormatException. Both are SystemExceptions, so they also end in the no-connection
            ' message.
            If New System.Version(version) > myAssemblyName.Version Then
                PellaTia.GLOBAL_LAB_Localisation = "INFO : Une nouvelle version est disponible"
            End If
        Catch ex As SystemException
            PellaTia.GLOBAL_LAB_Localisation = "INFO : Connexion internet inexistante"
        End Try
        ' Outside the Try, so the label shows whichever message was set last.
        LAB_localisation.Text = GLOBAL_LAB_Localisation

    End Sub

    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label27_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel2_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel2_click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Panel3_click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Panel3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#Region "Global_variables"
    ''' <summary>
    ''' Sleeps 50 ms for each of pmTimeToPause*2 steps, so one unit is 100 ms. Pause(10) takes about
    ''' 1 s. DoEvents lets a PictureBox7 click set the cancel flag while it waits, and the next step
    ''' then returns early.
    ''' </summary>
    Public Sub Pause(ByVal pmTimeToPause As Double)
        Dim vlCounter As Short


        For vlCounter = 1 To (pmTimeToPause * 2)
            If GLOBAL_ANNULATION_TRANSMISSION = True Then
                Exit Sub
            End If
            System.Threading.Thread.Sleep(50)
            Application.DoEvents()
        Next
    End Sub
#End Region


    Private Sub ListBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    Private Sub LAB_localisation_ParentChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TabPage4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Only sets the cancel flag. Timer_envoi_Tick and Pause act on it.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        Label33.Text = "Annulation de la transmission"
        Label33.Refresh()
        PictureBox7.Visible = False
        PictureBox7.Refresh()
        GLOBAL_ANNULATION_TRANSMISSION = True
    End Sub

    ''' <summary>
    ''' Fires once per transmission, since it disables itself below. If the user cancelled, it
    ''' clears the flag and plays annulation.wav. Otherwise it queues "type,element" on
    ''' GLOBAL_FILE_ATTENTE for Alimentation_SLUG_MAJ_Tick and plays the sound named after the type.
    ''' For example, type T and element E give the item "T,E" and the sound T.WAV.
    ''' </summary>
    Private Sub Timer_envoi_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_envoi.Tick
        If GLOBAL_ANNULATION_TRANSMISSION Then
            GLOBAL_ANNULATION_TRANSMISSION = False
            Try
                SafePlay(path + "\annulation.wav", 0)
            Catch ex As Exception
                ' Queued on GLOBAL_FILE_MSG, so Timer3_Tick shows it on a later tick.
                GLOBAL_FILE_MSG.Items.Add(ex.Message)
            End Try
        Else
            GLOBAL_FILE_ATTENTE.Items.Add(GLOBAL_TYPE_UPD & "," & GLOBAL_MANUAL_ELEM_FILE_ATTENTE)
            Try
                SafePlay(path & "\" & GLOBAL_TYPE_UPD & ".WAV", 0)
            Catch ex As Exception
            End Try


        End If

        ' Both paths hide the confirmation panel and re-enable MyTickerTimer.
        Label33.Visible = False
        Panel2.Visible = False
        PictureBox7.Visible = False
        Panel2.SendToBack()
        Panel2.Refresh()
        Timer_envoi.Enabled = False
        Try
            MyTickerTimer.Enabled = True
        Catch

        End Try
    End Sub

    Private Sub Masque_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Masque.GotFocus
    End Sub

    Private Sub LAB_localisation_ParentChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LAB_localisation.ParentChanged
    End Sub

    ''' <summary>
    ''' Each tick hands processing to the radar object.
    ''' </summary>
    Private Sub traitement_radar_identifie_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles traitement_radar_identifie.Tick
        radar.traite_radar()
    End Sub

    ''' <summary>
    ''' One-shot: the timer turns itself off after hiding the mask once.
    ''' </summary>
    Private Sub cache_panel_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cache_panel.Tick
        radar.cache_masque_radar()
        cache_panel.Enabled = False
    End Sub

End Class
