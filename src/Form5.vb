''' <summary>
''' Recherche du recepteur GPS : Button1 lance Class_Commport.GetCommPortInfo, qui ecrit dans
''' l'instance par defaut de ce formulaire ; Button2 garde le port trouve, Button3 le laisse.
''' </summary>
Public Class Form5
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label
    Friend WithEvents Label2 As New Label
    Friend WithEvents Button1 As New Button
    Friend WithEvents Button2 As New Button
    Friend WithEvents Button3 As New Button

    Public Sub New()
        Me.Text = "Recepteur GPS"
        Me.ClientSize = New Size(240, 268)
        Label1.SetBounds(8, 8, 224, 90)
        Label1.Text = "Appuyer sur Rechercher pour trouver le recepteur GPS"
        Button1.SetBounds(8, 104, 224, 28)
        Button1.Text = "Rechercher"
        Label2.SetBounds(8, 140, 224, 40)
        Label2.Text = "Conserver ce port pour le GPS ?"
        Button2.SetBounds(8, 184, 108, 28)
        Button2.Text = "Oui"
        Button3.SetBounds(124, 184, 108, 28)
        Button3.Text = "Non"
        Label2.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Me.Controls.AddRange(New Control() {Label1, Button1, Label2, Button2, Button3})
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Button1 is disabled and the confirmation is hidden before the search on a new
        ' Class_Commport; nothing in this form enables Button1 again.
        Button1.Enabled = False
        Label2.Visible = False
        Button2.Visible = False
        Button3.Visible = False
        Dim recherche As New Class_Commport
        recherche.GetCommPortInfo()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Only Portname is set before saving, so only that key is written to AppSettings.xml.
        Dim settings As New MyAppSettings(Nothing, "AppSettings.xml")
        settings.Portname = GLOBAL_PORT_NAME
        settings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")
        ' L'ecran des parametres ouvert enregistrera ce port avec les siens
        For Each ecran As Form In Application.OpenForms
            ' Finds the port box by the name Parametrage gives it, so an open settings screen
            ' saves the same port.
            If TypeOf ecran Is Parametrage Then ecran.Controls("Portname").Text = GLOBAL_PORT_NAME
        Next
        Label1.Text = "Port " & GLOBAL_PORT_NAME & " enregistré. Il sera utilisé au prochain démarrage."
        ' After saving, the confirmation is hidden again and only the message stays.
        Label2.Visible = False
        Button2.Visible = False
        Button3.Visible = False
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Non closes the window without saving anything.
        Me.Close()
    End Sub

End Class
