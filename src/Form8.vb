''' <summary>
''' A form lists declared traffic jams and accidents from the shared bouchon and accident arrays,
''' with the number of rows given by GLOBAL_BOUCHON_NUMBER and GLOBAL_ACCIDENT_NUMBER. The
''' constructor fills ListBox5 and ListBox1, sets the status label and loads a skin background.
''' Picking a list entry shows Panel1 or Panel2 with that row's columns, and picture boxes show the
''' lists or hide the panels. Closing turns Form1's ticker timer back on.
''' </summary>
Public Class Form8

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        Form1.MyTickerTimer.Enabled = True
        ' Disposing the bitmap frees the skin image file loaded in the constructor before the form
        ' closes.
        If PictureBox7.Image IsNot Nothing Then PictureBox7.Image.Dispose()
        PictureBox7.Image = Nothing
        Me.Close()

    End Sub

    Private Sub Panel3_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form8_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim x As Integer
        Dim w As Integer
        If GLOBAL_BOUCHON_NUMBER > 0 Then

            ListBox5.Items.Clear()
            For x = 0 To GLOBAL_BOUCHON_NUMBER - 1
                ' Each entry joins columns 1 and 3 of the jam row with a dash, and list position x
                ' equals array row x, which the selection handler relies on.
                ListBox5.Items.Add(Trim(bouchon(x, 1)) + "-" + Trim(bouchon(x, 3)))
            Next

            LAB_DATE.Text = "Bouchon(s) déclaré(s)"
        Else
            LAB_DATE.Text = "Pas de données Trafic"

        End If

        ' An accident message replaces the jam message when both counts are positive, and the
        ' no-data accident text appears only when both counts are zero.
        If GLOBAL_ACCIDENT_NUMBER > 0 Then

            ListBox1.Items.Clear()
            For w = 0 To GLOBAL_ACCIDENT_NUMBER - 1
                ListBox1.Items.Add(Trim(accident(w, 1)) + "-" + Trim(accident(w, 2)))
            Next
            LAB_DATE.Text = "Accident déclaré"
        ElseIf GLOBAL_BOUCHON_NUMBER = 0 Then
            LAB_DATE.Text = "Pas de données Accident"
        End If
        Try
            ' If the skin image is missing or unreadable, the error is ignored and the picture box
            ' stays empty.
            PictureBox7.Image = New Bitmap(path + "\Skins\" + GLOBAL_SKIN_NAME + "\PANEL_MENU.JPG")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ListBox5_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox5.SelectedIndexChanged
        ' affiche le panel

        Panel1.Visible = True
        Panel1.BringToFront()
        Panel1.Left = 2

        ' The selected list index is used directly as the jam row, and columns 1 to 5 fill the
        ' detail labels.
        LAB_AXE.Text = bouchon(ListBox5.SelectedIndex, 1)
        LAB_DIRECTION.Text = bouchon(ListBox5.SelectedIndex, 2)
        LAB_DEBUT.Text = bouchon(ListBox5.SelectedIndex, 3)
        LAB_FIN.Text = bouchon(ListBox5.SelectedIndex, 4)
        LAB_LONG.Text = bouchon(ListBox5.SelectedIndex, 5)
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Panel1.Visible = False
    End Sub

    Private Sub Panel1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ListBox5.Left = 3
        ListBox5.Visible = True
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ListBox1.Left = 3
        ListBox1.Visible = True
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Panel2.Visible = False
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Panel2.Visible = True
        Panel2.Left = 2
        Panel2.BringToFront()
        ' Accident rows use columns 1 to 6, and they are indexed the same way as the list built in
        ' the constructor.
        LAB_ROUTE.Text = accident(ListBox1.SelectedIndex, 1)
        LAB_SENS.Text = accident(ListBox1.SelectedIndex, 2)
        LAB_START_EVT.Text = accident(ListBox1.SelectedIndex, 3)
        LAB_STOP_EVT.Text = accident(ListBox1.SelectedIndex, 4)
        LAB_DETAIL_EVT.Text = accident(ListBox1.SelectedIndex, 5)
        LAB_TYPE_EVT.Text = accident(ListBox1.SelectedIndex, 6)
    End Sub
End Class
