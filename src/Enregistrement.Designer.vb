<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Enregistrement
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TXT_KEY = New System.Windows.Forms.Label
        Me.TXT_MESSAGE = New System.Windows.Forms.Label
        Me.TXT_Email = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.COMBO_PAYS = New System.Windows.Forms.ComboBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.TXT_PASSWORD = New System.Windows.Forms.TextBox
        Me.TXT_USERNAME = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.TXT_MESSAGE2 = New System.Windows.Forms.Label
        Me.TXT_MDP1 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TXT_MAIL1 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button4 = New System.Windows.Forms.Button
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.MenuItem1)
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "Quitter"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.TXT_KEY)
        Me.Panel1.Controls.Add(Me.TXT_MESSAGE)
        Me.Panel1.Controls.Add(Me.TXT_Email)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.COMBO_PAYS)
        Me.Panel1.Controls.Add(Me.Label16)
        Me.Panel1.Controls.Add(Me.TXT_PASSWORD)
        Me.Panel1.Controls.Add(Me.TXT_USERNAME)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Location = New System.Drawing.Point(376, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 284)
        '
        'TXT_KEY
        '
        Me.TXT_KEY.ForeColor = System.Drawing.Color.White
        Me.TXT_KEY.Location = New System.Drawing.Point(4, 130)
        Me.TXT_KEY.Name = "TXT_KEY"
        Me.TXT_KEY.Size = New System.Drawing.Size(230, 23)
        Me.TXT_KEY.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TXT_MESSAGE
        '
        Me.TXT_MESSAGE.ForeColor = System.Drawing.Color.Red
        Me.TXT_MESSAGE.Location = New System.Drawing.Point(5, 185)
        Me.TXT_MESSAGE.Name = "TXT_MESSAGE"
        Me.TXT_MESSAGE.Size = New System.Drawing.Size(230, 61)
        Me.TXT_MESSAGE.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TXT_Email
        '
        Me.TXT_Email.Location = New System.Drawing.Point(98, 68)
        Me.TXT_Email.MaxLength = 49
        Me.TXT_Email.Name = "TXT_Email"
        Me.TXT_Email.Size = New System.Drawing.Size(115, 21)
        Me.TXT_Email.TabIndex = 33
        '
        'Label19
        '
        Me.Label19.ForeColor = System.Drawing.Color.White
        Me.Label19.Location = New System.Drawing.Point(3, 69)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(95, 28)
        Me.Label19.Text = "E-mail :"
        '
        'Label17
        '
        Me.Label17.ForeColor = System.Drawing.Color.White
        Me.Label17.Location = New System.Drawing.Point(4, 106)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(90, 20)
        Me.Label17.Text = "Pays :"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Control
        Me.Button1.Location = New System.Drawing.Point(4, 156)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(231, 26)
        Me.Button1.TabIndex = 32
        Me.Button1.Text = "Sauvegarder et activer"
        '
        'COMBO_PAYS
        '
        Me.COMBO_PAYS.Items.Add("Allemagne")
        Me.COMBO_PAYS.Items.Add("Belgique")
        Me.COMBO_PAYS.Items.Add("France")
        Me.COMBO_PAYS.Items.Add("Italie")
        Me.COMBO_PAYS.Items.Add("Suisse")
        Me.COMBO_PAYS.Items.Add("Royaume-uni")
        Me.COMBO_PAYS.Items.Add("")
        Me.COMBO_PAYS.Location = New System.Drawing.Point(98, 105)
        Me.COMBO_PAYS.Name = "COMBO_PAYS"
        Me.COMBO_PAYS.Size = New System.Drawing.Size(118, 22)
        Me.COMBO_PAYS.TabIndex = 31
        '
        'Label16
        '
        Me.Label16.ForeColor = System.Drawing.Color.White
        Me.Label16.Location = New System.Drawing.Point(3, 37)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(91, 20)
        Me.Label16.Text = "Mot de passe :"
        '
        'TXT_PASSWORD
        '
        Me.TXT_PASSWORD.Location = New System.Drawing.Point(98, 36)
        Me.TXT_PASSWORD.MaxLength = 49
        Me.TXT_PASSWORD.Name = "TXT_PASSWORD"
        Me.TXT_PASSWORD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXT_PASSWORD.Size = New System.Drawing.Size(119, 21)
        Me.TXT_PASSWORD.TabIndex = 30
        '
        'TXT_USERNAME
        '
        Me.TXT_USERNAME.Location = New System.Drawing.Point(98, 6)
        Me.TXT_USERNAME.MaxLength = 20
        Me.TXT_USERNAME.Name = "TXT_USERNAME"
        Me.TXT_USERNAME.Size = New System.Drawing.Size(119, 21)
        Me.TXT_USERNAME.TabIndex = 29
        '
        'Label15
        '
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(3, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(82, 18)
        Me.Label15.Text = "Pseudo :"
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(240, 291)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.TXT_MESSAGE2)
        Me.Panel2.Controls.Add(Me.TXT_MDP1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.TXT_MAIL1)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.PictureBox3)
        Me.Panel2.Location = New System.Drawing.Point(621, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(235, 284)
        '
        'TXT_MESSAGE2
        '
        Me.TXT_MESSAGE2.ForeColor = System.Drawing.Color.Red
        Me.TXT_MESSAGE2.Location = New System.Drawing.Point(7, 173)
        Me.TXT_MESSAGE2.Name = "TXT_MESSAGE2"
        Me.TXT_MESSAGE2.Size = New System.Drawing.Size(220, 58)
        Me.TXT_MESSAGE2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TXT_MDP1
        '
        Me.TXT_MDP1.Location = New System.Drawing.Point(6, 90)
        Me.TXT_MDP1.Name = "TXT_MDP1"
        Me.TXT_MDP1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TXT_MDP1.Size = New System.Drawing.Size(223, 21)
        Me.TXT_MDP1.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(5, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(91, 20)
        Me.Label2.Text = "Mot de passe :"
        '
        'TXT_MAIL1
        '
        Me.TXT_MAIL1.Location = New System.Drawing.Point(6, 30)
        Me.TXT_MAIL1.Name = "TXT_MAIL1"
        Me.TXT_MAIL1.Size = New System.Drawing.Size(223, 21)
        Me.TXT_MAIL1.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 18)
        Me.Label1.Text = "E-mail :"
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.SystemColors.Control
        Me.Button4.Location = New System.Drawing.Point(12, 124)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(214, 30)
        Me.Button4.TabIndex = 0
        Me.Button4.Text = "Sauvegarder et activer"
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(240, 291)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Location = New System.Drawing.Point(20, 20)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(197, 74)
        Me.Button2.TabIndex = 29
        Me.Button2.Text = "Créer un compte"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Location = New System.Drawing.Point(21, 110)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(195, 81)
        Me.Button3.TabIndex = 30
        Me.Button3.Text = "Compte existant"
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(240, 291)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Enregistrement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(871, 294)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Menu = Me.mainMenu1
        Me.MinimizeBox = False
        Me.Name = "Enregistrement"
        Me.Text = "Enregistrement"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TXT_KEY As System.Windows.Forms.Label
    Friend WithEvents TXT_MESSAGE As System.Windows.Forms.Label
    Friend WithEvents TXT_Email As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents COMBO_PAYS As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TXT_PASSWORD As System.Windows.Forms.TextBox
    Friend WithEvents TXT_USERNAME As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TXT_MDP1 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TXT_MAIL1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TXT_MESSAGE2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
End Class
