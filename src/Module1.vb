''' <summary>
''' Values shared by the forms, the GPS handlers and the collection threads, the server links and
''' the device calls they use.
''' </summary>
Module Module1

    ' Dossier du programme (skins, sons, fichiers de trace et de positions)
    Public path As String = ""

    ' Compteurs et affichage
    Public compteur As Integer = 0
    Public imageNumber As Integer = 0
    Public indice_chenille As Integer = 0
    Public sens_chenille As String = "plus"
    Public ACTUAL_SOUND_COUNT As Integer = 0

    ' Position courante, texte du GPS ; "0" tant qu'il n'y a pas de point
    Public GLOBAL_LAB_latitude As String = "0"
    ''' <summary>
    ''' Form4 treats a value of 0 here or in the latitude as having no fix.
    ''' </summary>
    Public GLOBAL_LAB_Longitude As String = "0"
    Public GLOBAL_LAB_vitesse As String = ""
    Public GLOBAL_LAB_angle As String = ""
    Public GLOBAL_LAB_SATINVIEW As String = "0"
    Public GLOBAL_LAB_DEVICE_ID As String = ""
    Public GLOBAL_LAB_Localisation As String = ""
    Public GLOBAL_LAB_SENTINEL As String = ""
    Public GLOBAL_MEMORY_LAT As String = ""
    Public GLOBAL_MEMORY_LON As String = ""
    Public GLOBAL_PREC_latitude As String = ""
    Public GLOBAL_PREC_Longitude As String = ""
    Public GLOBAL_PREC_MAJ_latitude As String = ""
    Public GLOBAL_PREC_MAJ_Longitude As String = ""
    Public GLOBAL_PREC_MAJ_ANGLE As String = ""
    Public GLOBAL_COUNTRY As String = ""
    Public GLOBAL_VOIE As String = ""

    ' Parametres lus dans AppSettings.xml
    Public GLOBAL_PORT_NAME As String = ""
    ''' <summary>
    ''' The settings below are read from AppSettings.xml; the GLOBAL_MAP_* choices hold "OUI" or
    ''' "NON", and Form4 compares them with "OUI".
    ''' </summary>
    Public GLOBAL_ANGLE_VALUE As Integer = 0
    Public GLOBAL_DISTANCE As String = ""
    Public GLOBAL_TICK As Integer = 1
    Public GLOBAL_MAP_MOBBY As String = ""
    Public GLOBAL_MAP_FIX As String = ""
    Public GLOBAL_MAP_MOBILE As String = ""
    Public GLOBAL_MAP_ACC As String = ""
    Public GLOBAL_MAP_SOS As String = ""
    Public GLOBAL_MAP_BASCULE As String = ""
    ''' <summary>
    ''' Kept as text; Form4 uses it only when it is numeric.
    ''' </summary>
    Public GLOBAL_MAP_ZOOM As String = ""
    Public GLOBAL_SON As String = ""
    Public GLOBAL_VIBRATE As String = ""
    Public GLOBAL_SOUND_COUNT As String = ""
    Public GLOBAL_SKIN_NAME As String = "SKIN1"
    Public GLOBAL_SKIN_NUMBER As String = "1"

    ' Carte de suivi
    Public GLOBAL_MAP_ACTIVE As Boolean = False
    ''' <summary>
    ''' Form4 draws these two strings as they stand at the bottom of the map.
    ''' </summary>
    Public GLOBAL_MAP_VITESSE As String = ""
    Public GLOBAL_MAP_DISTANCE_RADAR As String = ""

    ' Collecte et etat des mises a jour
    Public GLOBAL_COLLECTE_GOOGLE As Integer = 0
    Public GLOBAL_COLLECTE_RADAR As Integer = 0
    Public GLOBAL_COLLECTE_SENTINEL As Integer = 0
    Public GLOBAL_COLLECTE_TRAFIC As Integer = 0
    Public STATUS_MAJ_POSITION As Boolean = False
    Public STATUS_MAJ_RADARS As Boolean = False
    Public STATUS_MAJ_TRAFIC As Boolean = False
    Public STATUS_MAJ_SENTINEL As Boolean = False
    Public STATUS_MAJ_GOOGLE As Boolean = False
    Public STATUS_MAJ_VOIE As Boolean = False
    Public GLOBAL_UPD_PARAM As Boolean = False
    Public GLOBAL_MOBBYSTARS As String = ""
    Public GLOBAL_TIME_UPDATE_POS As String = ""
    Public GLOBAL_TIME_UPDATE_SENT As String = ""
    Public GLOBAL_TIME_UPDATE_RADAR As String = ""
    Public GLOBAL_TIME_UPDATE_GOOGLE As String = ""
    Public GLOBAL_TIME_UPDATE_OSM As String = ""

    ' Signalements
    Public GLOBAL_SLUG_UPD_POS As String = ""
    Public GLOBAL_TYPE_UPD As String = ""
    Public GLOBAL_MANUAL_ELEM_FILE_ATTENTE As String = ""
    Public GLOBAL_ANNULATION_TRANSMISSION As Boolean = False

    ' Radars, evenements et trafic (lignes 0 a 499)
    Public tableau(499, 2) As String
    ''' <summary>
    ''' VB array bounds are inclusive, so each table has 500 rows of 3 columns, and bouchon and
    ''' accident have 500 rows of 12 columns.
    ''' </summary>
    Public tableau_evt(499, 2) As String
    Public bouchon(499, 11) As String
    Public accident(499, 11) As String
    ''' <summary>
    ''' Row counts for bouchon and accident.
    ''' </summary>
    Public GLOBAL_BOUCHON_NUMBER As Integer = 0
    Public GLOBAL_ACCIDENT_NUMBER As Integer = 0
    Public GLOBAL_INDICE_BOUCHON_TICKER As Integer = 0
    Public GLOBAL_INDICE_ACCIDENT_TICKER As Integer = 0
    Public GLOBAL_NUMBER_MOBBYNAUTE As Integer = 0
    Public GLOBAL_SENTINEL_TEXT As String = ""
    Public GLOBAL_FORWARD As String = ""
    Public GLOBAL_DIST_FORWARD As String = ""
    Public GLOBAL_MESSAGE_FORWARD As String = ""

    ' Radar de reference et alerte
    Public GLOBAL_REFERENCE_RADAR_DISTANCE As String = ""
    Public GLOBAL_REFERENCE_RADAR_TYPE As String = ""
    Public GLOBAL_REFERENCE_RADAR_ANGLE As String = ""
    Public GLOBAL_REFERENCE_RADAR_VITESSE_MAX As String = ""
    Public GLOBAL_REFERENCE_RADAR_DIRTYPE As String = ""
    Public GLOBAL_REFERENCE_RADAR_LATITUDE As String = ""
    Public GLOBAL_REFERENCE_RADAR_LONGITUDE As String = ""
    Public GLOBAL_REFERENCE_RADAR_MOBBYSTARS As String = ""
    Public GLOBAL_REFERENCE_RADAR_PRESENT As String = ""
    Public GLOBAL_REFERENCE_RADAR_ABSENT As String = ""
    Public GLOBAL_REFERENCE_RADAR_VOIE As String = ""
    Public LOCAL_REFERENCE_RADAR_PRESENT As String = ""
    Public LOCAL_REFERENCE_RADAR_ABSENT As String = ""
    Public GLOBAL_angle_approche As Double = 0
    Public GLOBAL_DIFFERENCE_AZIMUT As Double = 0
    Public GLOBAL_COMPTEUR_COLOR As String = "V"
    Public GLOBAL_SOUND_STATUS As Boolean = True
    Public GLOBAL_PELLATIA_MINIMIZED As Boolean = False

    ' Adresse du serveur (cle Serveur de AppSettings.xml) et tete de chaque requete
    Public SERVEUR As String = New XMLConfig("AppSettings.xml").GetSetting("Serveur", "http://localhost:8080/")
    ''' <summary>
    ''' The request heads are built once, when the module is initialised, from SERVEUR, which is
    ''' declared above them and so is set first; changing SERVEUR later leaves these unchanged.
    ''' </summary>
    Public httplink2 As String = SERVEUR & "report?type="
    Public httplink3 As String = SERVEUR & "sentinel?key="
    Public httplink4 As String = SERVEUR & "radars?lat="
    Public httplink5 As String = SERVEUR & "version"
    Public httplink8 As String = SERVEUR & "register?user="
    Public httplink10 As String = SERVEUR & "invite?email="
    Public httplink11 As String = SERVEUR & "traffic?lat="
    Public httplink12 As String = SERVEUR & "stars?key="
    Public httplink13 As String = SERVEUR & "visibility?key="
    Public httplink14 As String = SERVEUR & "roadnumber?q="
    Public httplink15 As String = SERVEUR & "account?email="
    Public httplink20 As String = SERVEUR & "reverse?lat="

    ''' <summary>
    ''' PlaySound from Windows CE's coredll.dll, with the file name passed as a wide string.
    ''' </summary>
    Public Declare Unicode Function PlaySound Lib "coredll.dll" (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPWStr)> ByVal pszSound As String, ByVal hmod As IntPtr, ByVal fdwSound As Integer) As Boolean

    ''' <summary>
    ''' Plays a WAV file on the device's speaker (flags are PlaySound's SND_* flags); any failure is ignored.
    ''' </summary>
    Public Sub SafePlay(ByVal file As String, ByVal flags As Integer)
        Try
            ' PlaySound's return value is ignored. A call that throws, for example when
            ' coredll.dll cannot be loaded, is caught here.
            PlaySound(file, IntPtr.Zero, flags)
        Catch
        End Try
    End Sub

    Public Declare Function NLedGetDeviceInfo Lib "coredll.dll" (ByVal nID As UInteger, ByVal pOutput As NotifyLedCountInfo) As Boolean
    Public Declare Function NLedSetDevice Lib "coredll.dll" (ByVal nID As UInteger, ByVal pOutput As NotifyLedSettingsInfo) As Boolean
    Public Declare Sub SystemIdleTimerReset Lib "coredll.dll" ()

    ''' <summary>
    ''' A linear search of open forms by handle, returning Nothing when no open form matches.
    ''' </summary>
    Private Function FormOf(ByVal handle As IntPtr) As Form
        For Each candidate As Form In Application.OpenForms
            If candidate.Handle = handle Then Return candidate
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Acts on the form that owns the handle: 6 minimises it, 3 maximises it.
    ''' </summary>
    Public Function ShowWindow(ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Boolean
        Dim target As Form = FormOf(handle)
        If target Is Nothing Then Return False
        ' Other nCmdShow values leave the window state alone but still return True.
        If nCmdShow = 6 Then target.WindowState = FormWindowState.Minimized
        If nCmdShow = 3 Then target.WindowState = FormWindowState.Maximized
        Return True
    End Function

    Public Function SetForegroundWindow(ByVal handle As IntPtr) As Boolean
        Dim target As Form = FormOf(handle)
        If target Is Nothing Then Return False
        ' The form is shown, brought to the front and activated in that order; the function
        ' returns False only when no open form owns the handle.
        target.Show()
        target.BringToFront()
        target.Activate()
        Return True
    End Function

End Module
