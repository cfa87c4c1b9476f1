''' <summary>
''' The hid calls and structures that HIDClass uses. "hid" has no ".dll": Windows loads hid.dll,
''' Mono loads libhid.so. Report buffers are passed as their first byte, by reference.
''' </summary>
Module HidApiDeclarations
    ''' <summary>
    ''' Size must be set to the structure's size before HidD_GetAttributes, which then fills the
    ''' vendor, product and version numbers.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure HIDD_ATTRIBUTES
        Public Size As Integer
        Public VendorID As UShort
        Public ProductID As UShort
        Public VersionNumber As UShort
    End Structure

    ''' <summary>
    ''' The report byte lengths include the report ID byte, so report buffers are sized straight
    ''' from them.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure HIDP_CAPS
        Public Usage As Short
        Public UsagePage As Short
        Public InputReportByteLength As Short
        Public OutputReportByteLength As Short
        Public FeatureReportByteLength As Short
        ''' <summary>
        ''' Must marshal as 17 inline Shorts, as in the Win32 USHORT Reserved[17]; without SizeConst
        ''' every count after it would be read from the wrong offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=17)> Public Reserved() As Short
        Public NumberLinkCollectionNodes As Short
        Public NumberInputButtonCaps As Short
        Public NumberInputValueCaps As Short
        Public NumberInputDataIndices As Short
        Public NumberOutputButtonCaps As Short
        Public NumberOutputValueCaps As Short
        Public NumberOutputDataIndices As Short
        Public NumberFeatureButtonCaps As Short
        Public NumberFeatureValueCaps As Short
        Public NumberFeatureDataIndices As Short
    End Structure

    ''' <summary>
    ''' The GUID passed to SetupDiGetClassDevs and SetupDiEnumDeviceInterfaces to list HID
    ''' interfaces.
    ''' </summary>
    Public Declare Sub HidD_GetHidGuid Lib "hid" (ByRef HidGuid As Guid)
    Public Declare Function HidD_GetAttributes Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef Attributes As HIDD_ATTRIBUTES) As Boolean
    ''' <summary>
    ''' The preparsed data is allocated by hid and must be released with HidD_FreePreparsedData
    ''' after HidP_GetCaps has read it.
    ''' </summary>
    Public Declare Function HidD_GetPreparsedData Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef PreparsedData As IntPtr) As Boolean
    Public Declare Function HidD_FreePreparsedData Lib "hid" (ByVal PreparsedData As IntPtr) As Boolean
    ''' <summary>
    ''' Returns an NTSTATUS, not a BOOL: success is HIDP_STATUS_SUCCESS, &amp;H110000, so comparing
    ''' against 0 or True would treat success as failure.
    ''' </summary>
    Public Declare Function HidP_GetCaps Lib "hid" (ByVal PreparsedData As IntPtr, ByRef Capabilities As HIDP_CAPS) As Integer
    ''' <summary>
    ''' Discards the input reports already buffered for the handle.
    ''' </summary>
    Public Declare Function HidD_FlushQueue Lib "hid" (ByVal HidDeviceObject As IntPtr) As Boolean
    ''' <summary>
    ''' The callee writes ReportBufferLength bytes from the first byte's address, so the length must
    ''' not exceed the array from that element; on entry that byte holds the report ID.
    ''' </summary>
    Public Declare Function HidD_GetFeature Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef lpReportBuffer As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Public Declare Function HidD_SetFeature Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef lpReportBuffer As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Public Declare Function HidD_GetInputReport Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef lpReportBuffer As Byte, ByVal ReportBufferLength As Integer) As Boolean
    Public Declare Function HidD_SetOutputReport Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef lpReportBuffer As Byte, ByVal ReportBufferLength As Integer) As Boolean
    ''' <summary>
    ''' The strings come back as null-terminated UTF-16, two bytes per character.
    ''' </summary>
    Public Declare Function HidD_GetManufacturerString Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef Buffer As Byte, ByVal BufferLength As Integer) As Boolean
    Public Declare Function HidD_GetProductString Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef Buffer As Byte, ByVal BufferLength As Integer) As Boolean
    Public Declare Function HidD_GetSerialNumberString Lib "hid" (ByVal HidDeviceObject As IntPtr, ByRef Buffer As Byte, ByVal BufferLength As Integer) As Boolean
End Module
