Imports System.Globalization
Imports System.Threading

Namespace My

    ''' <summary>
    ''' Start of the program: Form1's default instance is the main form, so the classes that reach
    ''' Form1 through it talk to the window the user sees. Coordinates are written and read back as
    ''' comma-decimal text, so every thread runs under fr-FR whatever the host's locale.
    ''' </summary>
    Partial Friend Class MyApplication

        Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
            CultureInfo.DefaultThreadCurrentCulture = New CultureInfo("fr-FR")
            Thread.CurrentThread.CurrentCulture = CultureInfo.DefaultThreadCurrentCulture
            Return MyBase.OnInitialize(commandLineArgs)
        End Function

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PellaTia.Form1
        End Sub

    End Class

End Namespace
