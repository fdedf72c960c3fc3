' Reads NMEA sentences from a serial GPS on a timer, checks their checksums, and raises RMC and
' GSV sentences as parsed objects through events. Start opens the port and enables the timer. Each
' tick appends the port's input to pBuffer, cuts it at CR LF, and validates each sentence with
' CheckTrame, which also strips the $ and the checksum. The six-character prefix then selects
' InfoRMC or InfoGSV. pLastReception is shared by Start and the tick handler, so TimeoutOccurs
' fires when no valid sentence has arrived for Timeout milliseconds.
Imports OpenNETCF.IO.Serial.Port
Imports OpenNETCF.IO.Serial

Public Class ClassGPS

    ''' <summary>
    ''' Holds one RMC sentence in the form CheckTrame leaves it, without the leading $ and the
    ''' trailing *hh.
    ''' </summary>
    Public Class InfoRMC

        Public DateFix As String
        Public HeureFix As String
        Public Alerte As String
        ''' <summary>
        ''' Decimal degrees, negative for S and W; they stay 0 when the field does not match one of
        ''' the ddmm/dddmm patterns below.
        ''' </summary>
        Public Latitude, Longitude As Single
        Public Vitesse, Angle As Double
        Public GpsTrame As String

#Region " Constructors "
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Field indexes used: 1 time, 2 status, 3-4 latitude and hemisphere, 5-6 longitude and
        ''' side, 7 speed in knots, 8 course, 9 date.
        ''' </summary>
        Public Sub New(ByVal wTrame As String)
            Dim wDeg, wMin, wSec As Integer
            Dim wTrap As Integer
            Dim wEr As Exception
            Dim wTabTrame() As String

            GpsTrame = wTrame

            wTabTrame = wTrame.Split(",")
            ' A sentence with fewer than 12 fields throws; the tick handler catches this and drops
            ' the sentence.
            If wTabTrame.Length < 12 Then Throw New ArgumentException()

            If wTabTrame(0) <> "GPRMC" Then Throw New ArgumentException()

            Try
                DateFix = wTabTrame(9)
            Catch EX As Exception
                DateFix = ""
            End Try

            Try
                HeureFix = wTabTrame(1)
            Catch EX As Exception
                HeureFix = ""
            End Try

            Try
                Alerte = wTabTrame(2)
            Catch EX As Exception

            End Try

            wTrap = 0
            Try
                ' Speed is rounded in knots, then converted to km/h and rounded again: "12.4"
                ' gives 12, then 22.238, then 22.
                Vitesse = Math.Round(Math.Round(Double.Parse(wTabTrame(7))) * 1.853184)
            Catch EX As Exception
                wTrap = 1
            End Try

            ' Double.Parse uses the current culture, so the retry swaps the decimal point for a
            ' comma for cultures that use a comma separator.
            If wTrap = 1 Then
                Try
                    Vitesse = Math.Round(Math.Round(Double.Parse(wTabTrame(7).Replace(".", ","))) * 1.853184)
                Catch EX As Exception
                    wEr = EX
                End Try
            End If

            wTrap = 0
            Try
                Angle = Math.Round(Double.Parse(wTabTrame(8)))
            Catch EX As Exception
                wTrap = 1
            End Try

            If wTrap = 1 Then
                Try
                    Angle = Math.Round(Double.Parse(wTabTrame(8).Replace(".", ",")))
                Catch EX As Exception
                    wEr = EX
                End Try
            End If

            ' The latitude is ddmm.mmmm. For "4807.0380": 48 degrees, 7 minutes, 380*6/1000 = 2.28
            ' rounded to 2 seconds, giving about 48.1172. Three decimals are read as four: "4807.038"
            ' gives the same.
            If wTabTrame(3) Like "####.######" OrElse wTabTrame(3) Like "####.#####" OrElse wTabTrame(3) Like "####.####" OrElse wTabTrame(3) Like "####.###" Then
                If wTabTrame(4) = "N" OrElse wTabTrame(4) = "S" Then
                    ' Substring(5, 4) reads only the first four decimals of the minutes, so a
                    ' fifth or sixth decimal does not change the result.
                    wDeg = Int32.Parse(wTabTrame(3).Substring(0, 2))
                    wMin = Int32.Parse(wTabTrame(3).Substring(2, 2))
                    wSec = CInt((Int32.Parse(wTabTrame(3).PadRight(9, "0"c).Substring(5, 4)) * 6) / 1000)
                    Latitude = ToUnit(wDeg, wMin, wSec)
                    If wTabTrame(4) = "S" Then Latitude = -Latitude
                End If
            End If
            If wTabTrame(5) Like "#####.######" OrElse wTabTrame(5) Like "#####.#####" OrElse wTabTrame(5) Like "#####.####" OrElse wTabTrame(5) Like "#####.###" Then
                If wTabTrame(6) = "E" OrElse wTabTrame(6) = "W" Then
                    ' Longitude has three degree digits: "01131.000" gives 11 degrees, 31 minutes
                    ' and 0 seconds, about 11.5167.
                    wDeg = Int32.Parse(wTabTrame(5).Substring(0, 3))
                    wMin = Int32.Parse(wTabTrame(5).Substring(3, 2))
                    wSec = CInt((Int32.Parse(wTabTrame(5).PadRight(10, "0"c).Substring(6, 4)) * 6) / 1000)
                    Longitude = ToUnit(wDeg, wMin, wSec)
                    If wTabTrame(6) = "W" Then Longitude = -Longitude
                End If
            End If

        End Sub
