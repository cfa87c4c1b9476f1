''' <summary>
''' The setupapi calls that HIDClass uses to list the HID interfaces. "setupapi" has no ".dll":
''' Windows loads setupapi.dll, Mono loads libsetupapi.so.
''' </summary>
Module DeviceManagementApiDeclarations
    ''' <summary>
    ''' Passed together (&amp;H12) to SetupDiGetClassDevs: list only interfaces of the given class
    ''' GUID whose devices are present now.
    ''' </summary>
    Public Const DIGCF_PRESENT As Integer = &H2
    Public Const DIGCF_DEVICEINTERFACE As Integer = &H10

    <StructLayout(LayoutKind.Sequential)>
    Public Structure SP_DEVICE_INTERFACE_DATA
        Public cbSize As Integer
        Public InterfaceClassGuid As Guid
        Public Flags As Integer
        Public Reserved As IntPtr
    End Structure

    <StructLayout(LayoutKind.Sequential)>
    Public Structure SP_DEVICE_INTERFACE_DETAIL_DATA
        Public cbSize As Integer
        Public DevicePath As String
    End Structure

    ''' <summary>
    ''' Gives INVALID_HANDLE_VALUE on failure, and a list that must be freed with
    ''' SetupDiDestroyDeviceInfoList once enumeration ends.
    ''' </summary>
    Public Declare Auto Function SetupDiGetClassDevs Lib "setupapi" (ByRef ClassGuid As Guid, ByVal Enumerator As IntPtr, ByVal hwndParent As IntPtr, ByVal Flags As Integer) As IntPtr
    ''' <summary>
    ''' Called with MemberIndex 0, 1, 2 and so on until it returns False past the last interface;
    ''' cbSize must hold the structure's size before each call.
    ''' </summary>
    Public Declare Function SetupDiEnumDeviceInterfaces Lib "setupapi" (ByVal DeviceInfoSet As IntPtr, ByVal DeviceInfoData As IntPtr, ByRef InterfaceClassGuid As Guid, ByVal MemberIndex As Integer, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA) As Boolean
    ''' <summary>
    ''' Called first with a null buffer and size 0 to learn RequiredSize (that call returns False),
    ''' then again with a buffer of that size.
    ''' </summary>
    Public Declare Auto Function SetupDiGetDeviceInterfaceDetail Lib "setupapi" (ByVal DeviceInfoSet As IntPtr, ByRef DeviceInterfaceData As SP_DEVICE_INTERFACE_DATA, ByVal DeviceInterfaceDetailData As IntPtr, ByVal DeviceInterfaceDetailDataSize As Integer, ByRef RequiredSize As Integer, ByVal DeviceInfoData As IntPtr) As Boolean
    Public Declare Function SetupDiDestroyDeviceInfoList Lib "setupapi" (ByVal DeviceInfoSet As IntPtr) As Boolean
End Module
