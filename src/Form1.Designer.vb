Partial Class Form1
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Timer2 = New System.Windows.Forms.Timer()
        Me.Timer3 = New System.Windows.Forms.Timer()
        Me.Thread_Collecte = New System.Windows.Forms.Timer()
        Me.cherche_radar = New System.Windows.Forms.Timer()
        Me.Alimentation_SLUG_MAJ = New System.Windows.Forms.Timer()
        Me.ImageList1 = New System.Windows.Forms.ImageList()
        Me.PictureBox8 = New System.Windows.Forms.PictureBox()
        Me.ImageList2 = New System.Windows.Forms.ImageList()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Sb_Gps = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox4 = New System.Windows.Forms.ListBox()
        Me.GLOBAL_FILE_MSG = New System.Windows.Forms.ListBox()
        Me.GLOBAL_FILE_ATTENTE = New System.Windows.Forms.ListBox()
        Me.WebBrowser2 = New System.Windows.Forms.WebBrowser()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.LAB_HEURE_RADAR = New System.Windows.Forms.Label()
        Me.LAB_HEURE_GOOGLE = New System.Windows.Forms.Label()
        Me.LAB_HEURE_POS = New System.Windows.Forms.Label()
        Me.LAB_HEURE_SENT = New System.Windows.Forms.Label()
        Me.LAB_RADAR_VITESSE_MAX = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.LAB_RADAR_ANGLE = New System.Windows.Forms.Label()
        Me.LAB_RADAR_TYPE = New System.Windows.Forms.Label()
        Me.LAB_RADAR_DISTANCE = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LAB_Device_ID = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LAB_File_Attente = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.LAB_distance = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAB_Latitude = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LAB_Longitude = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.LAB_Angle = New System.Windows.Forms.Label()
        Me.LAB_Vitesse = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.PictureBox10 = New System.Windows.Forms.PictureBox()
        Me.PictureBox9 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.LAB_Sentinel = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.LAB_Sentinel_MINI = New System.Windows.Forms.Label()
        Me.LAB_TYPE_RADAR = New System.Windows.Forms.Label()
        Me.LAB_DISTANCE_RADAR = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.LAB_localisation = New System.Windows.Forms.Label()
        Me.LAB_cockpit = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PAN_Alerte = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox33 = New System.Windows.Forms.PictureBox()
        Me.PictureBox22 = New System.Windows.Forms.PictureBox()
        Me.PictureBox21 = New System.Windows.Forms.PictureBox()
        Me.PictureBox18 = New System.Windows.Forms.PictureBox()
        Me.PictureBox15 = New System.Windows.Forms.PictureBox()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox39 = New System.Windows.Forms.PictureBox()
        Me.Timer_envoi = New System.Windows.Forms.Timer()
        Me.Masque = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox38 = New System.Windows.Forms.PictureBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.PictureBox19 = New System.Windows.Forms.PictureBox()
        Me.PictureBox17 = New System.Windows.Forms.PictureBox()
        Me.PictureBox20 = New System.Windows.Forms.PictureBox()
        Me.PictureBox16 = New System.Windows.Forms.PictureBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.PictureBox12 = New System.Windows.Forms.PictureBox()
        Me.PictureBox40 = New System.Windows.Forms.PictureBox()
        Me.traitement_radar_identifie = New System.Windows.Forms.Timer()
        Me.cache_panel = New System.Windows.Forms.Timer()
        Me.PictureBox14 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.MyTickerTimer = New System.Windows.Forms.Timer()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.STARS = New System.Windows.Forms.ImageList()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.PictureBox23 = New System.Windows.Forms.PictureBox()
        Me.Aff_sentinel = New System.Windows.Forms.Timer()
        Me.COUNTRY = New System.Windows.Forms.ImageList()
        Me.PictureBox24 = New System.Windows.Forms.PictureBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.PictureBox35 = New System.Windows.Forms.PictureBox()
        Me.PictureBox29 = New System.Windows.Forms.PictureBox()
        Me.PictureBox31 = New System.Windows.Forms.PictureBox()
        Me.PictureBox30 = New System.Windows.Forms.PictureBox()
        Me.PictureBox28 = New System.Windows.Forms.PictureBox()
        Me.PictureBox27 = New System.Windows.Forms.PictureBox()
        Me.PictureBox26 = New System.Windows.Forms.PictureBox()
        Me.PictureBox25 = New System.Windows.Forms.PictureBox()
        Me.PictureBox41 = New System.Windows.Forms.PictureBox()
        Me.PictureBox32 = New System.Windows.Forms.PictureBox()
        Me.PictureBox34 = New System.Windows.Forms.PictureBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.PictureBox36 = New System.Windows.Forms.PictureBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.directions = New System.Windows.Forms.ImageList()
        Me.PictureBox37 = New System.Windows.Forms.PictureBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Compteur_Centaine = New System.Windows.Forms.PictureBox()
        Me.Compteur_Dizaine = New System.Windows.Forms.PictureBox()
        Me.Compteur_Unite = New System.Windows.Forms.PictureBox()
        Me.Compteur_Rouge = New System.Windows.Forms.ImageList()
        Me.ImageList4 = New System.Windows.Forms.ImageList()
        Me.Compteur_Vert = New System.Windows.Forms.ImageList()
        Me.PictureBox42 = New System.Windows.Forms.PictureBox()
        Me.Chenille = New System.Windows.Forms.ImageList()
        Me.affiche_sentinel = New System.Windows.Forms.Timer()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox43 = New System.Windows.Forms.PictureBox()
        Me.batterie = New System.Windows.Forms.ImageList()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Masque.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer2
        '
        Me.Timer2.Enabled = True
        Me.Timer2.Interval = 1000
        '
        'Timer3
        '
        Me.Timer3.Enabled = True
        Me.Timer3.Interval = 500
        '
        'Thread_Collecte
        '
        Me.Thread_Collecte.Interval = 14000
        '
        'cherche_radar
        '
        Me.cherche_radar.Interval = 500
        '
        'Alimentation_SLUG_MAJ
        '
        Me.Alimentation_SLUG_MAJ.Enabled = True
        Me.Alimentation_SLUG_MAJ.Interval = 15000
        '
        'ImageList1
        '
        Me.ImageList1.Images.Clear()
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource4"), System.Drawing.Image))
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(1041, 55)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(151, 41)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'ImageList2
        '
        Me.ImageList2.ImageSize = New System.Drawing.Size(64, 62)
        Me.ImageList2.Images.Clear()
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource5"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource6"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource7"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource8"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource9"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource10"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource11"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource12"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource13"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource14"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource15"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource16"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource17"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource18"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource19"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource20"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource21"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource22"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource23"), System.Drawing.Image))
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(1018, 18)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 27)
        Me.Label13.Text = "Label13"
        '
        'Sb_Gps
        '
        Me.Sb_Gps.ForeColor = System.Drawing.Color.Red
        Me.Sb_Gps.Location = New System.Drawing.Point(600, 352)
        Me.Sb_Gps.Name = "Sb_Gps"
        Me.Sb_Gps.Size = New System.Drawing.Size(136, 27)
        '
        'ListBox1
        '
        Me.ListBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)), System.Windows.Forms.AnchorStyles)
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 20.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox1.ForeColor = System.Drawing.Color.Yellow
        Me.ListBox1.Location = New System.Drawing.Point(684, 23)
        Me.ListBox1.Name = "ListBox1"
        ' A few lines high: Mono scrolls a list lower than a line past its end when a line is selected.
        Me.ListBox1.Size = New System.Drawing.Size(1015, 80)
        Me.ListBox1.TabIndex = 175
        '
        'ListBox4
        '
        Me.ListBox4.Location = New System.Drawing.Point(684, 231)
        Me.ListBox4.Name = "ListBox4"
        Me.ListBox4.Size = New System.Drawing.Size(312, 16)
        Me.ListBox4.TabIndex = 174
        '
        'GLOBAL_FILE_MSG
        '
        Me.GLOBAL_FILE_MSG.Location = New System.Drawing.Point(684, 276)
        Me.GLOBAL_FILE_MSG.Name = "GLOBAL_FILE_MSG"
        Me.GLOBAL_FILE_MSG.Size = New System.Drawing.Size(314, 16)
        Me.GLOBAL_FILE_MSG.TabIndex = 173
        '
        'GLOBAL_FILE_ATTENTE
        '
        Me.GLOBAL_FILE_ATTENTE.Location = New System.Drawing.Point(685, 206)
        Me.GLOBAL_FILE_ATTENTE.Name = "GLOBAL_FILE_ATTENTE"
        Me.GLOBAL_FILE_ATTENTE.Size = New System.Drawing.Size(319, 16)
        Me.GLOBAL_FILE_ATTENTE.TabIndex = 172
        '
        'WebBrowser2
        '
        Me.WebBrowser2.Location = New System.Drawing.Point(684, 149)
        Me.WebBrowser2.Name = "WebBrowser2"
        Me.WebBrowser2.Size = New System.Drawing.Size(319, 20)
        '
        'ListBox2
        '
        Me.ListBox2.Location = New System.Drawing.Point(684, 177)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(319, 16)
        Me.ListBox2.TabIndex = 171
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label27.ForeColor = System.Drawing.Color.Red
        Me.Label27.Location = New System.Drawing.Point(510, 192)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(23, 27)
        Me.Label27.Text = "R"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label26.ForeColor = System.Drawing.Color.Red
        Me.Label26.Location = New System.Drawing.Point(509, 173)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(23, 27)
        Me.Label26.Text = "G"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label25.ForeColor = System.Drawing.Color.Red
        Me.Label25.Location = New System.Drawing.Point(510, 153)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(23, 27)
        Me.Label25.Text = "P"
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label24.ForeColor = System.Drawing.Color.Red
        Me.Label24.Location = New System.Drawing.Point(510, 132)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(25, 27)
        Me.Label24.Text = "S"
        '
        'LAB_HEURE_RADAR
        '
        Me.LAB_HEURE_RADAR.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_HEURE_RADAR.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_HEURE_RADAR.Location = New System.Drawing.Point(536, 191)
        Me.LAB_HEURE_RADAR.Name = "LAB_HEURE_RADAR"
        Me.LAB_HEURE_RADAR.Size = New System.Drawing.Size(149, 19)
        Me.LAB_HEURE_RADAR.Text = "00/00/0000 00:00:00"
        '
        'LAB_HEURE_GOOGLE
        '
        Me.LAB_HEURE_GOOGLE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_HEURE_GOOGLE.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_HEURE_GOOGLE.Location = New System.Drawing.Point(536, 173)
        Me.LAB_HEURE_GOOGLE.Name = "LAB_HEURE_GOOGLE"
        Me.LAB_HEURE_GOOGLE.Size = New System.Drawing.Size(149, 19)
        Me.LAB_HEURE_GOOGLE.Text = "00/00/0000 00:00:00"
        '
        'LAB_HEURE_POS
        '
        Me.LAB_HEURE_POS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_HEURE_POS.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_HEURE_POS.Location = New System.Drawing.Point(536, 154)
        Me.LAB_HEURE_POS.Name = "LAB_HEURE_POS"
        Me.LAB_HEURE_POS.Size = New System.Drawing.Size(149, 16)
        Me.LAB_HEURE_POS.Text = "00/00/0000 00:00:00"
        '
        'LAB_HEURE_SENT
        '
        Me.LAB_HEURE_SENT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_HEURE_SENT.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_HEURE_SENT.Location = New System.Drawing.Point(536, 134)
        Me.LAB_HEURE_SENT.Name = "LAB_HEURE_SENT"
        Me.LAB_HEURE_SENT.Size = New System.Drawing.Size(149, 19)
        Me.LAB_HEURE_SENT.Text = "00/00/0000 00:00:00"
        '
        'LAB_RADAR_VITESSE_MAX
        '
        Me.LAB_RADAR_VITESSE_MAX.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_RADAR_VITESSE_MAX.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_RADAR_VITESSE_MAX.Location = New System.Drawing.Point(628, 104)
        Me.LAB_RADAR_VITESSE_MAX.Name = "LAB_RADAR_VITESSE_MAX"
        Me.LAB_RADAR_VITESSE_MAX.Size = New System.Drawing.Size(42, 25)
        Me.LAB_RADAR_VITESSE_MAX.Visible = False
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label19.ForeColor = System.Drawing.Color.Red
        Me.Label19.Location = New System.Drawing.Point(517, 108)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(113, 27)
        Me.Label19.Text = "Vitesse limite :"
        Me.Label19.Visible = False
        '
        'LAB_RADAR_ANGLE
        '
        Me.LAB_RADAR_ANGLE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_RADAR_ANGLE.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_RADAR_ANGLE.Location = New System.Drawing.Point(603, 91)
        Me.LAB_RADAR_ANGLE.Name = "LAB_RADAR_ANGLE"
        Me.LAB_RADAR_ANGLE.Size = New System.Drawing.Size(48, 16)
        Me.LAB_RADAR_ANGLE.Visible = False
        '
        'LAB_RADAR_TYPE
        '
        Me.LAB_RADAR_TYPE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_RADAR_TYPE.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_RADAR_TYPE.Location = New System.Drawing.Point(603, 76)
        Me.LAB_RADAR_TYPE.Name = "LAB_RADAR_TYPE"
        Me.LAB_RADAR_TYPE.Size = New System.Drawing.Size(76, 14)
        '
        'LAB_RADAR_DISTANCE
        '
        Me.LAB_RADAR_DISTANCE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_RADAR_DISTANCE.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_RADAR_DISTANCE.Location = New System.Drawing.Point(603, 59)
        Me.LAB_RADAR_DISTANCE.Name = "LAB_RADAR_DISTANCE"
        Me.LAB_RADAR_DISTANCE.Size = New System.Drawing.Size(60, 23)
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label18.ForeColor = System.Drawing.Color.Red
        Me.Label18.Location = New System.Drawing.Point(519, 90)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(89, 27)
        Me.Label18.Text = "Angle :"
        Me.Label18.Visible = False
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label17.ForeColor = System.Drawing.Color.Red
        Me.Label17.Location = New System.Drawing.Point(519, 72)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 27)
        Me.Label17.Text = "Type :"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label16.ForeColor = System.Drawing.Color.Red
        Me.Label16.Location = New System.Drawing.Point(520, 56)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(87, 27)
        Me.Label16.Text = "Distance :"
        '
        'ListBox3
        '
        Me.ListBox3.BackColor = System.Drawing.Color.Black
        Me.ListBox3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox3.ForeColor = System.Drawing.Color.Red
        Me.ListBox3.Location = New System.Drawing.Point(383, 277)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(267, 28)
        Me.ListBox3.TabIndex = 170
        Me.ListBox3.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.ForeColor = System.Drawing.Color.Yellow
        Me.Label11.Location = New System.Drawing.Point(398, 258)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(257, 18)
        Me.Label11.Text = "Liste des radars dans le perimetre"
        Me.Label11.Visible = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(606, 60)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 15)
        Me.Label20.Text = "Label20"
        '
        'LAB_Device_ID
        '
        Me.LAB_Device_ID.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_Device_ID.ForeColor = System.Drawing.Color.Red
        Me.LAB_Device_ID.Location = New System.Drawing.Point(509, 216)
        Me.LAB_Device_ID.Name = "LAB_Device_ID"
        Me.LAB_Device_ID.Size = New System.Drawing.Size(318, 27)
        Me.LAB_Device_ID.Text = "------------"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label14.ForeColor = System.Drawing.Color.Yellow
        Me.Label14.Location = New System.Drawing.Point(569, 173)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(87, 19)
        Me.Label14.Text = "DeviceID:"
        '
        'LAB_File_Attente
        '
        Me.LAB_File_Attente.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_File_Attente.ForeColor = System.Drawing.Color.Red
        Me.LAB_File_Attente.Location = New System.Drawing.Point(658, 154)
        Me.LAB_File_Attente.Name = "LAB_File_Attente"
        Me.LAB_File_Attente.Size = New System.Drawing.Size(56, 27)
        Me.LAB_File_Attente.Text = "0"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.ForeColor = System.Drawing.Color.Yellow
        Me.Label12.Location = New System.Drawing.Point(569, 153)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 16)
        Me.Label12.Text = "File attente : "
        '
        'LAB_distance
        '
        Me.LAB_distance.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_distance.ForeColor = System.Drawing.Color.Red
        Me.LAB_distance.Location = New System.Drawing.Point(658, 138)
        Me.LAB_distance.Name = "LAB_distance"
        Me.LAB_distance.Size = New System.Drawing.Size(56, 27)
        Me.LAB_distance.Text = "0"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(569, 135)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 16)
        Me.Label3.Text = "Distance : "
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label9.ForeColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(570, 117)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(59, 22)
        Me.Label9.Text = "Count"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.Red
        Me.Label7.Location = New System.Drawing.Point(658, 120)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 26)
        Me.Label7.Text = "0"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label8.ForeColor = System.Drawing.Color.Yellow
        Me.Label8.Location = New System.Drawing.Point(570, 99)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 18)
        Me.Label8.Text = "Upd BDD"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Location = New System.Drawing.Point(658, 102)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(50, 26)
        Me.Label5.Text = "0"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(569, 23)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(81, 15)
        Me.Label1.Text = "Latitude"
        '
        'LAB_Latitude
        '
        Me.LAB_Latitude.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_Latitude.ForeColor = System.Drawing.Color.Red
        Me.LAB_Latitude.Location = New System.Drawing.Point(658, 24)
        Me.LAB_Latitude.Name = "LAB_Latitude"
        Me.LAB_Latitude.Size = New System.Drawing.Size(78, 25)
        Me.LAB_Latitude.Text = "0"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(569, 41)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 18)
        Me.Label2.Text = "Longitude"
        '
        'LAB_Longitude
        '
        Me.LAB_Longitude.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_Longitude.ForeColor = System.Drawing.Color.Red
        Me.LAB_Longitude.Location = New System.Drawing.Point(658, 45)
        Me.LAB_Longitude.Name = "LAB_Longitude"
        Me.LAB_Longitude.Size = New System.Drawing.Size(78, 15)
        Me.LAB_Longitude.Text = "0"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.ForeColor = System.Drawing.Color.Yellow
        Me.Label6.Location = New System.Drawing.Point(569, 78)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 18)
        Me.Label6.Text = "Angle"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Location = New System.Drawing.Point(570, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(79, 25)
        Me.Label4.Text = "Vitesse"
        '
        'LAB_Angle
        '
        Me.LAB_Angle.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_Angle.ForeColor = System.Drawing.Color.Red
        Me.LAB_Angle.Location = New System.Drawing.Point(658, 84)
        Me.LAB_Angle.Name = "LAB_Angle"
        Me.LAB_Angle.Size = New System.Drawing.Size(56, 25)
        Me.LAB_Angle.Text = "0"
        '
        'LAB_Vitesse
        '
        Me.LAB_Vitesse.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_Vitesse.ForeColor = System.Drawing.Color.Red
        Me.LAB_Vitesse.Location = New System.Drawing.Point(658, 64)
        Me.LAB_Vitesse.Name = "LAB_Vitesse"
        Me.LAB_Vitesse.Size = New System.Drawing.Size(78, 20)
        Me.LAB_Vitesse.Text = "0"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label32.ForeColor = System.Drawing.Color.Lime
        Me.Label32.Location = New System.Drawing.Point(213, 32)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(22, 17)
        Me.Label32.Text = "-"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Lucida Console", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label30.ForeColor = System.Drawing.Color.Red
        Me.Label30.Location = New System.Drawing.Point(701, 228)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(42, 16)
        Me.Label30.Text = "Mob"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Lucida Console", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label28.ForeColor = System.Drawing.Color.Red
        Me.Label28.Location = New System.Drawing.Point(770, 220)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(47, 16)
        Me.Label28.Text = "Fix"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Lucida Console", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label31.ForeColor = System.Drawing.Color.Lime
        Me.Label31.Location = New System.Drawing.Point(834, 223)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(45, 16)
        Me.Label31.Text = "Fix"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Lucida Console", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label29.ForeColor = System.Drawing.Color.Lime
        Me.Label29.Location = New System.Drawing.Point(691, 203)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(52, 16)
        Me.Label29.Text = "Mob"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = CType(resources.GetObject("PictureBox10.Image"), System.Drawing.Image)
        Me.PictureBox10.Location = New System.Drawing.Point(835, 179)
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.Size = New System.Drawing.Size(42, 47)
        Me.PictureBox10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        '
        'PictureBox9
        '
        Me.PictureBox9.Image = CType(resources.GetObject("PictureBox9.Image"), System.Drawing.Image)
        Me.PictureBox9.Location = New System.Drawing.Point(770, 177)
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.Size = New System.Drawing.Size(47, 46)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Silver
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Location = New System.Drawing.Point(6, 83)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(18, 18)
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 6.0!, System.Drawing.FontStyle.Bold)
        Me.Label36.ForeColor = System.Drawing.Color.Black
        Me.Label36.Location = New System.Drawing.Point(-1, 5)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(21, 18)
        Me.Label36.Text = "-"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_Sentinel
        '
        Me.LAB_Sentinel.BackColor = System.Drawing.Color.Black
        Me.LAB_Sentinel.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_Sentinel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LAB_Sentinel.Location = New System.Drawing.Point(424, 60)
        Me.LAB_Sentinel.Name = "LAB_Sentinel"
        Me.LAB_Sentinel.Size = New System.Drawing.Size(55, 37)
        Me.LAB_Sentinel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LAB_Sentinel.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(216, 56)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(18, 18)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(159, 56)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(44, 42)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox6.Visible = False
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label23.ForeColor = System.Drawing.Color.Lime
        Me.Label23.Location = New System.Drawing.Point(213, 81)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(22, 17)
        Me.Label23.Text = "0"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(733, 66)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(234, 17)
        Me.Label22.Text = "Label22"
        '
        'LAB_Sentinel_MINI
        '
        Me.LAB_Sentinel_MINI.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_Sentinel_MINI.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_Sentinel_MINI.Location = New System.Drawing.Point(834, 72)
        Me.LAB_Sentinel_MINI.Name = "LAB_Sentinel_MINI"
        Me.LAB_Sentinel_MINI.Size = New System.Drawing.Size(21, 18)
        Me.LAB_Sentinel_MINI.Text = "-"
        Me.LAB_Sentinel_MINI.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_TYPE_RADAR
        '
        Me.LAB_TYPE_RADAR.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_TYPE_RADAR.ForeColor = System.Drawing.Color.Yellow
        Me.LAB_TYPE_RADAR.Location = New System.Drawing.Point(427, 45)
        Me.LAB_TYPE_RADAR.Name = "LAB_TYPE_RADAR"
        Me.LAB_TYPE_RADAR.Size = New System.Drawing.Size(56, 18)
        Me.LAB_TYPE_RADAR.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_DISTANCE_RADAR
        '
        Me.LAB_DISTANCE_RADAR.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_DISTANCE_RADAR.ForeColor = System.Drawing.Color.White
        Me.LAB_DISTANCE_RADAR.Location = New System.Drawing.Point(81, 5)
        Me.LAB_DISTANCE_RADAR.Name = "LAB_DISTANCE_RADAR"
        Me.LAB_DISTANCE_RADAR.Size = New System.Drawing.Size(82, 18)
        Me.LAB_DISTANCE_RADAR.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.ForeColor = System.Drawing.Color.Yellow
        Me.Label15.Location = New System.Drawing.Point(242, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(235, 14)
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_localisation
        '
        Me.LAB_localisation.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_localisation.ForeColor = System.Drawing.Color.Lime
        Me.LAB_localisation.Location = New System.Drawing.Point(7, 160)
        Me.LAB_localisation.Name = "LAB_localisation"
        Me.LAB_localisation.Size = New System.Drawing.Size(227, 38)
        Me.LAB_localisation.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'LAB_cockpit
        '
        Me.LAB_cockpit.Font = New System.Drawing.Font("Tahoma", 45.0!, System.Drawing.FontStyle.Regular)
        Me.LAB_cockpit.ForeColor = System.Drawing.Color.Lime
        Me.LAB_cockpit.Location = New System.Drawing.Point(1092, 120)
        Me.LAB_cockpit.Name = "LAB_cockpit"
        Me.LAB_cockpit.Size = New System.Drawing.Size(53, 69)
        Me.LAB_cockpit.Text = "0"
        Me.LAB_cockpit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(164, 212)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(56, 46)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(18, 212)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(53, 46)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PAN_Alerte
        '
        Me.PAN_Alerte.BackColor = System.Drawing.Color.Silver
        Me.PAN_Alerte.Location = New System.Drawing.Point(7, 31)
        Me.PAN_Alerte.Name = "PAN_Alerte"
        Me.PAN_Alerte.Size = New System.Drawing.Size(18, 18)
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label33.ForeColor = System.Drawing.Color.Yellow
        Me.Label33.Location = New System.Drawing.Point(13, 138)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(162, 33)
        Me.Label33.Text = "Position validée. Transmission en cours"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.PictureBox33)
        Me.Panel2.Controls.Add(Me.PictureBox22)
        Me.Panel2.Controls.Add(Me.PictureBox21)
        Me.Panel2.Controls.Add(Me.PictureBox18)
        Me.Panel2.Controls.Add(Me.PictureBox15)
        Me.Panel2.Controls.Add(Me.PictureBox11)
        Me.Panel2.Controls.Add(Me.PictureBox7)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Controls.Add(Me.PictureBox39)
        Me.Panel2.Location = New System.Drawing.Point(245, 106)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 200)
        Me.Panel2.Visible = False
        '
        'PictureBox33
        '
        Me.PictureBox33.Image = CType(resources.GetObject("PictureBox33.Image"), System.Drawing.Image)
        Me.PictureBox33.Location = New System.Drawing.Point(170, 6)
        Me.PictureBox33.Name = "PictureBox33"
        Me.PictureBox33.Size = New System.Drawing.Size(62, 53)
        Me.PictureBox33.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox22
        '
        Me.PictureBox22.Image = CType(resources.GetObject("PictureBox22.Image"), System.Drawing.Image)
        Me.PictureBox22.Location = New System.Drawing.Point(171, 67)
        Me.PictureBox22.Name = "PictureBox22"
        Me.PictureBox22.Size = New System.Drawing.Size(58, 54)
        Me.PictureBox22.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox21
        '
        Me.PictureBox21.Image = CType(resources.GetObject("PictureBox21.Image"), System.Drawing.Image)
        Me.PictureBox21.Location = New System.Drawing.Point(89, 67)
        Me.PictureBox21.Name = "PictureBox21"
        Me.PictureBox21.Size = New System.Drawing.Size(58, 54)
        Me.PictureBox21.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox18
        '
        Me.PictureBox18.Image = CType(resources.GetObject("PictureBox18.Image"), System.Drawing.Image)
        Me.PictureBox18.Location = New System.Drawing.Point(7, 66)
        Me.PictureBox18.Name = "PictureBox18"
        Me.PictureBox18.Size = New System.Drawing.Size(58, 54)
        Me.PictureBox18.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox15
        '
        Me.PictureBox15.BackColor = System.Drawing.Color.Black
        Me.PictureBox15.Image = CType(resources.GetObject("PictureBox15.Image"), System.Drawing.Image)
        Me.PictureBox15.Location = New System.Drawing.Point(6, 9)
        Me.PictureBox15.Name = "PictureBox15"
        Me.PictureBox15.Size = New System.Drawing.Size(56, 51)
        Me.PictureBox15.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(89, 8)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(62, 53)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(189, 131)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(45, 45)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox7.Visible = False
        '
        'PictureBox39
        '
        Me.PictureBox39.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox39.Name = "PictureBox39"
        Me.PictureBox39.Size = New System.Drawing.Size(240, 198)
        Me.PictureBox39.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Timer_envoi
        '
        Me.Timer_envoi.Interval = 6000
        '
        'Masque
        '
        Me.Masque.BackColor = System.Drawing.Color.Black
        Me.Masque.Controls.Add(Me.Label10)
        Me.Masque.Controls.Add(Me.PictureBox38)
        Me.Masque.Controls.Add(Me.Panel5)
        Me.Masque.Controls.Add(Me.PictureBox13)
        Me.Masque.Controls.Add(Me.Label40)
        Me.Masque.Controls.Add(Me.Label39)
        Me.Masque.Controls.Add(Me.Label38)
        Me.Masque.Controls.Add(Me.Label37)
        Me.Masque.Controls.Add(Me.PictureBox19)
        Me.Masque.Controls.Add(Me.PictureBox17)
        Me.Masque.Controls.Add(Me.PictureBox20)
        Me.Masque.Controls.Add(Me.PictureBox16)
        Me.Masque.Controls.Add(Me.Label34)
        Me.Masque.Controls.Add(Me.PictureBox12)
        Me.Masque.Controls.Add(Me.PictureBox40)
        Me.Masque.Location = New System.Drawing.Point(489, 24)
        Me.Masque.Name = "Masque"
        Me.Masque.Size = New System.Drawing.Size(239, 283)
        Me.Masque.Visible = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(107, 154)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(114, 32)
        Me.Label10.Text = "-"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label10.Visible = False
        '
        'PictureBox38
        '
        Me.PictureBox38.Image = CType(resources.GetObject("PictureBox38.Image"), System.Drawing.Image)
        Me.PictureBox38.Location = New System.Drawing.Point(13, 15)
        Me.PictureBox38.Name = "PictureBox38"
        Me.PictureBox38.Size = New System.Drawing.Size(30, 30)
        Me.PictureBox38.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Location = New System.Drawing.Point(16, 190)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(205, 20)
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Red
        Me.Panel6.Location = New System.Drawing.Point(2, 1)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(0, 18)
        '
        'PictureBox13
        '
        Me.PictureBox13.Image = CType(resources.GetObject("PictureBox13.Image"), System.Drawing.Image)
        Me.PictureBox13.Location = New System.Drawing.Point(11, 52)
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.Size = New System.Drawing.Size(35, 30)
        Me.PictureBox13.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label40
        '
        Me.Label40.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label40.ForeColor = System.Drawing.Color.Red
        Me.Label40.Location = New System.Drawing.Point(178, 169)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(52, 18)
        Me.Label40.Text = "0000"
        Me.Label40.Visible = False
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label39.ForeColor = System.Drawing.Color.Lime
        Me.Label39.Location = New System.Drawing.Point(178, 153)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(51, 16)
        Me.Label39.Text = "0000"
        Me.Label39.Visible = False
        '
        'Label38
        '
        Me.Label38.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label38.ForeColor = System.Drawing.Color.Red
        Me.Label38.Location = New System.Drawing.Point(107, 169)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(67, 20)
        Me.Label38.Text = "Absent :"
        '
        'Label37
        '
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 10.0!, System.Drawing.FontStyle.Bold)
        Me.Label37.ForeColor = System.Drawing.Color.Lime
        Me.Label37.Location = New System.Drawing.Point(107, 153)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(67, 20)
        Me.Label37.Text = "Présent : "
        Me.Label37.Visible = False
        '
        'PictureBox19
        '
        Me.PictureBox19.Location = New System.Drawing.Point(8, 234)
        Me.PictureBox19.Name = "PictureBox19"
        Me.PictureBox19.Size = New System.Drawing.Size(96, 43)
        Me.PictureBox19.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox19.Visible = False
        '
        'PictureBox17
        '
        Me.PictureBox17.Location = New System.Drawing.Point(132, 234)
        Me.PictureBox17.Name = "PictureBox17"
        Me.PictureBox17.Size = New System.Drawing.Size(96, 43)
        Me.PictureBox17.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox17.Visible = False
        '
        'PictureBox20
        '
        Me.PictureBox20.Image = CType(resources.GetObject("PictureBox20.Image"), System.Drawing.Image)
        Me.PictureBox20.Location = New System.Drawing.Point(14, 161)
        Me.PictureBox20.Name = "PictureBox20"
        Me.PictureBox20.Size = New System.Drawing.Size(86, 20)
        Me.PictureBox20.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox16
        '
        Me.PictureBox16.Image = CType(resources.GetObject("PictureBox16.Image"), System.Drawing.Image)
        Me.PictureBox16.Location = New System.Drawing.Point(95, 94)
        Me.PictureBox16.Name = "PictureBox16"
        Me.PictureBox16.Size = New System.Drawing.Size(130, 50)
        Me.PictureBox16.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Bold)
        Me.Label34.ForeColor = System.Drawing.Color.Red
        Me.Label34.Location = New System.Drawing.Point(80, 145)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(10, 10)
        Me.Label34.Text = "---"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label34.Visible = False
        '
        'PictureBox12
        '
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(14, 94)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(64, 62)
        Me.PictureBox12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox40
        '
        Me.PictureBox40.Location = New System.Drawing.Point(0, 3)
        Me.PictureBox40.Name = "PictureBox40"
        Me.PictureBox40.Size = New System.Drawing.Size(236, 278)
        Me.PictureBox40.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'traitement_radar_identifie
        '
        Me.traitement_radar_identifie.Interval = 2000
        '
        'cache_panel
        '
        Me.cache_panel.Interval = 15000
        '
        'PictureBox14
        '
        Me.PictureBox14.Location = New System.Drawing.Point(164, 5)
        Me.PictureBox14.Name = "PictureBox14"
        Me.PictureBox14.Size = New System.Drawing.Size(70, 19)
        Me.PictureBox14.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(93, 212)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(53, 46)
        Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'MyTickerTimer
        '
        Me.MyTickerTimer.Enabled = True
        Me.MyTickerTimer.Interval = 20
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Black
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Label35)
        Me.Panel3.Location = New System.Drawing.Point(255, 264)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(739, 32)
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label21.ForeColor = System.Drawing.Color.Yellow
        Me.Label21.Location = New System.Drawing.Point(106, 5)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(600, 25)
        Me.Label21.Text = "Pellatia: vos amis sont partout."
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 14.0!, System.Drawing.FontStyle.Bold)
        Me.Label35.ForeColor = System.Drawing.Color.Red
        Me.Label35.Location = New System.Drawing.Point(3, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 20)
        '
        'STARS
        '
        Me.STARS.ImageSize = New System.Drawing.Size(115, 30)
        Me.STARS.Images.Clear()
        Me.STARS.Images.Add(CType(resources.GetObject("resource24"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource25"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource26"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource27"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource28"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource29"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource30"), System.Drawing.Image))
        Me.STARS.Images.Add(CType(resources.GetObject("resource31"), System.Drawing.Image))
        '
        'ListBox5
        '
        Me.ListBox5.Location = New System.Drawing.Point(733, 9)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(252, 2)
        Me.ListBox5.TabIndex = 231
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Black
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.Label41.ForeColor = System.Drawing.Color.White
        Me.Label41.Location = New System.Drawing.Point(0, 129)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(53, 17)
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox23
        '
        Me.PictureBox23.Image = CType(resources.GetObject("PictureBox23.Image"), System.Drawing.Image)
        Me.PictureBox23.Location = New System.Drawing.Point(5, 6)
        Me.PictureBox23.Name = "PictureBox23"
        Me.PictureBox23.Size = New System.Drawing.Size(66, 18)
        Me.PictureBox23.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Aff_sentinel
        '
        Me.Aff_sentinel.Enabled = True
        Me.Aff_sentinel.Interval = 10000
        '
        'COUNTRY
        '
        Me.COUNTRY.Images.Clear()
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource32"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource33"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource34"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource35"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource36"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource37"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource38"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource39"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource40"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource41"), System.Drawing.Image))
        Me.COUNTRY.Images.Add(CType(resources.GetObject("resource42"), System.Drawing.Image))
        '
        'PictureBox24
        '
        Me.PictureBox24.Image = CType(resources.GetObject("PictureBox24.Image"), System.Drawing.Image)
        Me.PictureBox24.Location = New System.Drawing.Point(2, 57)
        Me.PictureBox24.Name = "PictureBox24"
        Me.PictureBox24.Size = New System.Drawing.Size(25, 15)
        Me.PictureBox24.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Controls.Add(Me.PictureBox35)
        Me.Panel4.Controls.Add(Me.PictureBox29)
        Me.Panel4.Controls.Add(Me.PictureBox31)
        Me.Panel4.Controls.Add(Me.PictureBox30)
        Me.Panel4.Controls.Add(Me.PictureBox28)
        Me.Panel4.Controls.Add(Me.PictureBox27)
        Me.Panel4.Controls.Add(Me.PictureBox26)
        Me.Panel4.Controls.Add(Me.PictureBox25)
        Me.Panel4.Controls.Add(Me.PictureBox41)
        Me.Panel4.Location = New System.Drawing.Point(745, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(240, 318)
        '
        'PictureBox35
        '
        Me.PictureBox35.Image = CType(resources.GetObject("PictureBox35.Image"), System.Drawing.Image)
        Me.PictureBox35.Location = New System.Drawing.Point(186, 14)
        Me.PictureBox35.Name = "PictureBox35"
        Me.PictureBox35.Size = New System.Drawing.Size(36, 35)
        Me.PictureBox35.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox29
        '
        Me.PictureBox29.Image = CType(resources.GetObject("PictureBox29.Image"), System.Drawing.Image)
        Me.PictureBox29.Location = New System.Drawing.Point(149, 14)
        Me.PictureBox29.Name = "PictureBox29"
        Me.PictureBox29.Size = New System.Drawing.Size(36, 35)
        Me.PictureBox29.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox31
        '
        Me.PictureBox31.Location = New System.Drawing.Point(13, 206)
        Me.PictureBox31.Name = "PictureBox31"
        Me.PictureBox31.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox31.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox30
        '
        Me.PictureBox30.Location = New System.Drawing.Point(124, 206)
        Me.PictureBox30.Name = "PictureBox30"
        Me.PictureBox30.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox30.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox28
        '
        Me.PictureBox28.Location = New System.Drawing.Point(13, 76)
        Me.PictureBox28.Name = "PictureBox28"
        Me.PictureBox28.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox28.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox27
        '
        Me.PictureBox27.Location = New System.Drawing.Point(124, 76)
        Me.PictureBox27.Name = "PictureBox27"
        Me.PictureBox27.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox27.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox26
        '
        Me.PictureBox26.Location = New System.Drawing.Point(124, 142)
        Me.PictureBox26.Name = "PictureBox26"
        Me.PictureBox26.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox26.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox25
        '
        Me.PictureBox25.Location = New System.Drawing.Point(13, 142)
        Me.PictureBox25.Name = "PictureBox25"
        Me.PictureBox25.Size = New System.Drawing.Size(97, 45)
        Me.PictureBox25.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox41
        '
        Me.PictureBox41.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox41.Name = "PictureBox41"
        Me.PictureBox41.Size = New System.Drawing.Size(240, 301)
        Me.PictureBox41.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox32
        '
        Me.PictureBox32.Location = New System.Drawing.Point(1103, 217)
        Me.PictureBox32.Name = "PictureBox32"
        Me.PictureBox32.Size = New System.Drawing.Size(51, 16)
        Me.PictureBox32.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox34
        '
        Me.PictureBox34.Image = CType(resources.GetObject("PictureBox34.Image"), System.Drawing.Image)
        Me.PictureBox34.Location = New System.Drawing.Point(185, 109)
        Me.PictureBox34.Name = "PictureBox34"
        Me.PictureBox34.Size = New System.Drawing.Size(54, 37)
        Me.PictureBox34.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Black
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label42.ForeColor = System.Drawing.Color.Silver
        Me.Label42.Location = New System.Drawing.Point(1, 109)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(53, 20)
        Me.Label42.Text = "TRAFIC"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PictureBox36
        '
        Me.PictureBox36.Image = CType(resources.GetObject("PictureBox36.Image"), System.Drawing.Image)
        Me.PictureBox36.Location = New System.Drawing.Point(123, 109)
        Me.PictureBox36.Name = "PictureBox36"
        Me.PictureBox36.Size = New System.Drawing.Size(54, 37)
        Me.PictureBox36.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Black
        Me.Label44.Font = New System.Drawing.Font("Arial", 14.0!, System.Drawing.FontStyle.Regular)
        Me.Label44.ForeColor = System.Drawing.Color.SpringGreen
        Me.Label44.Location = New System.Drawing.Point(418, 12)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(67, 37)
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label44.Visible = False
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Black
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label43.ForeColor = System.Drawing.Color.Silver
        Me.Label43.Location = New System.Drawing.Point(588, 5)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(56, 16)
        Me.Label43.Text = "LOC"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Silver
        Me.Panel7.Location = New System.Drawing.Point(422, 14)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(55, 20)
        Me.Panel7.Visible = False
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label46.ForeColor = System.Drawing.Color.White
        Me.Label46.Location = New System.Drawing.Point(36, 74)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(25, 16)
        Me.Label46.Text = "-"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label46.Visible = False
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label45.ForeColor = System.Drawing.Color.White
        Me.Label45.Location = New System.Drawing.Point(1052, 199)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(233, 26)
        Me.Label45.Text = "-"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'directions
        '
        Me.directions.ImageSize = New System.Drawing.Size(160, 160)
        Me.directions.Images.Clear()
        Me.directions.Images.Add(CType(resources.GetObject("resource43"), System.Drawing.Image))
        Me.directions.Images.Add(CType(resources.GetObject("resource44"), System.Drawing.Image))
        Me.directions.Images.Add(CType(resources.GetObject("resource45"), System.Drawing.Image))
        Me.directions.Images.Add(CType(resources.GetObject("resource46"), System.Drawing.Image))
        '
        'PictureBox37
        '
        Me.PictureBox37.Location = New System.Drawing.Point(37, 35)
        Me.PictureBox37.Name = "PictureBox37"
        Me.PictureBox37.Size = New System.Drawing.Size(21, 22)
        Me.PictureBox37.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox37.Visible = False
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.Label47.ForeColor = System.Drawing.Color.White
        Me.Label47.Location = New System.Drawing.Point(418, 43)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(56, 17)
        Me.Label47.Text = "-"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label47.Visible = False
        '
        'Compteur_Centaine
        '
        Me.Compteur_Centaine.Image = CType(resources.GetObject("Compteur_Centaine.Image"), System.Drawing.Image)
        Me.Compteur_Centaine.Location = New System.Drawing.Point(64, 38)
        Me.Compteur_Centaine.Name = "Compteur_Centaine"
        Me.Compteur_Centaine.Size = New System.Drawing.Size(28, 54)
        Me.Compteur_Centaine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Compteur_Dizaine
        '
        Me.Compteur_Dizaine.Image = CType(resources.GetObject("Compteur_Dizaine.Image"), System.Drawing.Image)
        Me.Compteur_Dizaine.Location = New System.Drawing.Point(93, 38)
        Me.Compteur_Dizaine.Name = "Compteur_Dizaine"
        Me.Compteur_Dizaine.Size = New System.Drawing.Size(28, 54)
        Me.Compteur_Dizaine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Compteur_Unite
        '
        Me.Compteur_Unite.Image = CType(resources.GetObject("Compteur_Unite.Image"), System.Drawing.Image)
        Me.Compteur_Unite.Location = New System.Drawing.Point(122, 38)
        Me.Compteur_Unite.Name = "Compteur_Unite"
        Me.Compteur_Unite.Size = New System.Drawing.Size(28, 54)
        Me.Compteur_Unite.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Compteur_Rouge
        '
        Me.Compteur_Rouge.ImageSize = New System.Drawing.Size(55, 108)
        Me.Compteur_Rouge.Images.Clear()
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource47"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource48"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource49"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource50"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource51"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource52"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource53"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource54"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource55"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource56"), System.Drawing.Image))
        Me.Compteur_Rouge.Images.Add(CType(resources.GetObject("resource57"), System.Drawing.Image))
        '
        'ImageList4
        '
        Me.ImageList4.ImageSize = New System.Drawing.Size(130, 50)
        Me.ImageList4.Images.Clear()
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource58"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource59"), System.Drawing.Image))
        Me.ImageList4.Images.Add(CType(resources.GetObject("resource60"), System.Drawing.Image))
        '
        'Compteur_Vert
        '
        Me.Compteur_Vert.ImageSize = New System.Drawing.Size(55, 108)
        Me.Compteur_Vert.Images.Clear()
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource61"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource62"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource63"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource64"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource65"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource66"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource67"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource68"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource69"), System.Drawing.Image))
        Me.Compteur_Vert.Images.Add(CType(resources.GetObject("resource70"), System.Drawing.Image))
        '
        'PictureBox42
        '
        Me.PictureBox42.Location = New System.Drawing.Point(0, 303)
        Me.PictureBox42.Name = "PictureBox42"
        Me.PictureBox42.Size = New System.Drawing.Size(240, 15)
        Me.PictureBox42.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Chenille
        '
        Me.Chenille.ImageSize = New System.Drawing.Size(200, 15)
        '
        'affiche_sentinel
        '
        Me.affiche_sentinel.Enabled = True
        Me.affiche_sentinel.Interval = 5000
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(240, 300)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox43
        '
        Me.PictureBox43.Location = New System.Drawing.Point(66, 108)
        Me.PictureBox43.Name = "PictureBox43"
        Me.PictureBox43.Size = New System.Drawing.Size(40, 40)
        Me.PictureBox43.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'batterie
        '
        Me.batterie.ImageSize = New System.Drawing.Size(135, 80)
        Me.batterie.Images.Clear()
        Me.batterie.Images.Add(CType(resources.GetObject("resource71"), System.Drawing.Image))
        Me.batterie.Images.Add(CType(resources.GetObject("resource72"), System.Drawing.Image))
        Me.batterie.Images.Add(CType(resources.GetObject("resource73"), System.Drawing.Image))
        Me.batterie.Images.Add(CType(resources.GetObject("resource74"), System.Drawing.Image))
        Me.batterie.Images.Add(CType(resources.GetObject("resource75"), System.Drawing.Image))
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1255, 320)
        Me.Controls.Add(Me.PictureBox43)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.LAB_Sentinel)
        Me.Controls.Add(Me.PictureBox34)
        Me.Controls.Add(Me.PictureBox36)
        Me.Controls.Add(Me.PictureBox42)
        Me.Controls.Add(Me.Label46)
        Me.Controls.Add(Me.Compteur_Unite)
        Me.Controls.Add(Me.Compteur_Dizaine)
        Me.Controls.Add(Me.Compteur_Centaine)
        Me.Controls.Add(Me.Label47)
        Me.Controls.Add(Me.PictureBox37)
        Me.Controls.Add(Me.Label45)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label42)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.PictureBox32)
        Me.Controls.Add(Me.PictureBox24)
        Me.Controls.Add(Me.PictureBox23)
        Me.Controls.Add(Me.Label41)
        Me.Controls.Add(Me.ListBox5)
        Me.Controls.Add(Me.Masque)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.PictureBox5)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox14)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.LAB_cockpit)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Sb_Gps)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ListBox4)
        Me.Controls.Add(Me.GLOBAL_FILE_MSG)
        Me.Controls.Add(Me.GLOBAL_FILE_ATTENTE)
        Me.Controls.Add(Me.WebBrowser2)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.LAB_HEURE_RADAR)
        Me.Controls.Add(Me.LAB_HEURE_GOOGLE)
        Me.Controls.Add(Me.LAB_HEURE_POS)
        Me.Controls.Add(Me.LAB_HEURE_SENT)
        Me.Controls.Add(Me.LAB_RADAR_VITESSE_MAX)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.LAB_RADAR_ANGLE)
        Me.Controls.Add(Me.LAB_RADAR_TYPE)
        Me.Controls.Add(Me.LAB_RADAR_DISTANCE)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.LAB_Device_ID)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.LAB_File_Attente)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.LAB_distance)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LAB_Latitude)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.LAB_Longitude)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.LAB_Angle)
        Me.Controls.Add(Me.LAB_Vitesse)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.PictureBox10)
        Me.Controls.Add(Me.PictureBox9)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.LAB_Sentinel_MINI)
        Me.Controls.Add(Me.LAB_TYPE_RADAR)
        Me.Controls.Add(Me.LAB_DISTANCE_RADAR)
        Me.Controls.Add(Me.LAB_localisation)
        Me.Controls.Add(Me.PAN_Alerte)
        Me.Controls.Add(Me.PictureBox8)
        Me.Controls.Add(Me.PictureBox4)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Form1"
        Me.Text = "PellaTia"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Masque.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