#End Region

    End Class

    ''' <summary>
    ''' Parses one GSV sentence; the constructor throws ArgumentException for short or non-GSV
    ''' input.
    ''' </summary>
    Public Class InfoGSV

        Public PseudoRandomCode As Single
        Public Azimuth As String
        Public Elevation As String
        Public SignalToNoiseRatio As Single
        Public SatellitesInView As String
        Public GpsTrame As String

#Region " Constructors "
        Public Sub New()

        End Sub

        Public Sub New(ByVal wTrame As String)

            Dim wIndex As Integer
            Dim wTabTrame() As String

            GpsTrame = wTrame

            wTabTrame = wTrame.Split(",")

            ' One satellite block after the four header fields is the shortest valid message.
            If wTabTrame.Length < 8 Then Throw New ArgumentException()

            If wTabTrame(0) <> "GPGSV" Then Throw New ArgumentException()

            'We can have only one time Satellites in view in a GSV line ... allways
            SatellitesInView = wTabTrame(3)
            'We can have one to four time Elevation, Azimuth, Signal To Noise Ratio
            'By Satellites that it is seeing
            For wIndex = 1 To 4
                ' Block n starts at field 4n, so the blocks are fields 4-7, 8-11, 12-15 and 16-19,
                ' and a block is read only when its fourth field exists.
                If wTabTrame.Length - 1 >= (wIndex * 4 + 3) Then
                    ' A block with any empty field is skipped. Each complete block overwrites the
                    ' previous one, so the fields hold the last complete block.
                    If wTabTrame(wIndex * 4) <> "" And wTabTrame(wIndex * 4 + 1) <> "" And wTabTrame(wIndex * 4 + 2) <> "" And wTabTrame(wIndex * 4 + 3) <> "" Then
                        PseudoRandomCode = CInt(wTabTrame(wIndex * 4))
                        Elevation = CInt(wTabTrame(wIndex * 4 + 1))
                        Azimuth = CInt(wTabTrame(wIndex * 4 + 2))
                        SignalToNoiseRatio = CInt(wTabTrame(wIndex * 4 + 3))
                    End If
                End If
            Next
            ' Publishes the satellite count of the most recent GSV sentence to a program-wide
            ' global.
            GLOBAL_LAB_SATINVIEW = SatellitesInView

        End Sub

