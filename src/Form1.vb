' Shows live GPS data on the form and drives the periodic collection cycle from the events raised
' by pGPS. NewInfoRMC frames update the labels and the global position strings, and valid frames
' queue a UPD_POS line in GLOBAL_FILE_ATTENTE every 30 frames. Timer2, Thread_Collecte,
' cherche_radar and traitement_radar_identifie are switched on together by a valid frame. Stop,
' exception, invalid-frame and timeout paths switch all four off together. Each Thread_Collecte
' tick refreshes the radar lists and starts two background worker threads.
Imports System.IO
Imports OpenNETCF.IO.Serial
Imports System.Threading
Imports System.Net.Sockets
Imports WaveAudio

Partial Public Class Form1
    Inherits System.Windows.Forms.Form
    Friend WithEvents PictureBox35 As System.Windows.Forms.PictureBox
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents directions As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox37 As System.Windows.Forms.PictureBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Compteur_Dizaine As System.Windows.Forms.PictureBox
    Friend WithEvents Compteur_Unite As System.Windows.Forms.PictureBox
    Friend WithEvents Compteur_Rouge As System.Windows.Forms.ImageList
    Friend WithEvents Compteur_Centaine As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox39 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox40 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox41 As System.Windows.Forms.PictureBox
    Friend WithEvents ImageList4 As System.Windows.Forms.ImageList
    Friend WithEvents Compteur_Vert As System.Windows.Forms.ImageList
    Friend WithEvents PictureBox42 As System.Windows.Forms.PictureBox
    Friend WithEvents Chenille As System.Windows.Forms.ImageList
    Friend WithEvents affiche_sentinel As System.Windows.Forms.Timer

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

    End Sub
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox27 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PictureBox43 As System.Windows.Forms.PictureBox
    Friend WithEvents batterie As System.Windows.Forms.ImageList


    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind the ExeptionOccurs, NewInfoRMC, NewTrame and
    ''' TimeoutOccurs events of whatever ClassGPS instance is assigned here.
    ''' </summary>
    Private WithEvents pGPS As ClassGPS
    ''' <summary>
    ''' Fills GLOBAL_FILE_ATTENTE with the queued lines of FlePellatia.evt, then fills ListBox3 with
    ''' the decrypted lines of ProxRad.dat. Each file is deleted after it is read. The two Try
    ''' blocks are independent, so a missing or unreadable first file does not stop the second from
    ''' loading.
    ''' </summary>
    Private Sub import_file_position()
        Dim line As String
        Dim fichier As StreamReader

        Try
            fichier = File.OpenText(path & "\FlePellatia.evt")
            While fichier.Peek() >= 0
                line = fichier.ReadLine()
                GLOBAL_FILE_ATTENTE.Items.Add(line)
            End While
            fichier.Close()
            ' Deletion comes after Close, so an exception while opening or reading skips it and
            ' the file remains for the next run.
            File.Delete(path & "\FlePellatia.evt")
        Catch ex As Exception
        End Try

        ' Pour le futur ...
        Try
            fichier = File.OpenText(path & "\ProxRad.dat")
            While fichier.Peek() >= 0
                line = fichier.ReadLine()
                ' DeCryptage des donnees du fichier
                ListBox3.Items.Add(Crypto.DecryptTripleDES(line, "pellatia"))
            End While
            fichier.Close()
            File.Delete(path & "\ProxRad.dat")
        Catch ex As Exception
        End Try
 
    End Sub
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' compteur is reset before Start so the 30-frame emission count starts fresh. The GPS is only
    ''' started when a port name is configured; with an empty name only the backlight and device ID
    ''' are set.
    ''' </summary>
    Private Sub BOU_Start_Click()

        pBacklight = New BackLight()
        pBacklight.Activate()

        LAB_Device_ID.Text = GLOBAL_LAB_DEVICE_ID


        If GLOBAL_PORT_NAME <> "" Then
            'on active le GPS..
            compteur = 0
            pGPS.PortName = GLOBAL_PORT_NAME
            pGPS.BaudRate = 9600
            pGPS.Timeout = 10000
            pGPS.Start()
            Sb_Gps.Text = "->"
        End If

    End Sub

    Private Sub BOU_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        StopGPS()
        Sb_Gps.Text = "STOP"
    End Sub



    ''' <summary>
    ''' Clears the global coordinates to "0" and disables the same four timers as the exception, "V"
    ''' and timeout paths. Only an "A" frame in pGPS_NewInfoRMC re-enables them.
    ''' </summary>
    Public Sub StopGPS()

        pGPS.Stop()
        GLOBAL_FILE_MSG.Items.Add("Info: GPS non actif")
        GLOBAL_LAB_latitude = "0"
        GLOBAL_LAB_Longitude = "0"
        Timer2.Enabled = False
        Thread_Collecte.Enabled = False
        cherche_radar.Enabled = False
        traitement_radar_identifie.Enabled = False

    End Sub

    Private Sub pGPS_ExeptionOccurs(ByVal wExeption As System.Exception) Handles pGPS.ExeptionOccurs
        Dim status As Boolean = pGPS.IsRunning
        Sb_Gps.Text = "> " + wExeption.Message
        ' InStr is 1-based and returns 0 when the text is absent, so any message containing
        ' "aseStream" is treated as a transient port loss and the port is restarted. Every other
        ' exception halts collection without a restart.
        If InStr(Sb_Gps.Text, "aseStream") > 0 Then
            ' Exeption temporaire ---> on tente une réouverture du port
            GLOBAL_FILE_MSG.Items.Add("Info: perte temporaire de signal GPS : " + wExeption.Message)
            pGPS.Start()
            Sb_Gps.Text = "->"
            GLOBAL_FILE_MSG.Items.Add("Info: Réouverture du port")
        Else
            GLOBAL_FILE_MSG.Items.Add("Erreur: Exception GPS : " + wExeption.Message)
            Timer2.Enabled = False
            Thread_Collecte.Enabled = False
            cherche_radar.Enabled = False
            traitement_radar_identifie.Enabled = False
        End If


    End Sub


    Private Sub pGPS_NewInfoRMC(ByVal wInfo As ClassGPS.InfoRMC) Handles pGPS.NewInfoRMC

        Dim test As String
        Dim Chaine As String
        Dim horodatage As Object

        ' changement de couleur ..
        imageNumber = (imageNumber + 1) Mod ImageList1.Images.Count
        ' Cycles through ImageList1 as a per-frame heartbeat; with 3 images the index runs 0, 1,
        ' 2, 0.
        PictureBox1.Image = ImageList1.Images(imageNumber)

        LAB_Longitude.Text = wInfo.Longitude.ToString
        LAB_Latitude.Text = wInfo.Latitude.ToString
        LAB_Vitesse.Text = wInfo.Vitesse.ToString
        LAB_Angle.Text = wInfo.Angle.ToString

        ' The globals take the label text as formatted by ToString, so they can hold a decimal
        ' comma depending on culture.
        GLOBAL_LAB_Longitude = LAB_Longitude.Text
        GLOBAL_LAB_latitude = LAB_Latitude.Text
        GLOBAL_LAB_vitesse = LAB_Vitesse.Text
        GLOBAL_LAB_angle = LAB_Angle.Text

        ' Les mettre a jour sans la virgule
        GLOBAL_LAB_Longitude.Replace(",", ".")
        GLOBAL_LAB_latitude.Replace(",", ".")
        GLOBAL_LAB_vitesse.Replace(",", ".")
        GLOBAL_LAB_angle.Replace(",", ".")


        ' GPS ##########################################################
        ' un tour suffit dans le cas de la mise à jour 
        ' du GPS et de l'emission de position
        ' On le traite uniquement si OK donc avec (A)
        ' sinon on desactive le background 
        ' VA = Valide proprement ==> on rafraichit si different
        ' VV = Valide mais avec instablite ==> on continue
        ' I = signal invalide manque de precision ou pas de reception
        '     dans ce cas la .. on ne prend rien sauf la mise a jour de
        '     la vitesse et angle sur ihm et télémétrie ... 
        Select Case wInfo.Alerte
            ' Only the "A" and "V" statuses are handled; any other value leaves the timers and the
            ' alert colour as they were.
            Case "A" ' valide, on rejoue l'algo de collecte et DIFF si changement de latlon ...

                ' ON verifie si un nouveau point en LAT/LON
                If GLOBAL_LAB_latitude.Replace(",", ".") <> GLOBAL_MEMORY_LAT Then
                    If GLOBAL_LAB_Longitude.Replace(",", ".") <> GLOBAL_MEMORY_LON Then
                        ' Reached only when latitude and longitude both differ from the stored
                        ' pair. A change in latitude alone leaves GLOBAL_MEMORY_* and
                        ' GLOBAL_PREC_* untouched. The old pair is saved as the previous point
                        ' before being overwritten, with commas replaced by dots.
                        GLOBAL_PREC_latitude = GLOBAL_MEMORY_LAT
                        GLOBAL_PREC_Longitude = GLOBAL_MEMORY_LON
                        GLOBAL_MEMORY_LAT = GLOBAL_LAB_latitude.Replace(",", ".")
                        GLOBAL_MEMORY_LON = GLOBAL_LAB_Longitude.Replace(",", ".")
                    End If
                End If

                ' compteur counts valid frames since the last emission, and Label7 mirrors it. At
                ' 30, one UPD_POS line is queued and the counter restarts.
                compteur = compteur + 1
                Label7.Text = CStr(compteur)

                ' detection du GPS on 
                PAN_Alerte.BackColor = Color.Lime

                ' emission de la position toutes les 30 trames valides
                If compteur = 30 Then
                    Try
                        ' The fields are not zero-padded, so 9:05:03 is written as "9:5:3".
                        horodatage = Year(Now).ToString & "-" & Month(Now).ToString & "-" & DateAndTime.Day(Now).ToString & " " & Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString
                        ' Decimal commas are replaced by dots so they cannot be confused with the
                        ' field separators. The line reads UPD_POS,lat,lon,speed,angle,timestamp.
                        Chaine = "UPD_POS," & wInfo.Latitude.ToString.Replace(",", ".") & "," & wInfo.Longitude.ToString.Replace(",", ".") & "," & wInfo.Vitesse.ToString.Replace(",", ".") & "," & wInfo.Angle.ToString.Replace(",", ".") & "," & horodatage
                        GLOBAL_FILE_ATTENTE.Items.Add(Chaine)
                    Catch
                        ' If building the line throws, the line is skipped and the error text is
                        ' shown later through LAB_localisation in Start_thread.
                        GLOBAL_LAB_Localisation = "ERREUR 100 : UPD_POS"
                    End Try
                    compteur = 0
                    ' With late binding, "3" + 1 gives 4, so Label5 counts the emissions.
                    Label5.Text = Label5.Text + 1
                End If

                ' on collecte !
                If Not Thread_Collecte.Enabled Then
                    ' The timers are only started when Thread_Collecte is off, so a run of valid
                    ' frames does not keep resetting their intervals.
                    Timer2.Enabled = True
                    Thread_Collecte.Enabled = True
                    cherche_radar.Enabled = True
                    traitement_radar_identifie.Enabled = True
                End If

            ' An invalid fix turns the panel red and halts collection until the next "A" frame.
            Case "V" ' pas valide on remet le local a 0
                ' detecte un gps OFF 
                PAN_Alerte.BackColor = Color.Red
                Timer2.Enabled = False
                Thread_Collecte.Enabled = False
                cherche_radar.Enabled = False
                traitement_radar_identifie.Enabled = False
        End Select

        Sb_Gps.Text = wInfo.DateFix + " " + wInfo.HeureFix

        System.Threading.Thread.Sleep(30)

        ' On test si les valeurs ne sont pas nulles avant 
        ' de les afficher dans le cockpit 

        Try
            ' The speed is rounded, and anything of 5 or less is shown as 0. Larger values are
            ' padded to three digits for the counter images: 7 becomes "007" and 42 becomes "042".
            ' A speed that cannot be converted shows "999" in colour "R".
            GLOBAL_MAP_VITESSE = Math.Round(CDbl(LAB_Vitesse.Text))
            test = GLOBAL_MAP_VITESSE
            If test > 5 Then
                LAB_cockpit.Text = test
                If Len(test) = 2 Then
                    test = "0" & test
                End If
                If Len(test) = 1 Then
                    test = "00" & test
                End If

                affiche_compteur(test, GLOBAL_COMPTEUR_COLOR)
            Else
                LAB_cockpit.Text = "0"
                affiche_compteur("000", GLOBAL_COMPTEUR_COLOR)
            End If
        Catch ex As Exception
            LAB_cockpit.Text = "99"
            affiche_compteur("999", "R")
        End Try

    End Sub
    'Methode pGPS.NewTrame
    Private Sub pGPS_NewTrame(ByVal wTrame As String) Handles pGPS.NewTrame
        ' Stocke les trames et les affiche dans la ListBox1 …
        ListBox1.SelectedIndex = ListBox1.Items.Add(wTrame)
        ' Evite que la quantité de lignes ne dépasse 50 …
        While ListBox1.Items.Count > 50
            ' Removing from index 0 drops the oldest frames and caps the list at 50.
            ListBox1.Items.RemoveAt(0)
        End While
    End Sub

    ' Variables =================================================================
    Private pBacklight As New BackLight()
    Private MyAppSettings As New MyAppSettings(Nothing, "AppSettings.xml")
    Private pBatteryStatus As New BatteryStatus()
    Private radar As New radar()

#Region "Constructeur de Form1"

    ' ##########################################################################
    ' Nom       : New
    ' Entrée    : Aucune
    ' Sortie    : Aucune
    ' Créé      : 14/02/08
    ' ##########################################################################
    ' Constructeur de Form1
    ' ##########################################################################
    Public Sub New()
        ' InitializeComponent must run first because import_file_position writes into ListBox3 and
        ' GLOBAL_FILE_ATTENTE. The GPX file is recreated on each start, which discards the
        ' previous trace.
        MyBase.New()

        ' Cet appel est requis par le concepteur de formulaires Windows.
        InitializeComponent()
        LoadSettings()

        init_trace_file()
        '.. le chargement du fichier de positions des radars ...
        import_file_position()

    End Sub

    ''' <summary>
    ''' Writes only the XML declaration and the opening gpx, trk and trkseg elements. All three are
    ''' left unclosed.
    ''' </summary>
    Private Sub init_trace_file()
        Dim fichier_trace As StreamWriter
        Dim heure_actuelle As String


        heure_actuelle = Hour(Now).ToString & ":" & Minute(Now).ToString & ":" & Second(Now).ToString & "Z"

        Try
            fichier_trace = File.CreateText(path & "\Pellatia.gpx")
            fichier_trace.WriteLine("<?xml version=""1.0"" encoding=""UTF-8"" ?>")
            fichier_trace.WriteLine("<gpx xmlns=""http://www.topografix.com/GPX/1/1"" creator=""Pellatia"" version=""1.1"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"" xsi:schemaLocation=""http://www.topografix.com/GPX/1/1 http://www.topografix.com/GPX/1/1/gpx.xsd"">")
            fichier_trace.WriteLine("<trk>")
            fichier_trace.WriteLine("<trkseg>")
            fichier_trace.Close()

        Catch
        End Try

    End Sub

#End Region

    Private Sub pGPS_TimeoutOccurs() Handles pGPS.TimeoutOccurs
        LAB_Latitude.Text = "0"
        LAB_Longitude.Text = "0"
        LAB_Vitesse.Text = "0"
        LAB_Angle.Text = "0"
        ' Resetting to the form's BackColor marks "no data", as distinct from lime for a valid fix
        ' and red for an invalid one.
        PAN_Alerte.BackColor = BackColor
        Sb_Gps.Text = "Timeout !"
        Timer2.Enabled = False
        Thread_Collecte.Enabled = False
        cherche_radar.Enabled = False
        traitement_radar_identifie.Enabled = False
        ' Unlike the "aseStream" exception path, a timeout stops the reader without restarting it;
        ' BOU_Start_Click must run again.
        pGPS.Stop()

    End Sub

    ' ##############################################################################
    'Controle THREAD de collecte periodique ... 
    'Reinitialisation de toute les variables de collecte et de connexion ...
    Private Sub Start_thread(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Thread_Collecte.Tick

        Dim indice As Integer
        Dim trouver As Boolean

        'lancement collecte plus rapide .... 
        If GLOBAL_FILE_ATTENTE.Items.Count > 5 Then
            Thread_Collecte.Interval = 5000
        Else
            Thread_Collecte.Interval = 14000
        End If

        indice = 0
        trouver = False

        STATUS_MAJ_POSITION = True
        LAB_localisation.Text = GLOBAL_LAB_Localisation

        ' The lists are rebuilt from column 0 of tableau and tableau_evt over rows 0 to 499.
        ' Nothing and empty entries are skipped. Clearing ListBox3 replaces the entries decrypted
        ' at startup.
        If STATUS_MAJ_RADARS Then
            ' On vide la listbox 
            ListBox3.Items.Clear()
            ListBox5.Items.Clear()

            indice = 0
            Do
                If tableau(indice, 0) Is Nothing Then
                ElseIf tableau(indice, 0) <> "" Then
                    ListBox3.Items.Add(tableau(indice, 0))
                End If
                If tableau_evt(indice, 0) Is Nothing Then
                ElseIf tableau_evt(indice, 0) <> "" Then
                    ListBox5.Items.Add(tableau_evt(indice, 0))
                End If
                indice = indice + 1
            Loop While indice <= 499
        End If

        ' threader la collecte et l'emission .... 
        Dim c As Thread = New Thread(AddressOf Thread_collecte_generale)
        ' A new worker is started on every tick. IsBackground keeps these threads from holding the
        ' process open when the form closes.
        c.IsBackground = True
        c.Start()

        ' Threader la gestion du compteur
        Dim oThread As Thread = New Thread(AddressOf thread_collecte_bis)
        oThread.IsBackground = True
        ' The counter worker runs at the lowest priority, so it yields to the UI and to the
        ' collection thread.
        oThread.Priority = ThreadPriority.Lowest
        oThread.Start()

    End Sub

End Class
