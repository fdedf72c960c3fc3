<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form7
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.TXT_MESSAGE = New System.Windows.Forms.Label
        Me.mail_invite = New System.Windows.Forms.TextBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(11, 31)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(203, 20)
        Me.Label1.Text = "Email du destinataire :"
        '
        'TXT_MESSAGE
        '
        Me.TXT_MESSAGE.ForeColor = System.Drawing.Color.Red
        Me.TXT_MESSAGE.Location = New System.Drawing.Point(10, 122)
        Me.TXT_MESSAGE.Name = "TXT_MESSAGE"
        Me.TXT_MESSAGE.Size = New System.Drawing.Size(220, 43)
        '
        'mail_invite
        '
        Me.mail_invite.Location = New System.Drawing.Point(13, 54)
        Me.mail_invite.Name = "mail_invite"
        Me.mail_invite.Size = New System.Drawing.Size(213, 21)
        Me.mail_invite.TabIndex = 2
        Me.mail_invite.WordWrap = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(13, 91)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(212, 28)
        Me.Button1.TabIndex = 3
        Me.Button1.Text = "Envoyer votre invitation"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(17, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(213, 23)
        Me.Label2.Text = "_____________________________"
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(7, 177)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(222, 84)
        Me.Label3.Text = "Une invitation est valable 12 heures pour votre destinataire (membre ou non de " & _
            "PellaTia). Après cette durée, le lien qui lui sera envoyé ne sera plus exploitable." & _
            ""
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Quitter"
        '
        'Form7
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.mail_invite)
        Me.Controls.Add(Me.TXT_MESSAGE)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.mainMenu1
        Me.Name = "Form7"
        Me.Text = "Invitation"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_MESSAGE As System.Windows.Forms.Label
    Friend WithEvents mail_invite As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
