''' <summary>
''' The kernel32 file, event and handle calls that HIDClass uses to reach the HID device.
''' "kernel32" has no ".dll": Windows loads kernel32.dll, Mono loads libkernel32.so.
''' </summary>
Module FileIOApiDeclarations
    ''' <summary>
    ''' Results of WaitForSingleObject: 0 when the event was signalled, &amp;H102 when the wait
    ''' timed out.
    ''' </summary>
    Public Const WAIT_OBJECT_0 As Integer = 0
    Public Const WAIT_TIMEOUT As Integer = &H102
    ' What CreateFile returns when it fails.
    Public ReadOnly INVALID_HANDLE_VALUE As New IntPtr(-1)

    ''' <summary>
    ''' Same field order as the Win32 OVERLAPPED; hEvent is signalled when an overlapped read
    ''' completes, and ReadFile takes the structure as an IntPtr, so it must sit in memory that
    ''' stays put until then.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure OVERLAPPED
        Public Internal As IntPtr
        Public InternalHigh As IntPtr
        Public Offset As Integer
        Public OffsetHigh As Integer
        Public hEvent As IntPtr
    End Structure

    Public Enum EFileAccess As Integer
        ''' <summary>
        ''' &amp;H80000000 is a negative Integer in VB, but the bits passed are the ones CreateFile
        ''' expects.
        ''' </summary>
        GENERIC_READ = &H80000000
        GENERIC_WRITE = &H40000000
    End Enum

    Public Enum EFileShare As Integer
        FILE_SHARE_READ = 1
        FILE_SHARE_WRITE = 2
    End Enum

    Public Enum ECreationDisposition As Integer
        OPEN_EXISTING = 3
    End Enum

    Public Enum EFileAttributes As Integer
        ''' <summary>
        ''' A handle opened with this makes ReadFile return at once while the read is still pending;
        ''' completion is then awaited on the OVERLAPPED event.
        ''' </summary>
        FILE_FLAG_OVERLAPPED = &H40000000
    End Enum

    ''' <summary>
    ''' Opens the device path from SetupDiGetDeviceInterfaceDetail; on failure it returns
    ''' INVALID_HANDLE_VALUE, not zero.
    ''' </summary>
    Public Declare Auto Function CreateFile Lib "kernel32" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As IntPtr, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As IntPtr) As IntPtr

    ''' <summary>
    ''' Returns a Win32 BOOL as Integer: 0 means failure, or for an overlapped handle often just a
    ''' pending read.
    ''' </summary>
    Public Declare Function ReadFile Lib "kernel32" (ByVal hFile As IntPtr, ByVal lpBuffer As IntPtr, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As IntPtr) As Integer

    Public Declare Function WriteFile Lib "kernel32" (ByVal hFile As IntPtr, ByVal lpBuffer() As Byte, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Boolean

    Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As IntPtr, ByVal dwMilliseconds As Integer) As Integer

    ''' <summary>
    ''' With lpName Nothing the event is unnamed; bManualReset decides whether it stays signalled
    ''' until reset.
    ''' </summary>
    Public Declare Auto Function CreateEvent Lib "kernel32" (ByVal lpEventAttributes As IntPtr, ByVal bManualReset As Boolean, ByVal bInitialState As Boolean, ByVal lpName As String) As IntPtr

    ''' <summary>
    ''' Frees both file and event handles; each handle is closed once.
    ''' </summary>
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As IntPtr) As Boolean
End Module
