Imports System.IO
Imports System.Net

''' <summary>
''' Registration form with two server-backed paths: Button1 creates a new account with a fresh GUID
''' key, and Button4 links an existing account by email and password. On success, each path stores
''' the account into MyAppSettings and GLOBAL_LAB_DEVICE_ID. Button2 and Button3 only reveal Panel1
''' or Panel2.
''' </summary>
Public Class Enregistrement

    ''' <summary>
    ''' The settings object is built with the same file name that SaveSettings and updateSettings
    ''' pass when saving, so all three strings must change together.
    ''' </summary>
    Public MyAppSettings As New MyAppSettings(Nothing, "AppSettings.xml")

    Public Sub New()
        InitializeComponent()
        Try
            ' The skin path is Module1.path plus the Skins folder, GLOBAL_SKIN_NAME and the file
            ' name. Any failure, such as a missing file, is swallowed, so the boxes stay without
            ' an image.
            PictureBox1.Image = New System.Drawing.Bitmap(Module1.path & "\Skins\" & GLOBAL_SKIN_NAME & "\PANEL_MENU.JPG")
            ' All three boxes reference the same Bitmap object, which is why MenuItem1_Click
            ' clears all three together.
            PictureBox2.Image = PictureBox1.Image
            PictureBox3.Image = PictureBox1.Image
        Catch ex As Exception
        End Try
    End Sub

    Private Sub Enregistrement_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Called only after the server answers "OK". It relies on Button1_Click having already checked
    ''' that COMBO_PAYS has a selection, and on TXT_KEY holding the GUID that was sent.
    ''' </summary>
    Public Sub SaveSettings()

        MyAppSettings.UserName = TXT_USERNAME.Text
        MyAppSettings.Password = TXT_PASSWORD.Text
        MyAppSettings.Email = TXT_Email.Text
        MyAppSettings.Pays = COMBO_PAYS.SelectedItem.ToString
        MyAppSettings.key = TXT_KEY.Text
        MyAppSettings.ListItems("FileModified") = Now()

        'save the current settings
        MyAppSettings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")

    End Sub


    ''' <summary>
    ''' The parameters are untyped, so they arrive as Object. Username and country come from the
    ''' server reply, and password and email come from the linking fields. Key is read from
    ''' GLOBAL_LAB_DEVICE_ID, so the caller must set that first, as Button4_Click does.
    ''' </summary>
    Public Sub updateSettings(ByVal username, ByVal country)

        MyAppSettings.UserName = username
        MyAppSettings.Password = TXT_MDP1.Text
        MyAppSettings.Email = TXT_MAIL1.Text
        MyAppSettings.Pays = country
        MyAppSettings.key = GLOBAL_LAB_DEVICE_ID
        MyAppSettings.ListItems("FileModified") = Now()

        'save the current settings
        MyAppSettings.SaveXmlCurrentConfiguration(Nothing, "AppSettings.xml")

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim GUID As System.Guid
        Dim valeur As String

        ' A new key is made on every click, even when validation then fails. It is shown in
        ' TXT_KEY so that SaveSettings later stores the same value.
        GUID = System.Guid.NewGuid
        valeur = GUID.ToString
        TXT_KEY.Text = valeur

        ' The checks run in this order, and the first empty field shows its message and stops
        ' before the button is disabled.
        If TXT_USERNAME.Text = "" Then
            TXT_MESSAGE.Text = "Username ne peut être vide"
            TXT_MESSAGE.Refresh()
            Exit Sub
        End If

        If TXT_PASSWORD.Text = "" Then
            TXT_MESSAGE.Text = "Mot de passe ne peut être vide"
            TXT_MESSAGE.Refresh()
            Exit Sub
        End If

        If TXT_Email.Text = "" Then
            TXT_MESSAGE.Text = "Le mail ne peut être vide"
            TXT_MESSAGE.Refresh()
            Exit Sub
        End If

        If COMBO_PAYS.SelectedItem Is Nothing OrElse COMBO_PAYS.SelectedItem.ToString = "" Then
            TXT_MESSAGE.Text = "Selectionner le pays"
            TXT_MESSAGE.Refresh()
            Exit Sub
        End If

        ' Disabling blocks a second submission while the request runs. Only the failure branches
        ' re-enable the button, so it stays disabled after a successful registration.
        Button1.Enabled = False
        TXT_MESSAGE.Text = "Enregistrement en cours ..."
        TXT_MESSAGE.Refresh()

        Dim url As String
        ' httplink8 must end just before the username value. Each user value is escaped, so "a
        ' b&c" becomes "a%20b%26c". The GUID string holds only hex digits and hyphens, so it is
        ' appended as is.
        url = (httplink8 & Uri.EscapeDataString(TXT_USERNAME.Text) & "&password=" & Uri.EscapeDataString(TXT_PASSWORD.Text) & "&email=" & Uri.EscapeDataString(TXT_Email.Text) & "&key=" & valeur & "&country=" & Uri.EscapeDataString(COMBO_PAYS.SelectedItem.ToString))

        'directly connects to url and throws an error if connection is not established
        Dim sr As StreamReader

        Dim hwrq As HttpWebRequest
        Dim hwrp As HttpWebResponse

        Dim strLine As String

        Try
            'we initiate the http request with the request we created
            hwrq = CType(HttpWebRequest.Create(url), HttpWebRequest)
            hwrq.UserAgent = "Pellatia"
            ' A network failure or an error HTTP status makes GetResponse throw, and the Catch
            ' below handles it.
            hwrp = CType(hwrq.GetResponse, HttpWebResponse)
            'we create a stream reader to read the stream coming back from server
            sr = New StreamReader(hwrp.GetResponseStream, System.Text.Encoding.ASCII)


            ' Each line of the reply is classified on its own, so with several lines the last one
            ' decides the message. "OK" must match the whole line, while "Duplicate entry" may
            ' appear anywhere in it.
            Do
                strLine = sr.ReadLine 'reads a line of data
                If strLine Is Nothing Then
                    'do nothing
                Else
                    If strLine = "OK" Then
                        SaveSettings()
                        ' Set after SaveSettings, which took the key from TXT_KEY, so both hold
                        ' the same GUID.
                        GLOBAL_LAB_DEVICE_ID = valeur
                        TXT_MESSAGE.Text = "Enregistrement réussi.Passer maintenant a la section Paramètres , regler le port COM GPS, valider et relancer Pellatia."
                        TXT_MESSAGE.Refresh()

                    ElseIf InStr(strLine, "Duplicate entry") Then
                        TXT_MESSAGE.Text = "Email déjà utilisé."
                        TXT_MESSAGE.Refresh()
                        Button1.Enabled = True
                    Else
                        TXT_MESSAGE.Text = "Enregistrement impossible. Essayer plus tard ou contacter le support"
                        TXT_MESSAGE.Refresh()
                        Button1.Enabled = True
                    End If
                End If
            Loop While Not strLine Is Nothing

            'we then close the reponse
            hwrp.Close()
        Catch ex As Exception
            ' Err.Description carries the message of the exception just caught.
            TXT_MESSAGE.Text = "Enregistrement impossible . Essayer plus tard :" & Err.Description
            TXT_MESSAGE.Refresh()
            Button1.Enabled = True
        End Try

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click

        ' Shows the main form again and drops the shared image references before this form closes.
        Form1.Visible = True
        PictureBox1.Image = Nothing
        PictureBox2.Image = Nothing
        PictureBox3.Image = Nothing
        Me.Close()
    End Sub

    Private Sub TXT_MESSAGE_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub TXT_KEY_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Both choice buttons are hidden, and the panel is moved to the left edge before being
        ' shown.
        Button3.Visible = False
        Button2.Visible = False

        Button2.Refresh()
        Button1.Refresh()
        Panel1.Left = 0
        Panel1.Visible = True

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' The linking path checks email first, then password.
        If TXT_MAIL1.Text = "" Then
            TXT_MESSAGE2.Text = "l'email ne peut être vide"
            TXT_MESSAGE2.Refresh()
            Exit Sub
        End If

        If TXT_MDP1.Text = "" Then
            TXT_MESSAGE2.Text = "Mot de passe ne peut être vide"
            TXT_MESSAGE2.Refresh()
            Exit Sub
        End If

        Button4.Enabled = False

        TXT_MESSAGE2.Text = "Vérification en cours ..."
        TXT_MESSAGE2.Refresh()

        Dim url As String
        ' httplink15 must end just before the email value.
        url = (httplink15 & Uri.EscapeDataString(TXT_MAIL1.Text) & "&password=" & Uri.EscapeDataString(TXT_MDP1.Text))

        'directly connects to url and throws an error if connection is not established
        Dim sr As StreamReader

        Dim hwrq As HttpWebRequest
        Dim hwrp As HttpWebResponse

        Dim strLine As String

        Try
            'we initiate the http request with the request we created
            hwrq = CType(HttpWebRequest.Create(url), HttpWebRequest)
            hwrq.UserAgent = "Pellatia"
            hwrp = CType(hwrq.GetResponse, HttpWebResponse)
            'we create a stream reader to read the stream coming back from server
            sr = New StreamReader(hwrp.GetResponseStream, System.Text.Encoding.ASCII)


            Do
                strLine = sr.ReadLine 'reads a line of data
                If strLine Is Nothing Then
                    'do nothing
                Else
                    ' Both server error markers close the response and leave early with the button
                    ' re-enabled.
                    If InStr(strLine, "Compte inexistant") Then
                        TXT_MESSAGE2.Text = "Ce compte n'existe pas ou mot de passe erroné."
                        Button4.Enabled = True
                        TXT_MESSAGE2.Refresh()
                        hwrp.Close()
                        Exit Sub
                    ElseIf InStr(strLine, "ERROR_UPD") Then
                        TXT_MESSAGE2.Text = "Enregistrement impossible. Essayer plus tard ou contacter le support"
                        TXT_MESSAGE2.Refresh()
                        Button4.Enabled = True
                        hwrp.Close()
                        Exit Sub
                    End If
                    ' Any other line is read as "id,username,country". For example,
                    ' "A1,jean,France" sets the ID to "A1" and calls
                    ' updateSettings("jean","France"). A line with fewer than three fields throws,
                    ' and the Catch reports it.
                    Dim valeurs As String() = strLine.Split(","c)
                    GLOBAL_LAB_DEVICE_ID = valeurs(0)
                    updateSettings(valeurs(1), valeurs(2))
                    TXT_MESSAGE2.Text = "Raccordement réussi.Passer maintenant a la section Paramètres , regler le port COM GPS, valider et relancer Pellatia."
                    TXT_MESSAGE2.Refresh()
                    TXT_MESSAGE2.Refresh()
                End If
            Loop While Not strLine Is Nothing

            'we then close the reponse
            hwrp.Close()
        Catch ex As Exception
            TXT_MESSAGE2.Text = "Raccordement impossible . Essayer plus tard :" & Err.Description
            TXT_MESSAGE2.Refresh()
            Button4.Enabled = True
        End Try
        ' Reached after success as well, so unlike Button1 the linking button is always usable
        ' again.
        Button4.Enabled = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Same as Button2_Click, but it reveals Panel2.
        Button3.Visible = False
        Button2.Visible = False

        Button2.Refresh()
        Button1.Refresh()
        Panel2.Left = 0
        Panel2.Visible = True

    End Sub
End Class
