Module Constants
    'Main Program Constants
    ' ReSharper disable InconsistentNaming
    Public Const MIN_ZOOM As Integer = 0
    Public Const MAX_ZOOM As Integer = 19    ' ReSharper restore InconsistentNaming
End Module
