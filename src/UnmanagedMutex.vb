' Declares Windows CE coredll.dll functions for local memory, named events and waiting on several
' handles through platform invoke. LocalAlloc and LocalFree are bound by export ordinal rather
' than by name. SetEvent and ResetEvent are built on EventModify, each passing its own function
' code, so callers get the usual event operations.
Imports System.Runtime.InteropServices

Module UnmanagedMutex

    Public Declare Function LocalAlloc Lib "coredll.dll" Alias "#33" (ByVal flags As Integer, ByVal byteCount As Integer) As IntPtr
    Public Declare Function LocalFree Lib "coredll.dll" Alias "#36" (ByVal hMem As IntPtr) As IntPtr
    Public Const LMEM_ZEROINIT As Integer = &H40

    ''' <summary>
    ''' The name goes as a plain wide string: Mono cannot pass Nothing the Visual Basic way.
    ''' </summary>
    Public Declare Unicode Function CreateEvent Lib "coredll.dll" _
            (ByVal lpEventAttributes As IntPtr, _
             ByVal bManualReset As Integer, _
             ByVal bInitialState As Integer, _
             <MarshalAs(UnmanagedType.LPWStr)> ByVal lpName As String) As IntPtr


    Private Declare Unicode Function EventModify Lib "coredll.dll" _
            (ByVal hHandle As IntPtr, _
             ByVal dwFunc As Integer) As Integer

    ''' <summary>
    ''' As an Integer, &amp;HFFFFFFFF is -1, the value WaitForMultipleObjects returns on failure.
    ''' </summary>
    Public Const waitFailed As Integer = &HFFFFFFFF

    ''' <summary>
    ''' lpHandles points to a native array of nCount handles rather than a managed array, so callers
    ''' must build that block in unmanaged memory.
    ''' </summary>
    Declare Unicode Function WaitForMultipleObjects Lib "coredll.dll" _
            (ByVal nCount As Integer, _
             ByVal lpHandles As IntPtr, _
             ByVal fWaitAll As Integer, _
             ByVal dwMilliseconds As Integer) As Integer

    Declare Unicode Function CloseHandle Lib "coredll.dll" _
            (ByVal hObject As IntPtr) As Integer

    Public Function SetEvent(ByVal hHandle As IntPtr) As Integer
        ' Function code that makes EventModify set the event.
        Dim dwFunc As Integer = 3
        Return EventModify(hHandle, dwFunc)
    End Function

    Public Function ResetEvent(ByVal hHandle As IntPtr) As Integer
        ' Function code that makes EventModify reset the event.
        Dim dwFunc As Integer = 2
        Return EventModify(hHandle, dwFunc)
    End Function
End Module
