' Sends an invitation request for the typed email address to a server over HTTP GET and shows the
' outcome in TXT_MESSAGE. The click handler checks the input, builds the query from httplink10,
' the escaped address, GLOBAL_LAB_DEVICE_ID and a new GUID, then reads the reply line by line. The
' reply text decides the message and whether the button is usable again. The menu item closes the
' form.
Imports System.IO
Imports System.Text

Imports System.Net

Public Class Form7

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim response_str As String
        ' The button stays disabled while the blocking request runs. It is re-enabled on empty
        ' input, on an OK line, on a failure or on an exception, but not once the credit is used.
        Button1.Enabled = False

        If mail_invite.Text = "" Then
            Me.TXT_MESSAGE.Text = "l'adresse email doit être remplie"
            ' Refresh repaints at once, because the handler keeps the UI thread busy until it
            ' returns.
            Me.TXT_MESSAGE.Refresh()
            Button1.Enabled = True
            Exit Sub
        End If

        Me.TXT_MESSAGE.Text = "Envoi de votre invitation en cours ..."
        Me.TXT_MESSAGE.Refresh()


        'envoi de l'invitation
        Dim url As String
        ' httplink10 must already end with the parameter that takes the address, since the escaped
        ' address is appended directly. A new GUID is made on each click.
        url = httplink10 & Uri.EscapeDataString(Me.mail_invite.Text) & "&key=" & GLOBAL_LAB_DEVICE_ID & "&token=" & System.Guid.NewGuid.ToString

        Try
            Dim req7 As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)

            req7.UserAgent = "Pellatia"
            Dim resp7 As HttpWebResponse = CType(req7.GetResponse, HttpWebResponse)
            ' Only the markers "OK" and "Communication interdite" are looked for, and both are
            ' plain ASCII.
            Dim sr As StreamReader = New StreamReader(resp7.GetResponseStream, System.Text.Encoding.ASCII)
            Do
                response_str = sr.ReadLine

                ' Blank lines are skipped; Nothing ends the loop below.
                If response_str Is Nothing OrElse response_str = "" Then

                Else

                    ' Any nonzero position from InStr counts as True. Every non-empty line is tested,
                    ' so a later line overwrites an earlier message.
                    If InStr(response_str, "OK") Then
                        Me.TXT_MESSAGE.Text = "Envoi transmis à nos serveurs pour  : " & Me.mail_invite.Text
                        Me.mail_invite.Text = ""
                        Button1.Enabled = True
                        Me.TXT_MESSAGE.Refresh()
                    Else

                        ' Stays disabled only in the exhausted-credit branch.
                        Button1.Enabled = False
                        If InStr(response_str, "Communication interdite") Then
                            Me.TXT_MESSAGE.Text = "Votre crédit est épuisé."
                        Else
                            Me.TXT_MESSAGE.Text = "Enregistrement impossible. Essayer plus tard ou contacter le support"
                            Button1.Enabled = True
                        End If


                        Me.TXT_MESSAGE.Refresh()
                    End If

                End If
            Loop While response_str IsNot Nothing
            resp7.Close()

            Exit Sub

        Catch ex7 As Exception

            ' Covers every exception, including the WebException that GetResponse raises for an
            ' error status.
            Me.TXT_MESSAGE.Text = "Enregistrement impossible . Essayer plus tard "

            Me.TXT_MESSAGE.Refresh()
            Button1.Enabled = True
            Exit Sub
        End Try

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    Private Sub Label3_ParentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Label3.ParentChanged

    End Sub

    Private Sub Form7_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
