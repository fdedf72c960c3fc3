' Reads the device's battery and AC power state through the Windows CE coredll API, estimates the
' remaining battery time from it, and holds the backlight on through a power requirement.
' BatteryStatus caches one native power reading and refreshes it at most every five seconds; each
' refresh passes the reading to a private BatteryMeter, which tracks discharge and formats a short
' status string. BackLight keeps the handle returned by SetPowerRequirement until Release hands it
' back. The two LED classes are sequential layouts for marshaling to native code.
Imports System.IO.Ports
Imports System.Math
Imports OpenNETCF.IO.Serial
Imports System.Runtime.InteropServices

''' <summary>
''' Sequential layout keeps these fields in declared order when an instance is marshaled, so their
''' order and types must not change.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Class NotifyLedSettingsInfo
    'Property ID
    Public LedNum As UInteger

    'Property1
    Public OffOnBlink As UInteger
    'Property2
    Public TotalCycleTime As Integer
    'Property3
    Public OnTime As Integer
    'Property4
    Public OffTime As Integer
    'Property5
    Public MetaCycleOn As Integer
    'Property6
    Public MetaCycleOff As Integer
End Class

''' <summary>
''' Also laid out sequentially for marshaling; its single field holds an LED count.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Class NotifyLedCountInfo
    'Property1
    Public cLeds As Integer
End Class

Public Class BatteryStatus

#Region "Members"
    ' Power Status of the system
    <StructLayout(LayoutKind.Sequential)> _
    Private Class SYSTEM_POWER_STATUS_EX
        ''' <summary>
        ''' The native call fills these fields in order, so their sequence and byte or UInteger
        ''' sizes define the layout; the Reserved fields only pad it and are never read here.
        ''' </summary>
        Public ACLineStatus As ACLineStatus
        Public BatteryFlag As BatteryFlags
        Public BatteryLifePercent As Byte
        Public Reserved1 As Byte
        <System.CLSCompliant(False)> Public BatteryLifeTime As UInteger
        <System.CLSCompliant(False)> Public BatteryFullLifeTime As UInteger
        Public Reserved2 As Byte
        Public BackupBatteryFlag As BatteryFlags
        Public BackupBatteryLifePercent As Byte
        Public Reserved3 As Byte
        <System.CLSCompliant(False)> Public BackupBatteryLifeTime As UInteger
        <System.CLSCompliant(False)> Public BackupBatteryFullLifeTime As UInteger
    End Class

#End Region

#Region "Supporting definitions"
    Public Enum ACLineStatus As Byte
        AC_LINE_OFFLINE = &H0
        AC_LINE_ONLINE = &H1
        AC_LINE_BACKUP_POWER = &H2
        AC_LINE_UNKNOWN = &HFF
    End Enum

    ''' <summary>
    ''' The values are bit flags tested with And; BATTERY_FLAG_UNKNOWN (&amp;HFF) has every bit set,
    ''' including CHARGING, and shares its value with BATTERY_PERCENTAGE_UNKNOWN.
    ''' </summary>
    Public Enum BatteryFlags As Byte
        BATTERY_FLAG_HIGH = &H1
        BATTERY_FLAG_LOW = &H2
        BATTERY_FLAG_CRITICAL = &H4
        BATTERY_FLAG_CHARGING = &H8
        BATTERY_FLAG_NO_BATTERY = &H80
        BATTERY_FLAG_UNKNOWN = &HFF
        BATTERY_PERCENTAGE_UNKNOWN = &HFF
    End Enum

    ''' <summary>
    ''' Turns successive power readings into a discharge estimate: OnAcLine and OnBattery are called
    ''' on each refresh, and GetStatusString reads the state they leave.
    ''' </summary>
    Private Class BatteryMeter
        Public FirstCheck As DateTime
        Public FirstPercentage As Byte
        Public CurrentCheck As DateTime
        Public CurrentPercentage As Byte
        Public TimeRun As Integer
        Public TimeRemaining As Integer

        ''' <summary>
        ''' The bounds give indices 0 to 101, and the index is a percentage clamped to 100, so each
        ''' entry keeps the time that level was last reached.
        ''' </summary>
        Public CheckHistory(101) As DateTime
        Private runingOnBatteries As Boolean = False
        Private batteryCharging As Boolean = False

        Public Sub OnAcLine(ByVal percentage As Byte, ByVal batteryFlag As BatteryFlags)
            If Me.runingOnBatteries = True Then
                ' were running on batteries, and AC is now on
                Me.runingOnBatteries = False
            End If
            ' UNKNOWN must be excluded first because &HFF would pass the CHARGING bit test below.
            If batteryFlag <> BatteryFlags.BATTERY_FLAG_UNKNOWN Then
                If (batteryFlag And BatteryFlags.BATTERY_FLAG_CHARGING) = BatteryFlags.BATTERY_FLAG_CHARGING Then
                    Me.batteryCharging = True
                    ' Readings above 100, such as the 255 "unknown" value, are stored as 100.
                    If percentage < 101 Then
                        Me.CurrentPercentage = percentage
                    Else
                        Me.CurrentPercentage = 100
                    End If
                Else
                    Me.batteryCharging = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' The first call after a switch to batteries sets the baseline (first level and time), and
        ''' later calls measure progress against it.
        ''' </summary>
        Public Sub OnBattery(ByVal percentage As Byte, ByVal batteryFlag As BatteryFlags)
            If Me.runingOnBatteries = False Then
                ' first time that running on batteries is detected
                Me.runingOnBatteries = True
                Me.batteryCharging = False

                If percentage < 101 Then
                    Me.FirstPercentage = percentage
                Else
                    Me.FirstPercentage = 100
                End If
                Me.FirstCheck = Now()
                Me.CheckHistory(Me.FirstPercentage) = Now()
                Me.CurrentCheck = Me.FirstCheck
                Me.CurrentPercentage = Me.FirstPercentage
                Me.TimeRun = 0
                ' -1 means no estimate yet, so GetStatusString shows the percentage until the
                ' level drops.
                Me.TimeRemaining = -1
            Else
                ' already running on batteries
                If percentage > 100 Then
                    percentage = 100
                End If

                ' Only a change of level updates the time run, the history and the estimate, so
                ' between drops they keep the values of the last change.
                If Me.CurrentPercentage = percentage Then
                    ' nothing has changed since last check
                Else
                    ' here we go...
                    Me.CurrentPercentage = percentage
                    Me.CheckHistory(Me.CurrentPercentage) = Now()
                    Me.CurrentCheck = Now()
                    Me.TimeRun = CInt(Me.CurrentCheck.Subtract(Me.FirstCheck).TotalSeconds)

                    ' If the level has risen above the first reading, the earlier TimeRemaining is
                    ' kept unchanged.
                    If Me.CurrentPercentage < Me.FirstPercentage Then
                        ' time to compute time remaining !
                        If Me.TimeRun > 0 Then
                            ' Linear estimate of the time the current level lasts at the rate seen
                            ' since the start. Example: 80% to 70% in 3600 s gives 70 / (10 / 3600)
                            ' = 25200 s, shown as "~7:00h". The guard above keeps the CByte
                            ' difference positive.
                            Me.TimeRemaining = CInt(Me.CurrentPercentage / (CByte(Me.FirstPercentage - Me.CurrentPercentage) / Me.TimeRun))
                        End If
                    End If

                End If
            End If
        End Sub

        Public Function GetStatusString() As String
            Dim retval As String = "UNKN"
            If Me.runingOnBatteries = False Then
                ' most of the time...
                If Me.batteryCharging Then
                    retval = "+" + String.Format("{0}%", Me.CurrentPercentage)
                Else
                    ' Off batteries and not charging, the string is always "=100%" whatever
                    ' CurrentPercentage holds.
                    retval = "=100%"
                End If
            Else
                ' idem...
                If Me.TimeRemaining > 0 Then
                    Dim ts As TimeSpan = TimeSpan.FromSeconds(Me.TimeRemaining)
                    ' Hours is only the hours component of the span, so anything of 24 h or more
                    ' loses whole days: 90000 s shows as "~1:00h".
                    retval = "~" + ts.Hours.ToString("0") + ":" + ts.Minutes.ToString("00") + "h"
                Else
                    retval = "~" + String.Format("{0}%", Me.CurrentPercentage)
                End If
            End If
            Return retval
        End Function
    End Class

#End Region

#Region "Win32 API definitions"

    ''' <summary>
    ''' Fills the passed structure with the current power state; GetStatus treats a return value of
    ''' 1 as success.
    ''' </summary>
    <DllImport("coredll", EntryPoint:="GetSystemPowerStatusEx")> _
    Private Shared Function GetSystemPowerStatusEx(ByVal lpSystemPowerStatus As SYSTEM_POWER_STATUS_EX, ByVal fUpdate As Boolean) As UInteger
    End Function

#End Region

#Region "Status query"

    ''' <summary>
    ''' Each getter refreshes through CheckStatus, then answers from the cached reading, or with the
    ''' unknown value when the last native query failed.
    ''' </summary>
    Public Function GetACLineStatus() As ACLineStatus
        Me.CheckStatus()
        If Me.statusValid Then
            Return Me.Status.ACLineStatus
        Else
            Return PellaTia.BatteryStatus.ACLineStatus.AC_LINE_UNKNOWN
        End If
    End Function

    Public Function GetBatteryFlag() As BatteryFlags
        Me.CheckStatus()
        If Me.statusValid Then
            Return Me.Status.BatteryFlag
        Else
            Return PellaTia.BatteryStatus.BatteryFlags.BATTERY_FLAG_UNKNOWN
        End If
    End Function

    Public Function GetBatteryLifePercent() As Integer
        Me.CheckStatus()
        If Me.statusValid Then
            Return Me.Status.BatteryLifePercent
        Else
            ' The unknown value here is 255, the same as the BATTERY_PERCENTAGE_UNKNOWN flag
            ' value.
            Return BatteryFlags.BATTERY_PERCENTAGE_UNKNOWN
        End If
    End Function

    Public Function GetBatteryStatusString() As String
        Me.CheckStatus()
        If Me.statusValid Then
            Return Me.deviceBattery.GetStatusString()
        Else
            ' "?" stands in for the meter's string when the last native query failed.
            Return "?"
        End If
    End Function

#End Region

#Region "Implementation"

    Private Status As New SYSTEM_POWER_STATUS_EX
    Private lastChecked As DateTime

    Private statusValid As Boolean = False
    Private deviceBattery As New BatteryMeter

    ''' <summary>
    ''' Throttles native queries to one per five seconds; inside that window statusValid and the
    ''' cached fields keep the previous reading's result. The Boolean only reports whether a refresh
    ''' happened.
    ''' </summary>
    Private Function CheckStatus() As Boolean
        Dim retval As Boolean = False
        If Now().Subtract(Me.lastChecked).TotalSeconds >= 5 Then
            Me.lastChecked = Now()
            retval = True
            Me.GetStatus()
        End If
        Return retval
    End Function

    Private Sub GetStatus()
        Me.lastChecked = Now()
        If GetSystemPowerStatusEx(Me.Status, False) = 1 Then
            Me.statusValid = True
            ' The test checks only the ONLINE bit, so AC_LINE_UNKNOWN (&HFF), which contains it,
            ' also takes the AC path.
            If (Me.Status.ACLineStatus And PellaTia.BatteryStatus.ACLineStatus.AC_LINE_ONLINE) = PellaTia.BatteryStatus.ACLineStatus.AC_LINE_ONLINE Then
                ' Ac is on
                Me.deviceBattery.OnAcLine(Me.Status.BatteryLifePercent, Me.Status.BatteryFlag)
            Else
                ' Ac is off
                Me.deviceBattery.OnBattery(Me.Status.BatteryLifePercent, Me.Status.BatteryFlag)
            End If
        Else
            ' On failure the meter is not updated, so it resumes from its last state on the next
            ' successful read.
            Me.statusValid = False
        End If
    End Sub

    ''' <summary>
    ''' Reading once here sets lastChecked, so getters called within five seconds of construction
    ''' use this reading instead of querying again.
    ''' </summary>
    Public Sub New()
        ' do a status check on creating the object
        Me.GetStatus()
    End Sub

