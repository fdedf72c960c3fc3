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

    Public Sub WriteSettings(ByVal ParamArray pairs As String())
        Dim settings As New PellaTia.MyAppSettings(Nothing, "AppSettings.xml")
        For i As Integer = 0 To pairs.Length - 1 Step 2
            settings.ListItems(pairs(i)) = pairs(i + 1)
        Next
        settings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")
    End Sub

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
        For Each form As Form In open
            form.Dispose()
        Next
    End Sub

End Module
