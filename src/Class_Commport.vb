Imports System.IO.Ports
Imports System.Threading

Public Class Class_Commport
    ''' <summary>
    ''' Shared, so the port list is read once, when the class is first used; ports attached
    ''' afterwards are not scanned until the program restarts.
    ''' </summary>
    Private Shared AvailablePorts As String() = SerialPort.GetPortNames
    Private PortCount As Integer = AvailablePorts.Length 'max size 32 due to com1 to com32
    'contains the ports that have been opened
    Private portsOpen(0 To 32) As String
    Public Sub GetCommPortInfo()
        Dim port_com As String
        Dim myPort As SerialPort
        Dim Baud As Integer = 4800
        Dim Dbit As Integer = 8
        Dim message_rec As String
        Dim result As String = ""
        Dim itmX As String
        Dim count As Integer = 0
        message_rec = ""
        For Each itmX In AvailablePorts
            message_rec = ""
            port_com = itmX
            ' The baud rate passed here is replaced by 9600 below before Open, so every port is
            ' probed at 9600 baud, 8 data bits, no parity and one stop bit.
            myPort = New SerialPort(port_com, Baud, Parity.None, Dbit, StopBits.One)
            Form5.Label1.Text = "Scanning..."
            Form5.Label1.Refresh()
            ' Any failure to open or read, such as a port already in use, drops into the empty
            ' Catch and the scan moves on to the next port.
            Try
                myPort.PortName = port_com
                myPort.BaudRate = 9600
                myPort.ReadTimeout = 10000
                myPort.Parity = Parity.None
                myPort.DataBits = 8
                myPort.StopBits = StopBits.One
                myPort.Open() 'before using the port open it
                Form5.Label1.Text = "Analyse du port COM :" & port_com
                Form5.Label1.Refresh()
                Dim i As Integer = 1
                ' Listens about 10 s, the read timeout, for a receiver that sends once a second,
                ' and stops at its first sentence.
                Do
                    ' Mono's ReadExisting waits for data when none has arrived; Windows returns "".
                    If myPort.BytesToRead > 0 Then message_rec = message_rec & myPort.ReadExisting
                    ' Any "$" in the text gathered so far counts as a sentence start, even if it
                    ' arrived in the middle of a larger chunk of ReadExisting output.
                    If InStr(message_rec, "$") > 0 Then
                        result = message_rec
                        Exit Do
                    End If
                    i = i + 1
                    If i > 10000 Then
                        Exit Do
                    End If
                    Thread.Sleep(1)
                Loop
                If message_rec <> "" Then
                    ' InStr returns the 1-based position, and any nonzero position converts to
                    ' True; when several ports answer, the last one scanned is kept here and in
                    ' result.
                    If InStr(message_rec, "$") Then
                        GLOBAL_PORT_NAME = port_com
                    End If
                End If
                myPort.Close()
            Catch e As Exception
            End Try
            count += 1
        Next
        ' result stays empty unless some port produced a "$", so it decides between the success
        ' and failure messages; Button1 is re-enabled either way.
        If result <> "" Then
            If InStr(result, "$") Then
                Form5.Label1.Text = "Le recepteur GPS a été identifié"
                Form5.Label1.Refresh()
                Form5.Label2.Visible = True
                Form5.Button2.Visible = True
                Form5.Button3.Visible = True
            End If
        Else
            Form5.Label1.Text = "Le recepteur n'a pas été identifié. Vous pouvez parametrer le port manuellement dans le menu parametres"
            Form5.Label1.Refresh()
        End If
        Form5.Button1.Enabled = True
    End Sub
End Class
