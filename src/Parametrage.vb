''' <summary>
''' Ecran des parametres : affiche et enregistre, dans AppSettings.xml, les valeurs que
''' LoadSettings lit au demarrage. Elles prennent effet au prochain demarrage.
''' </summary>
Public Class Parametrage
    Inherits System.Windows.Forms.Form

    ' Parametres saisis en texte, puis ceux qui valent OUI ou NON
    Private Shared ReadOnly TEXTES As String() = {"Portname", "Angle", "Distance", "Tick", "Son", "Map_zoom", "Sound_count", "Skin"}
    ''' <summary>
    ''' These two arrays drive both the layout and SaveSettings; each entry is a control name and a
    ''' settings key, so adding one adds its control and its saving.
    ''' </summary>
    Private Shared ReadOnly OUI_NON As String() = {"Map_Mobby", "Map_fix", "Map_Mobile", "Map_Acc", "Map_Sos", "Map_Bascule", "Vibrate"}

    ''' <summary>
    ''' The constructor fills each control from this object, and SaveSettings writes back through
    ''' it.
    ''' </summary>
    Private MyAppSettings As New MyAppSettings(Nothing, "AppSettings.xml")
    Private mainMenu1 As New MainMenu
    Friend WithEvents MenuItem1 As New MenuItem
    Friend WithEvents BOU_Enregistrer As New Button
    Friend WithEvents BOU_Recepteur As New Button
    Friend LAB_MESSAGE As New Label

    Public Sub New()
        Me.Text = "Paramètres"
        Me.AutoScroll = True
        Me.ClientSize = New Size(240, 268)
        MenuItem1.Text = "Quitter"
        mainMenu1.MenuItems.Add(MenuItem1)
        Me.Menu = mainMenu1

        ' Rows advance 26 pixels for each text field and 24 for each check box: 8 × 26 + 7 × 24 =
        ' 376 pixels, taller than the 268 client height, so AutoScroll is needed.
        Dim y As Integer = 4
        For Each cle As String In TEXTES
            Dim libelle As New Label
            libelle.SetBounds(4, y + 3, 96, 20)
            libelle.Text = cle
            Dim saisie As Control
            If cle = "Portname" Then
                Dim ports As New ComboBox
                ' The box lists the ports present when the screen is built; its text is still set
                ' from the file even when that port is not listed.
                ports.Items.AddRange(System.IO.Ports.SerialPort.GetPortNames())
                saisie = ports
            Else
                saisie = New TextBox
            End If
            ' The control's name is its key, so Controls(cle) finds it in SaveSettings and Form5
            ' finds "Portname".
            saisie.Name = cle
            saisie.SetBounds(104, y, 128, 22)
            saisie.Text = MyAppSettings.ListItems(cle)
            Me.Controls.Add(libelle)
            Me.Controls.Add(saisie)
            y += 26
        Next
        For Each cle As String In OUI_NON
            Dim choix As New CheckBox
            choix.Name = cle
            choix.Text = cle
            choix.SetBounds(4, y, 228, 22)
            ' Only exactly "OUI" ticks the box, so a missing key ("") shows as unticked.
            choix.Checked = (MyAppSettings.ListItems(cle) = "OUI")
            Me.Controls.Add(choix)
            y += 24
        Next

        BOU_Enregistrer.Text = "Enregistrer"
        BOU_Enregistrer.SetBounds(4, y + 4, 112, 28)
        BOU_Recepteur.Text = "Détecter le GPS"
        BOU_Recepteur.SetBounds(120, y + 4, 112, 28)
        LAB_MESSAGE.SetBounds(4, y + 36, 228, 40)
        Me.Controls.AddRange(New Control() {BOU_Enregistrer, BOU_Recepteur, LAB_MESSAGE})
    End Sub

    Public Sub SaveSettings()
        For Each cle As String In TEXTES
            ' Text fields are trimmed before saving.
            MyAppSettings.ListItems(cle) = Me.Controls(cle).Text.Trim
        Next
        For Each cle As String In OUI_NON
            If CType(Me.Controls(cle), CheckBox).Checked Then
                MyAppSettings.ListItems(cle) = "OUI"
            Else
                MyAppSettings.ListItems(cle) = "NON"
            End If
        Next
        ' Now is stored as text formatted by the thread culture.
        MyAppSettings.ListItems("FileModified") = Now()
        MyAppSettings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")
    End Sub

    Private Sub BOU_Enregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOU_Enregistrer.Click
        SaveSettings()
        LAB_MESSAGE.Text = "Paramètres enregistrés. Relancer Pellatia pour les appliquer."
    End Sub

    Private Sub BOU_Recepteur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BOU_Recepteur.Click
        ' Uses Form5's default instance, so repeated clicks show the same window.
        Form5.Show()
        Form5.BringToFront()
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

End Class