#End Region

    End Class

    ''' <summary>
    ''' Created in New from GLOBAL_PORT_NAME with fixed 9600 8N1 settings.
    ''' </summary>
    Private WithEvents pPort As OpenNETCF.IO.Serial.Port
    Private MyAppSettings As MyAppSettings
    Public Event NewTrame(ByVal wTrame As String)
    Public Event NewInfoRMC(ByVal wInfo As ClassGPS.InfoRMC)
    Public Event NewInfoGSV(ByVal wInfo As ClassGPS.InfoGSV)
    Public Event ExeptionOccurs(ByVal wExeption As Exception)
    Public Event TimeoutOccurs()

    ''' <summary>
    ''' Adds degrees, minutes/60 and seconds/3600: 48, 7 and 2 give 48 + 0.11667 + 0.00056, about
    ''' 48.1172.
    ''' </summary>
    Private Shared Function ToUnit(ByVal wDeg As Integer, ByVal wMin As Integer, ByVal wSec As Integer) As Decimal
        Dim wReturn As Single
        wReturn = wDeg + (wMin / 60) + (wSec / 3600)
        Return wReturn
    End Function

    ''' <summary>
    ''' Carries text that follows the last CR LF from one tick to the next.
    ''' </summary>
    Private pBuffer As String
    ''' <summary>
    ''' Environment.TickCount in milliseconds at Start or at the last sentence that passed its
    ''' checksum.
    ''' </summary>
    Private pLastReception As Long
    Private pTimeout As Integer
    Private pInterval As Integer
    Private pPortName As String
    Private pBaudRate As Integer

    Private WithEvents pTimer As System.Windows.Forms.Timer

    Public ReadOnly Property IsRunning() As Boolean
        Get
            Return pPort.IsOpen
        End Get

    End Property

    Public Property Timeout() As Integer
        Get
            Return pTimeout
        End Get
        Set(ByVal Value As Integer)
            pTimeout = Value
        End Set
    End Property

    Public Property Interval() As Integer
        Get
            Return pInterval
        End Get
        Set(ByVal Value As Integer)

            pInterval = Value
            ' Restoring the earlier Enabled state means setting Interval never starts a stopped
            ' timer.
            Dim BoolEnabled As Boolean = pTimer.Enabled
            pTimer.Enabled = False
            pTimer.Interval = Value
            pTimer.Enabled = BoolEnabled

        End Set
    End Property

    Public Property PortName() As String
        Get
            Return pPortName
        End Get
        Set(ByVal Value As String)
            ' The port is built in New from GLOBAL_PORT_NAME, not from this value.
            pPortName = Value
        End Set
    End Property

    Public Property BaudRate() As Integer
        Get
            Return pBaudRate
        End Get
        Set(ByVal Value As Integer)
            pBaudRate = Value
        End Set
    End Property

    Public Sub New()

        MyAppSettings = New MyAppSettings(Nothing, "AppSettings.xml")

        ' An empty global defaults to the Windows CE device name form, with a trailing colon.
        If GLOBAL_PORT_NAME = "" Then
            GLOBAL_PORT_NAME = "COM1:"
        End If

        pPortName = "COM1"
        pBaudRate = 9600
        pInterval = 500
        pTimeout = 20000

        ' No handshaking and DSR ignored, so data flows from a GPS that drives no control lines.
        Dim settings As New HandshakeNone()
        settings.BasicSettings.BaudRate = OpenNETCF.IO.Serial.BaudRates.CBR_9600
        settings.BasicSettings.Parity = OpenNETCF.IO.Serial.Parity.none
        settings.BasicSettings.StopBits = OpenNETCF.IO.Serial.StopBits.one
        settings.BasicSettings.ByteSize = 8
        settings.DSRSensitive = False
        pPort = New OpenNETCF.IO.Serial.Port(GLOBAL_PORT_NAME, settings)

        ' Stays disabled until Start has opened the port.
        pTimer = New System.Windows.Forms.Timer()
        pTimer.Enabled = False

    End Sub

    Public Sub Start()

        ' Checks the stored settings file rather than PortName; with no configured port, nothing
        ' is opened.
        If MyAppSettings.Portname = "" Then
            MessageBox.Show("Le GPS n'est pas configuré")
            Exit Sub
        End If

        ' Only a closed port is opened, so calling Start twice does not reset the timer or
        ' pLastReception.
        If pPort.IsOpen = False Then
            Try
                pPort.Open()
            Catch ex As Exception
                RaiseEvent ExeptionOccurs(ex)
                MessageBox.Show("Le GPS n'est pas detecté")
                Me.Finalize()
                Exit Sub
            End Try

            pTimer.Interval = pInterval
            pTimer.Enabled = True
            ' Starts the timeout count from the moment the port opens.
            pLastReception = Environment.TickCount
        End If

    End Sub

    Public Sub [Stop]()

        ' The timer is disabled before the port closes; the tick handler also returns early when
        ' the port is closed.
        pTimer.Enabled = False

        If pPort.IsOpen Then
            pPort.Close()
        End If

    End Sub

    ''' <summary>
    ''' On success, replaces the argument with the text between $ and *. For "$AB*03", 'A' (41 hex)
    ''' XOR 'B' (42 hex) is 03, which matches, and the argument becomes "AB".
    ''' </summary>
    Private Function CheckTrame(ByRef wTrameReference As String) As Boolean
        Dim wHex As String
        Dim vCheckSum As Integer
        Dim i As Integer
        Dim wTrameLength As Integer
        Dim wTrame As String

        'verifie que la reference est initialisée
        If wTrameReference = "" Then
            Return False
        End If

        'Vérifie la longueur minimale
        wTrame = wTrameReference
        wTrameLength = wTrame.Length
        If wTrameLength < 4 Then
            Return False
        End If

        'verifie que le premier caractère est en accord avec la norme NMEA
        If wTrame(0) <> "$" Then
            Return False
        End If

        'verifie que le 3ème caractère en partant de la fin est un *
        If wTrame.Substring(wTrameLength - 3, 1) <> "*" Then
            Return False
        End If

        'calcul du checksum
        For i = 1 To wTrameLength - 4
            vCheckSum = vCheckSum Xor Asc(wTrame(i))
        Next

        wHex = Hex(vCheckSum)
        ' Hex gives "3" for 3, so it is padded to match the two-digit field; Hex output is upper
        ' case, so a lower-case checksum does not match.
        If wHex.Length < 2 Then
            wHex = "0" & wHex
        End If

        'vérifie si le checksum est en accord avec les deux 
        'derniers caractères
        If wHex <> wTrame.Substring(wTrameLength - 2, 2) Then
            Return False
        End If

        wTrameReference = wTrame.Substring(1, wTrameLength - 4)
        Return True

    End Function

    Private Sub pTimer_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles pTimer.Disposed

    End Sub

    Private Sub pTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pTimer.Tick

        ' Nothing is read or timed out while the port is closed.
        If pPort.IsOpen = False Then Exit Sub

        ' No valid sentence for Timeout milliseconds while the port is open.
        If Environment.TickCount - pLastReception > pTimeout Then
            ' Returning before the read means TimeoutOccurs repeats on each tick until Stop and
            ' Start reopen the port and reset pLastReception.
            RaiseEvent TimeoutOccurs()
            Exit Sub
        End If

        Dim b(512) As Byte

        b = pPort.Input

        ' Received bytes are decoded as ASCII, the character set NMEA sentences use.
        Dim wByteArrayString As String = System.Text.Encoding.ASCII.GetString(b, 0, b.Length)

        ' Each tick's input follows what the last tick left after its last CR LF.
        pBuffer = pBuffer & wByteArrayString

        If pBuffer = "" Then Exit Sub

        Dim wTrame As String
        Dim wIndex As Integer
        Dim wInfoRMC As InfoRMC
        Dim wInfoGSV As InfoGSV
        Dim wTrameType As String
        Do
            ' Sentences are cut on CR LF; text after the last CR LF waits for the next tick.
            wIndex = pBuffer.IndexOf(Chr(13) & Chr(10))
            If wIndex = -1 Then Exit Do
            wTrame = pBuffer.Substring(0, wIndex)
            pBuffer = pBuffer.Substring(wIndex + 2)
            ' Sentences failing the checksum are dropped without any event and do not reset the
            ' timeout.
            If CheckTrame(wTrame) = True Then
                pLastReception = Environment.TickCount
                RaiseEvent NewTrame(wTrame)

                ' The first six characters include the comma, e.g. "GPRMC,", so a longer talker
                ' word does not match.
                wTrameType = wTrame.Substring(0, 6)

                Select Case wTrameType
                    Case "GPRMC,"
                        ' Reset before parsing so a failed parse raises nothing; constructor
                        ' exceptions are swallowed and the sentence is dropped.
                        wInfoRMC = Nothing
                        Try
                            wInfoRMC = New InfoRMC(wTrame)
                        Catch
                        End Try
                        If Not wInfoRMC Is Nothing Then
                            RaiseEvent NewInfoRMC(wInfoRMC)
                        End If
                    Case "GPGSV,"
                        ' Same pattern as RMC: only a GSV sentence that parses without an
                        ' exception raises NewInfoGSV.
                        wInfoGSV = Nothing
                        Try
                            wInfoGSV = New InfoGSV(wTrame)
                        Catch
                        End Try
                        If Not wInfoGSV Is Nothing Then
                            RaiseEvent NewInfoGSV(wInfoGSV)
                        End If
                End Select
            End If
        Loop

    End Sub

End Class
