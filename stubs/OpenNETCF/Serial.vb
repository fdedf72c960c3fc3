' Stand-in for the OpenNETCF serial library of the Windows CE device (not served by NuGet).
' It holds only what the program calls and hands the work on to System.IO.Ports.SerialPort.
Namespace IO.Serial

    Public Enum BaudRates
        CBR_9600 = 9600
    End Enum

    ' Same values as System.IO.Ports.Parity and System.IO.Ports.StopBits.
    Public Enum Parity
        none = 0
    End Enum

    Public Enum StopBits
        one = 1
    End Enum

    Public Class BasicPortSettings
        Public BaudRate As BaudRates = BaudRates.CBR_9600
        Public Parity As Parity = Parity.none
        Public StopBits As StopBits = StopBits.one
        Public ByteSize As Byte = 8
    End Class

    Public Class HandshakeNone
        Public BasicSettings As New BasicPortSettings()
        Public DSRSensitive As Boolean = False
    End Class

    Public Class Port
        Private ReadOnly serial As System.IO.Ports.SerialPort

        ''' <summary>
        ''' A device-style name such as "COM1:" loses its trailing colon.
        ''' </summary>
        Public Sub New(ByVal portName As String, ByVal settings As HandshakeNone)
            Dim basic As BasicPortSettings = settings.BasicSettings
            serial = New System.IO.Ports.SerialPort(portName.TrimEnd(":"c), CInt(basic.BaudRate), CType(basic.Parity, System.IO.Ports.Parity), basic.ByteSize, CType(basic.StopBits, System.IO.Ports.StopBits))
        End Sub

        Public ReadOnly Property IsOpen() As Boolean
            Get
                Return serial.IsOpen
            End Get
        End Property

        Public Sub Open()
            serial.Open()
        End Sub

        Public Sub Close()
            serial.Close()
        End Sub

        ''' <summary>
        ''' The bytes received since the last read; empty when none are waiting. Never blocks.
        ''' </summary>
        Public ReadOnly Property Input() As Byte()
            Get
                Dim count As Integer = serial.BytesToRead
                Dim received(count - 1) As Byte
                If count > 0 Then count = serial.Read(received, 0, count)
                ReDim Preserve received(count - 1)
                Return received
            End Get
        End Property
    End Class

End Namespace
