''' <summary>
''' Three LED states as unsigned 32-bit codes: off, on and blinking.
''' </summary>
Public Enum NotifyLedStatus As UInt32
    OFF = 0
    [ON] = 1
    BLINK = 2
End Enum
