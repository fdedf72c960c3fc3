Imports System.Globalization
Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's own handlers the way Windows Forms does: a click or a timer tick raises the
''' control's event, and the handlers that the forms declare with Handles run. Every test starts
''' in the program's folder under fr-FR, as the program does, with no settings file unless it
''' writes one.
''' </summary>
Public Module Helpers

    Public Sub Click(ByVal control As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {EventArgs.Empty})
    End Sub

    Public Sub Tick(ByVal timer As System.Windows.Forms.Timer)
        GetType(System.Windows.Forms.Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(timer, New Object() {EventArgs.Empty})
    End Sub

    Public Function ProgramFolder() As String
        Return System.IO.Path.GetDirectoryName(GetType(PellaTia.Form1).Assembly.Location)
    End Function

    ''' <summary>
    ''' Runs a sub of the program that is not public (a collection thread, a rule of Form1).
    ''' </summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>
    ''' Runs the message loop, as the program does, for some seconds or until the condition holds.
    ''' </summary>
    Public Sub Pump(ByVal seconds As Double, Optional ByVal condition As Func(Of Boolean) = Nothing)
        Dim finish As DateTime = DateTime.Now.AddSeconds(seconds)
        Dim context As New ApplicationContext()
        Dim watch As New System.Windows.Forms.Timer With {.Interval = 20}
        AddHandler watch.Tick, Sub()
                                   If DateTime.Now >= finish OrElse (condition IsNot Nothing AndAlso condition()) Then
                                       watch.Stop()
                                       context.ExitThread()
                                   End If
                               End Sub
        watch.Start()
        Application.Run(context)
        watch.Dispose()
    End Sub

    ''' <summary>
    ''' The cockpit as a user starts it with a settings file holding a user, a key, numeric Angle
    ''' and Distance and the GPS stand-in's port, once the first valid sentence has come.
    ''' </summary>
    Public Function StartCockpit(Optional ByVal key As String = "k-1") As PellaTia.Form1
        WriteSettings("UserName", "jean", "key", key, "Portname", GpsStandIn.Port, "Angle", "30", "Distance", "1000", "Tick", "3",
                      "Map_Mobby", "OUI", "Map_fix", "OUI", "Map_Mobile", "OUI", "Map_Acc", "OUI", "Map_Sos", "NON")
        Dim cockpit As PellaTia.Form1 = Global.PellaTia.My.MyProject.Forms.Form1
        cockpit.MyTickerTimer.Enabled = False
        cockpit.Show()
        Pump(5, Function() cockpit.PAN_Alerte.BackColor = Color.Lime)
        Return cockpit
    End Function

    ''' <summary>
    ''' Runs a job on the cockpit driven by the GPS stand-in with an account of the server
    ''' stand-in, then stops its GPS.
    ''' </summary>
    Public Sub Driving(ByVal job As Action(Of PellaTia.Form1), Optional ByVal route As String = Nothing, Optional ByVal period As Integer = 1000)
        Using New GpsStandIn(route, period)
            Dim cockpit As PellaTia.Form1 = StartCockpit(NewAccount())
            Try
                job(cockpit)
            Finally
                cockpit.StopGPS()
            End Try
        End Using
    End Sub

    ''' <summary>The radars and events near the position, fetched and listed as the timers do.</summary>
    Public Sub LoadRadars(ByVal cockpit As PellaTia.Form1)
        PellaTia.GLOBAL_COLLECTE_RADAR = 2
        cockpit.thread_collecte_bis()
        Tick(cockpit.Thread_Collecte)
    End Sub

    ''' <summary>An account of the server stand-in, registered as Enregistrement does; its key.</summary>
    Public Function NewAccount() As String
        Dim key As String = Guid.NewGuid().ToString()
        Ask(PellaTia.httplink8 & "essai&password=pw&email=" & key & "@example.org&key=" & key & "&country=France")
        Return key
    End Function

    Public Function Ask(ByVal url As String) As String
        Using client As New Net.WebClient()
            Return client.DownloadString(url)
        End Using
    End Function

    Public Sub WriteSettings(ByVal ParamArray pairs As String())
        Dim settings As New PellaTia.MyAppSettings(Nothing, "AppSettings.xml")
        For i As Integer = 0 To pairs.Length - 1 Step 2
            settings.ListItems(pairs(i)) = pairs(i + 1)
        Next
        settings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")
    End Sub

    ''' <summary>
    ''' Stops the timers of a form's designer and its GPS, which outlive the disposed form, and
    ''' disposes it.
    ''' </summary>
    Public Sub Silence(ByVal form As Form)
        For Each field As FieldInfo In form.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim value As Object = field.GetValue(form)
            If TypeOf value Is System.Windows.Forms.Timer Then CType(value, System.Windows.Forms.Timer).Enabled = False
            If TypeOf value Is PellaTia.ClassGPS Then CType(value, PellaTia.ClassGPS).Stop()
        Next
        form.Dispose()
    End Sub

    ''' <summary>
    ''' The program started again once the cockpit has quit: the closed cockpit, which the new
    ''' default instance replaces, is silenced first.
    ''' </summary>
    Public Function StartAgain(ByVal closed As PellaTia.Form1) As PellaTia.Form1
        Silence(closed)
        Return Global.PellaTia.My.MyProject.Forms.Form1
    End Function

    Public Sub FreshStart()
        CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("fr-FR")
        Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
        Directory.SetCurrentDirectory(ProgramFolder())
        For Each name As String In New String() {"AppSettings.xml", "ProxRad.dat", "FlePellatia.evt", "Pellatia.gpx", "version.txt"}
            File.Delete(name)
        Next
        Dim open As New List(Of Form)
        For Each form As Form In Application.OpenForms
            open.Add(form)
        Next
        ' A default instance that was never shown is not among the open forms.
        Dim forms As Object = Global.PellaTia.My.MyProject.Forms
        open.Add(CType(forms.GetType().GetField("m_Form1").GetValue(forms), Form))
        For Each form As Form In open
            If form IsNot Nothing Then Silence(form)
        Next
        Global.PellaTia.My.MyProject.Forms.Form1 = Nothing
        Global.PellaTia.My.MyProject.Forms.Form5 = Nothing
        ' Settings that LoadSettings leaves as they were when the file lacks them.
        PellaTia.GLOBAL_ANGLE_VALUE = 0
        PellaTia.GLOBAL_DISTANCE = ""
        PellaTia.GLOBAL_PORT_NAME = ""
    End Sub

End Module

''' <summary>
''' The GPS receiver stand-in (stubs/gps/start-gps) for one test, its port linked at /dev/ttyUSB7,
''' a name SerialPort.GetPortNames lists; one second of driving every period milliseconds.
''' </summary>
Public Class GpsStandIn
    Implements IDisposable

    Public Const Port As String = "/dev/ttyUSB7"
    Public Shared ReadOnly Folder As String = System.IO.Path.Combine(ProgramFolder(), "..", "..", "..", "stubs", "gps")
    Private ReadOnly script As Process

    Public Sub New(Optional ByVal route As String = Nothing, Optional ByVal period As Integer = 200)
        If route Is Nothing Then route = System.IO.Path.Combine(Folder, "route.txt")
        Dim start As New ProcessStartInfo("bash", String.Format("""{0}"" {1} ""{2}"" {3}", System.IO.Path.Combine(Folder, "start-gps"), Port, route, period))
        start.UseShellExecute = False
        script = Process.Start(start)
        Pump(5, Function() File.Exists(Port))
        Thread.Sleep(1500)
    End Sub

    ''' <summary>Stops the feeder alone: the port stays open and silent.</summary>
    Public Sub StopFeeding()
        Process.Start("pkill", "-f GpsFeeder.exe").WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Process.Start("kill", "-TERM " & script.Id).WaitForExit()
        script.WaitForExit(5000)
    End Sub

End Class

''' <summary>
''' A receiver's serial line with the test at its far end: socat's pseudo-terminal pair, the
''' program's end linked at GpsStandIn.Port; what the test sends arrives there as the receiver's.
''' </summary>
Public Class ReceiverLine
    Implements IDisposable

    Private ReadOnly pair As Process
    Private ReadOnly feeder As FileStream

    Public Sub New()
        Dim feederEnd As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), Guid.NewGuid().ToString())
        pair = Process.Start("socat", String.Format("pty,raw,echo=0,link={0} pty,raw,echo=0,link={1}", GpsStandIn.Port, feederEnd))
        Pump(5, Function() File.Exists(GpsStandIn.Port) AndAlso File.Exists(feederEnd))
        feeder = New FileStream(feederEnd, FileMode.Open, FileAccess.Write)
    End Sub

    ''' <summary>"$body*checksum" and CR LF, as a receiver writes a sentence.</summary>
    Public Shared Function Sentence(ByVal body As String) As String
        Dim checksum As Integer = 0
        For Each c As Char In body
            checksum = checksum Xor AscW(c)
        Next
        Return "$" & body & "*" & checksum.ToString("X2") & vbCrLf
    End Function

    Public Sub Send(ByVal text As String)
        SyncLock feeder
            If Not feeder.CanWrite Then Return
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(text)
            feeder.Write(bytes, 0, bytes.Length)
            feeder.Flush()
        End SyncLock
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SyncLock feeder
            feeder.Dispose()
        End SyncLock
        Process.Start("kill", "-TERM " & pair.Id).WaitForExit()
        pair.WaitForExit(5000)
    End Sub

End Class
