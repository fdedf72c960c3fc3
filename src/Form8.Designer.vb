<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form8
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form8))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu()
        Me.LAB_DATE = New System.Windows.Forms.Label()
        Me.PictureBox11 = New System.Windows.Forms.PictureBox()
        Me.ListBox5 = New System.Windows.Forms.ListBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LAB_AXE = New System.Windows.Forms.Label()
        Me.LAB_DIRECTION = New System.Windows.Forms.Label()
        Me.LAB_DEBUT = New System.Windows.Forms.Label()
        Me.LAB_FIN = New System.Windows.Forms.Label()
        Me.LAB_LONG = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LAB_DETAIL_EVT = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LAB_ROUTE = New System.Windows.Forms.Label()
        Me.LAB_SENS = New System.Windows.Forms.Label()
        Me.LAB_START_EVT = New System.Windows.Forms.Label()
        Me.LAB_STOP_EVT = New System.Windows.Forms.Label()
        Me.LAB_TYPE_EVT = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'LAB_DATE
        '
        Me.LAB_DATE.ForeColor = System.Drawing.Color.Red
        Me.LAB_DATE.Location = New System.Drawing.Point(11, 17)
        Me.LAB_DATE.Name = "LAB_DATE"
        Me.LAB_DATE.Size = New System.Drawing.Size(182, 12)
        '
        'PictureBox11
        '
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(195, 17)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'ListBox5
        '
        Me.ListBox5.BackColor = System.Drawing.Color.Black
        Me.ListBox5.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox5.ForeColor = System.Drawing.Color.Yellow
        Me.ListBox5.Location = New System.Drawing.Point(259, 55)
        Me.ListBox5.Name = "ListBox5"
        Me.ListBox5.Size = New System.Drawing.Size(230, 249)
        Me.ListBox5.TabIndex = 7
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Controls.Add(Me.LAB_AXE)
        Me.Panel1.Controls.Add(Me.LAB_DIRECTION)
        Me.Panel1.Controls.Add(Me.LAB_DEBUT)
        Me.Panel1.Controls.Add(Me.LAB_FIN)
        Me.Panel1.Controls.Add(Me.LAB_LONG)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(496, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 320)
        Me.Panel1.Visible = False
        '
        'LAB_AXE
        '
        Me.LAB_AXE.BackColor = System.Drawing.Color.Black
        Me.LAB_AXE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_AXE.ForeColor = System.Drawing.Color.Lime
        Me.LAB_AXE.Location = New System.Drawing.Point(55, 12)
        Me.LAB_AXE.Name = "LAB_AXE"
        Me.LAB_AXE.Size = New System.Drawing.Size(162, 23)
        '
        'LAB_DIRECTION
        '
        Me.LAB_DIRECTION.BackColor = System.Drawing.Color.Black
        Me.LAB_DIRECTION.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_DIRECTION.ForeColor = System.Drawing.Color.Lime
        Me.LAB_DIRECTION.Location = New System.Drawing.Point(77, 39)
        Me.LAB_DIRECTION.Name = "LAB_DIRECTION"
        Me.LAB_DIRECTION.Size = New System.Drawing.Size(149, 24)
        '
        'LAB_DEBUT
        '
        Me.LAB_DEBUT.BackColor = System.Drawing.Color.Black
        Me.LAB_DEBUT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_DEBUT.ForeColor = System.Drawing.Color.Lime
        Me.LAB_DEBUT.Location = New System.Drawing.Point(3, 100)
        Me.LAB_DEBUT.Name = "LAB_DEBUT"
        Me.LAB_DEBUT.Size = New System.Drawing.Size(225, 27)
        '
        'LAB_FIN
        '
        Me.LAB_FIN.BackColor = System.Drawing.Color.Black
        Me.LAB_FIN.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_FIN.ForeColor = System.Drawing.Color.Lime
        Me.LAB_FIN.Location = New System.Drawing.Point(3, 151)
        Me.LAB_FIN.Name = "LAB_FIN"
        Me.LAB_FIN.Size = New System.Drawing.Size(225, 31)
        '
        'LAB_LONG
        '
        Me.LAB_LONG.BackColor = System.Drawing.Color.Black
        Me.LAB_LONG.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_LONG.ForeColor = System.Drawing.Color.Lime
        Me.LAB_LONG.Location = New System.Drawing.Point(3, 203)
        Me.LAB_LONG.Name = "LAB_LONG"
        Me.LAB_LONG.Size = New System.Drawing.Size(146, 31)
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Black
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(3, 182)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(82, 21)
        Me.Label5.Text = "Longueur :"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Black
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(3, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 20)
        Me.Label4.Text = "Fin : "
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Black
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(3, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 27)
        Me.Label3.Text = "Début : "
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Black
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(3, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 24)
        Me.Label2.Text = "Direction : "
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Black
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(3, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 23)
        Me.Label1.Text = "Axe : "
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(173, 216)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(54, 54)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(115, 116)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(56, 175)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(111, 110)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'ListBox1
        '
        Me.ListBox1.BackColor = System.Drawing.Color.Black
        Me.ListBox1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular)
        Me.ListBox1.ForeColor = System.Drawing.Color.Yellow
        Me.ListBox1.Location = New System.Drawing.Point(747, 55)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(230, 249)
        Me.ListBox1.TabIndex = 10
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Black
        Me.Panel2.Controls.Add(Me.LAB_DETAIL_EVT)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.LAB_ROUTE)
        Me.Panel2.Controls.Add(Me.LAB_SENS)
        Me.Panel2.Controls.Add(Me.LAB_START_EVT)
        Me.Panel2.Controls.Add(Me.LAB_STOP_EVT)
        Me.Panel2.Controls.Add(Me.LAB_TYPE_EVT)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.PictureBox4)
        Me.Panel2.Location = New System.Drawing.Point(983, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(240, 320)
        Me.Panel2.Visible = False
        '
        'LAB_DETAIL_EVT
        '
        Me.LAB_DETAIL_EVT.BackColor = System.Drawing.Color.Black
        Me.LAB_DETAIL_EVT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_DETAIL_EVT.ForeColor = System.Drawing.Color.Lime
        Me.LAB_DETAIL_EVT.Location = New System.Drawing.Point(7, 63)
        Me.LAB_DETAIL_EVT.Name = "LAB_DETAIL_EVT"
        Me.LAB_DETAIL_EVT.Size = New System.Drawing.Size(217, 24)
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Black
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(3, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(59, 23)
        Me.Label6.Text = "Detail : "
        '
        'LAB_ROUTE
        '
        Me.LAB_ROUTE.BackColor = System.Drawing.Color.Black
        Me.LAB_ROUTE.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_ROUTE.ForeColor = System.Drawing.Color.Lime
        Me.LAB_ROUTE.Location = New System.Drawing.Point(62, 12)
        Me.LAB_ROUTE.Name = "LAB_ROUTE"
        Me.LAB_ROUTE.Size = New System.Drawing.Size(162, 23)
        '
        'LAB_SENS
        '
        Me.LAB_SENS.BackColor = System.Drawing.Color.Black
        Me.LAB_SENS.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_SENS.ForeColor = System.Drawing.Color.Lime
        Me.LAB_SENS.Location = New System.Drawing.Point(55, 87)
        Me.LAB_SENS.Name = "LAB_SENS"
        Me.LAB_SENS.Size = New System.Drawing.Size(173, 24)
        '
        'LAB_START_EVT
        '
        Me.LAB_START_EVT.BackColor = System.Drawing.Color.Black
        Me.LAB_START_EVT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_START_EVT.ForeColor = System.Drawing.Color.Lime
        Me.LAB_START_EVT.Location = New System.Drawing.Point(3, 138)
        Me.LAB_START_EVT.Name = "LAB_START_EVT"
        Me.LAB_START_EVT.Size = New System.Drawing.Size(225, 27)
        '
        'LAB_STOP_EVT
        '
        Me.LAB_STOP_EVT.BackColor = System.Drawing.Color.Black
        Me.LAB_STOP_EVT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_STOP_EVT.ForeColor = System.Drawing.Color.Lime
        Me.LAB_STOP_EVT.Location = New System.Drawing.Point(3, 185)
        Me.LAB_STOP_EVT.Name = "LAB_STOP_EVT"
        Me.LAB_STOP_EVT.Size = New System.Drawing.Size(225, 31)
        '
        'LAB_TYPE_EVT
        '
        Me.LAB_TYPE_EVT.BackColor = System.Drawing.Color.Black
        Me.LAB_TYPE_EVT.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Bold)
        Me.LAB_TYPE_EVT.ForeColor = System.Drawing.Color.Lime
        Me.LAB_TYPE_EVT.Location = New System.Drawing.Point(3, 242)
        Me.LAB_TYPE_EVT.Name = "LAB_TYPE_EVT"
        Me.LAB_TYPE_EVT.Size = New System.Drawing.Size(164, 31)
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Black
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label11.ForeColor = System.Drawing.Color.White
        Me.Label11.Location = New System.Drawing.Point(3, 216)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(146, 21)
        Me.Label11.Text = "Type evenement :"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Black
        Me.Label12.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label12.ForeColor = System.Drawing.Color.White
        Me.Label12.Location = New System.Drawing.Point(3, 165)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(185, 20)
        Me.Label12.Text = "Fin evenement : "
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Black
        Me.Label13.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label13.ForeColor = System.Drawing.Color.White
        Me.Label13.Location = New System.Drawing.Point(3, 111)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(146, 27)
        Me.Label13.Text = "Début evenement : "
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Black
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label7.ForeColor = System.Drawing.Color.White
        Me.Label7.Location = New System.Drawing.Point(3, 87)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(82, 24)
        Me.Label7.Text = "Sens : "
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Black
        Me.Label15.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular)
        Me.Label15.ForeColor = System.Drawing.Color.White
        Me.Label15.Location = New System.Drawing.Point(3, 12)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(59, 23)
        Me.Label15.Text = "Route : "
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(173, 216)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(0, 0)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(240, 320)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        '
        'Form8
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1242, 322)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.ListBox5)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LAB_DATE)
        Me.Controls.Add(Me.PictureBox11)
        Me.Controls.Add(Me.PictureBox7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "Form8"
        Me.Text = "Form8"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents LAB_DATE As System.Windows.Forms.Label
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents ListBox5 As System.Windows.Forms.ListBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LAB_AXE As System.Windows.Forms.Label
    Friend WithEvents LAB_DIRECTION As System.Windows.Forms.Label
    Friend WithEvents LAB_DEBUT As System.Windows.Forms.Label
    Friend WithEvents LAB_FIN As System.Windows.Forms.Label
    Friend WithEvents LAB_LONG As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LAB_ROUTE As System.Windows.Forms.Label
    Friend WithEvents LAB_SENS As System.Windows.Forms.Label
    Friend WithEvents LAB_START_EVT As System.Windows.Forms.Label
    Friend WithEvents LAB_STOP_EVT As System.Windows.Forms.Label
    Friend WithEvents LAB_TYPE_EVT As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents LAB_DETAIL_EVT As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
End Class