#End Region

End Class

''' <summary>
''' Keeps the "BKL1:" device at a required power state between Activate and Release.
''' </summary>
Public Class BackLight

    Enum PowerState As Integer
        ''' <summary>
        ''' &amp;HFFFFFFFF is -1 as an Integer.
        ''' </summary>
        PwrDeviceUnspecified = &HFFFFFFFF
        D0 = 0
        D1 = 1
        D2 = 2
        D3 = 3
        D4 = 4
        PwrDeviceMaximum = 5
    End Enum

    ''' <summary>
    ''' The returned handle identifies the requirement and is what ReleasePowerRequirement later
    ''' takes.
    ''' </summary>
    Public Declare Function SetPowerRequirement Lib "coredll.dll" ( _
                            <MarshalAs(UnmanagedType.VBByRefStr)> ByRef pvDevice As String, _
                            ByVal DeviceState As PowerState, _
                            ByVal DeviceFlags As Integer, _
                            ByVal pvSystemState As IntPtr, _
                            ByVal StateFlags As Integer) As IntPtr

    Public Declare Function ReleasePowerRequirement Lib "coredll.dll" _
                            (ByVal handle As IntPtr) As Integer

    Private handle As IntPtr

    ''' <summary>
    ''' Requests state D1 for the device; the handle is kept for Release.
    ''' </summary>
    Public Sub Activate()
        Me.handle = SetPowerRequirement("BKL1:", PowerState.D1, _
                                     1, IntPtr.Zero, 0)
    End Sub

    Public Sub Release()
        ' Zeroing the handle after releasing makes a second Release call do nothing.
        If Me.handle.ToInt32 <> 0 Then
            Dim result As Integer
            result = ReleasePowerRequirement(Me.handle)
            Me.handle = IntPtr.Zero
        End If
    End Sub

End Class
