' Opens and talks to a single USB HID device, chosen by vendor and product ID, through Win32 HID,
' SetupAPI and file I/O calls wrapped in the declaration classes. OpenHID parses the IDs and calls
' FindTheHid. FindTheHid walks the HID interface paths, opens the first device whose IDs match,
' reads its capabilities, opens a separate overlapped read handle and a blocking write handle, and
' sizes the shared Output, Input and Feature buffers from the report lengths. Interrupt reads and
' writes use ReadHandle and WriteHandle. Feature, string and control-transfer calls use HIDHandle.
' The String variants turn space-separated hex text into bytes and back. A failed write, a read
' timeout or CloseAllHandles clears DeviceDetected, and the next CheckDeviceDetected then
' enumerates the devices again.
Imports System.Runtime.InteropServices

Public Class HIDClass
    Private DeviceNotificationHandle As IntPtr = IntPtr.Zero
    Private PrarentWndHandle As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' Opened with zero access rights in FindTheHid and used for attribute, string, feature and
    ''' control-transfer calls, while ReadFile and WriteFile go through ReadHandle and WriteHandle
    ''' instead.
    ''' </summary>
    Private HIDHandle As IntPtr
    Private HIDUsage As String
    Private MyDevicePathName As String

    ''' <summary>
    ''' After a read, only hEvent of this managed copy is used. The kernel updates the unmanaged
    ''' copy at InputReport_OverlappedMemory, which is allocated on the first read and freed in
    ''' Finalize.
    ''' </summary>
    Private InputReport_Overlapped As FileIOApiDeclarations.OVERLAPPED
    Private InputReport_OverlappedMemory As IntPtr = IntPtr.Zero
    ''' <summary>
    ''' ReadHandle is opened with FILE_FLAG_OVERLAPPED so a read can time out. WriteHandle is opened
    ''' without it, so WriteFile blocks until the report is sent.
    ''' </summary>
    Private ReadHandle As IntPtr
    Private WriteHandle As IntPtr

    ''' <summary>
    ''' Set by OpenHID and compared with HidD_GetAttributes results in FindTheHid.
    ''' </summary>
    Private MyVendorID As UInt16
    Private MyProductID As UInt16

    ''' <summary>
    ''' Stays zeroed until a device is found, so the length getters return 0 and the transfer
    ''' methods skip their write or read until then.
    ''' </summary>
    Private Capabilities As HidApiDeclarations.HIDP_CAPS
    Private DeviceAttributes As HidApiDeclarations.HIDD_ATTRIBUTES

    Private DeviceDetected As Boolean = False
    ''' <summary>
    ''' These start as 2-byte placeholders. FindTheHid reallocates each one to the matching report
    ''' length from Capabilities, and CloseHID puts the placeholders back. Byte 0 of OutputBuffer
    ''' and InputBuffer holds the report ID, while FeatureReportBuffer is passed whole, ID included.
    ''' </summary>
    Private OutputBuffer(1) As Byte
    Private InputBuffer(1) As Byte
    Private FeatureReportBuffer(1) As Byte

    ''' <summary>
    ''' Releases the unmanaged handles when the object is collected without CloseHID having been
    ''' called, and the OVERLAPPED that HID_InputReport hands to the kernel.
    ''' </summary>
    Protected Overrides Sub Finalize()
        CloseHID()
        ' FreeHGlobal does nothing for IntPtr.Zero, so this is harmless when no read ever
        ' allocated the OVERLAPPED memory.
        Marshal.FreeHGlobal(InputReport_OverlappedMemory)
    End Sub

    ''' <summary>
    ''' Returns a name and one comma-separated entry per exposed method, each entry beginning with
    ''' the name of a public method of this class. Numeric fields such as 1000 match the default
    ''' values of the optional timeout parameters.
    ''' </summary>
    Public Shared Sub GetAddinDescription(ByRef Name As String, ByRef listDescribe As String())
        Name = "HID通信"
        listDescribe = {
            "OpenHID,实例,打开HID,VID,,PID,,结果",
            "CloseHID,过程,关闭HID",
            "GetOutputLength,过程,获取发送包长,长度",
            "GetInputLength,过程,获取接收包长,长度",
            "GetFeatureLength,过程,获取特征包长,长度",
            "HID_GetManufacturerString,过程,制造商名,名称",
            "HID_GetProductString,过程,产品名,名称",
            "HID_GetSerialNumberString,过程,序列号,名称",
            "CheckDeviceDetected,过程,检测存在,强制,True,结果",
            "HID_DataTransfer,过程,交换数据,发送包,,接收包,,接收超时(ms),1000,结果",
            "HID_StringTransfer,过程,交换字符串,发送串,,接收串,,接收超时(ms),1000,结果",
            "HID_InputReport,过程,接收数据,接收包,,超时(ms),1000,长度",
            "HID_InputReportString,过程,接收字符串,超时(ms),1000,字符串",
            "HID_InFeatureReport,过程,接收特征数据,特征包,,长度",
            "HID_InFeatureReportString,过程,接收特征字符串,特征串",
            "HID_InputReportViaControlTransfer,过程,接收数据(控制),接收包,,长度",
            "HID_InputReportViaControlTransferString,过程,接收字符串(控制),接收串",
            "HID_OutputReport,过程,发送数据,发送包,,结果",
            "HID_OutputReportString,过程,发送字符串,发送串,,结果",
            "HID_OutFeatureReport,过程,发送特征数据,特征包,,结果",
            "HID_OutFeatureReportString,过程,发送特征字符串,特征串,,结果",
            "HID_OutputReportViaControlTransfer,过程,发送数据(控制),发送包,,结果",
            "HID_OutputReportViaControlTransferString,过程,发送字符串(控制),发送串,,结果"
            }
    End Sub

    ''' <summary>
    ''' The IDs are hex text without a prefix. OpenHID has no Try, so text that is not hex makes
    ''' CLng throw out of this method instead of returning False.
    ''' </summary>
    Public Function OpenHID(strMyVendorID As String, strMyproductID As String) As Boolean
        Dim MyVendorID_L As Long
        Dim MyProductID_L As Long

        ' For example, "1A2B" becomes &H1A2B = 6699, and "12345" becomes &H12345, which the mask
        ' below cuts to &H2345.
        MyVendorID_L = CLng("&H" & strMyVendorID)
        MyProductID_L = CLng("&H" & strMyproductID)
        ' Keep the low 16 bits of each ID.
        MyVendorID = CUShort(MyVendorID_L And &HFFFF)
        MyProductID = CUShort(MyProductID_L And &HFFFF)
        Return FindTheHid()
    End Function

    ''' <summary>
    ''' Besides closing every handle, this resets the three buffers to placeholders, so a later
    ''' FindTheHid must run again before any report method can transfer real data. Errors are
    ''' swallowed.
    ''' </summary>
    Public Sub CloseHID()
        Try
            CloseAllHandles()

            OutputBuffer = New Byte(1) {}
            InputBuffer = New Byte(1) {}
            FeatureReportBuffer = New Byte(1) {}

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' HidP_GetCaps report lengths count the report ID byte, so the payload is one byte shorter.
    ''' The copy code in the input and output methods relies on this.
    ''' </summary>
    Public Function GetOutputLength() As Integer
        Return Capabilities.OutputReportByteLength
    End Function
    Public Function GetInputLength() As Integer
        Return Capabilities.InputReportByteLength
    End Function
    Public Function GetFeatureLength() As Integer
        Return Capabilities.FeatureReportByteLength
    End Function

    ''' <summary>
    ''' Returns the device's manufacturer string, or "" when the call fails or HIDHandle is closed.
    ''' </summary>
    Public Function HID_GetManufacturerString() As String
        Dim DataString As Byte() = New Byte(256) {}
        Dim Result As String = ""
        ' The device returns UTF-16 text followed by NULs, and only the part before the first NUL
        ' is kept. For example, bytes 41 00 42 00 00 00 decode to "AB".
        If HidApiDeclarations.HidD_GetManufacturerString(HIDHandle, DataString(0), DataString.Length) Then Result = System.Text.Encoding.Unicode.GetString(DataString).Split(Chr(0))(0)
        Return Result
    End Function
    Public Function HID_GetProductString() As String
        Dim DataString As Byte() = New Byte(256) {}
        Dim Result As String = ""
        If HidApiDeclarations.HidD_GetProductString(HIDHandle, DataString(0), DataString.Length) Then Result = System.Text.Encoding.Unicode.GetString(DataString).Split(Chr(0))(0)
        Return Result
    End Function
    Public Function HID_GetSerialNumberString() As String
        Dim DataString As Byte() = New Byte(256) {}
        Dim Result As String = ""
        If HidApiDeclarations.HidD_GetSerialNumberString(HIDHandle, DataString(0), DataString.Length) Then Result = System.Text.Encoding.Unicode.GetString(DataString).Split(Chr(0))(0)
        Return Result
    End Function

    ''' <summary>
    ''' Without Force, the device is enumerated again only after a loss has cleared DeviceDetected.
    ''' Force closes the open handles and searches even while a device is connected. In either case,
    ''' a failed search ends with every handle closed.
    ''' </summary>
    Public Function CheckDeviceDetected(Optional ByVal Force As Boolean = False) As Boolean
        If (Not DeviceDetected Or Force) Then
            CloseAllHandles()
            FindTheHid()
        End If
        If Not DeviceDetected Then
            CloseAllHandles()
            Return False
        End If
        Return True
    End Function

    Public Function HID_DataTransfer(ByRef SendBuffer As Byte(),
                                     ByRef RecvBuffer As Byte(),
                                     Optional ByVal RecvTimeOut As Integer = 1000) As Boolean
        '
        '   可确定数据是否来同一个数据包？
        '   局限性：可能读到别人的输入数据
        '
        Dim ReturnOK As Boolean = False
        Try
            If CheckDeviceDetected() Then

                ' A device with no output report never sets ReturnOK, so the read below is skipped
                ' and the call returns False.
                If 0 < Capabilities.OutputReportByteLength Then
                    ReturnOK = HID_OutputReport(SendBuffer)
                End If

                If 0 < Capabilities.InputReportByteLength AndAlso ReturnOK Then
                    ' The write alone is no success: a reply must come back.
                    ReturnOK = False
                    If HID_InputReport(RecvBuffer, RecvTimeOut) > 0 Then
                        ReturnOK = True
                    End If
                End If
            End If

        Catch ex As Exception
            ReturnOK = False
        End Try
        Return ReturnOK
    End Function

    ''' <summary>
    ''' Like HID_DataTransfer, but SendStr is hex text such as "01 02 FF". Malformed text makes
    ''' HexStringToBytes return Nothing, HID_OutputReport then catches the failure and returns
    ''' False, and RecvStr stays "".
    ''' </summary>
    Public Function HID_StringTransfer(ByRef SendStr As String,
                                        ByRef RecvStr As String,
                                        Optional ByVal RecvTimeOut As Integer = 1000) As Boolean
        Dim ReturnOK As Boolean = False
        Dim BytesRet As Integer = 0
        '   将字符转换成字节
        Dim SendBuffer As Byte() = HexStringToBytes(SendStr, " ")
        ' The receive buffer is always 257 bytes, so RecvStr formats all 257 bytes. Positions past
        ' the received payload stay 00 because HID_InputReport clears the buffer first.
        Dim RecvBuffer As Byte() = New Byte(256) {}
        BytesRet = 0
        RecvStr = ""
        Try
            If CheckDeviceDetected() Then
                If 0 < Capabilities.OutputReportByteLength Then
                    ReturnOK = HID_OutputReport(SendBuffer)
                End If

                If 0 < Capabilities.InputReportByteLength AndAlso ReturnOK Then
                    ReturnOK = False
                    BytesRet = HID_InputReport(RecvBuffer, RecvTimeOut)
                    If 0 < BytesRet Then
                        ' Each byte becomes two upper-case hex digits followed by a space, so {10,
                        ' 255} gives "0A FF ".
                        RecvStr = BytesToFormatString(RecvBuffer, "X2", "", " ")

                        ReturnOK = True
                    End If
                End If
            End If

        Catch ex As Exception
            ReturnOK = False

        End Try
        Return ReturnOK
    End Function

    '
    '   接收数据,输入输出缓冲区都需要改
    '
    Public Function HID_InputReport(ByRef RecvBuffer As Byte(),
                                    Optional ByVal pTimeOut As Integer = 1000) As Integer

        Dim bytesRead As Integer

        Dim success As Boolean = False
        Dim returnValue As Integer
        Dim PinnedInputBuffer As GCHandle

        ' Receives one input report through the overlapped read handle and copies its payload,
        ' without the report ID, into RecvBuffer. It returns the number of bytes copied, or 0 on
        ' timeout, failure or exception. RecvBuffer is cleared first, so a failed read leaves it
        ' all zero.
        Array.Clear(RecvBuffer, 0, RecvBuffer.Length)
        Try
            If InputReport_Overlapped.hEvent = IntPtr.Zero Then
                ' The event is created on the first read and again after CloseAllHandles has
                ' closed it and reset hEvent to zero.
                PrepareForOverlappedInputReport()
            End If
            ' ReadHandle was opened with FILE_FLAG_OVERLAPPED, so ReadFile returns at once; only
            ' the wait below decides whether a report arrived. InputBuffer holds the full report
            ' with the report ID in byte 0. The kernel fills it and the OVERLAPPED after ReadFile
            ' has returned, so InputBuffer stays pinned until the wait is over (a timeout closes
            ' the handles, which cancels the read), and the OVERLAPPED lies in unmanaged memory.
            PinnedInputBuffer = GCHandle.Alloc(InputBuffer, GCHandleType.Pinned)
            ' The OVERLAPPED block is allocated once and reused by later reads. StructureToPtr
            ' copies the current managed fields, including the live hEvent, into it before each
            ' ReadFile.
            If InputReport_OverlappedMemory = IntPtr.Zero Then InputReport_OverlappedMemory = Marshal.AllocHGlobal(Marshal.SizeOf(InputReport_Overlapped))
            Marshal.StructureToPtr(InputReport_Overlapped, InputReport_OverlappedMemory, False)
            returnValue = FileIOApiDeclarations.ReadFile(ReadHandle, PinnedInputBuffer.AddrOfPinnedObject(), Capabilities.InputReportByteLength, bytesRead, InputReport_OverlappedMemory)

            ' The return value of ReadFile is overwritten here. The wait on the auto-reset event
            ' decides the outcome, and pTimeOut is in milliseconds.
            returnValue = FileIOApiDeclarations.WaitForSingleObject(InputReport_Overlapped.hEvent, pTimeOut)

            Select Case returnValue
                Case FileIOApiDeclarations.WAIT_OBJECT_0
                    success = True
                Case FileIOApiDeclarations.WAIT_TIMEOUT
                    ' A timeout is treated like a lost device: the handles are closed, which also
                    ' ends the pending read before the buffer is unpinned, and the next
                    ' CheckDeviceDetected searches again.
                    CloseAllHandles()
                    DeviceDetected = False

                Case Else
                    CloseAllHandles()
                    DeviceDetected = False

            End Select

            If success Then
                Dim ReadLenth = RecvBuffer.Length
                ' The copy is capped at the payload size. For example, with InputReportByteLength
                ' 65, a 64-byte or larger RecvBuffer receives bytes 1..64, and a 10-byte
                ' RecvBuffer receives bytes 1..10. The count is the copy size, not the number of
                ' bytes ReadFile reported.
                If ReadLenth > Capabilities.InputReportByteLength - 1 Then
                    ReadLenth = Capabilities.InputReportByteLength - 1
                End If
                Array.Copy(InputBuffer, 1, RecvBuffer, 0, ReadLenth)

                Return ReadLenth
            End If

        Catch ex As Exception
        Finally
            ' The buffer is unpinned on every path, including a successful return and an
            ' exception.
            If PinnedInputBuffer.IsAllocated Then PinnedInputBuffer.Free()
        End Try
        Return 0

    End Function

    Public Function HID_InputReportString(Optional ByVal pTimeOut As Integer = 1000) As String
        Dim returnValue As Integer
        ' The upper bound of InputReportByteLength - 2 gives exactly one payload's worth of bytes,
        ' for example 64 for a 65-byte report. On a failed read the text is all "00 ", because the
        ' buffer was cleared.
        Dim InputReportBuffer As Byte() = New Byte(Capabilities.InputReportByteLength - 2) {}
        returnValue = 0
        Dim InputReportString As String = ""

        returnValue = HID_InputReport(InputReportBuffer, pTimeOut)
        InputReportString = BytesToFormatString(InputReportBuffer, "X2", "", " ")
        Return InputReportString
    End Function

    '
    '   接收特征数据
    '
    Public Function HID_InFeatureReport(ByRef RecvBuffer As Byte()) As Integer

        Dim success As Boolean
        Try
            ' HidD_GetFeature is given the report length. The ID for the report requested sits in
            ' FeatureReportBuffer(0): after FindTheHid's reallocation or an Array.Clear in
            ' HID_OutFeatureReport, that byte is 0.
            success = HidApiDeclarations.HidD_GetFeature(HIDHandle, FeatureReportBuffer(0), Capabilities.FeatureReportByteLength)

            If success Then

                Dim ReadLenth = RecvBuffer.Length
                ' Unlike input reports, the whole feature report, including byte 0, is copied. For
                ' example, a 9-byte feature report into a 4-byte RecvBuffer copies bytes 0..3 and
                ' returns 4.
                If ReadLenth > Capabilities.FeatureReportByteLength Then
                    ReadLenth = Capabilities.FeatureReportByteLength
                End If
                Array.Copy(FeatureReportBuffer, RecvBuffer, ReadLenth)

                Return ReadLenth

            End If

        Catch ex As Exception

        End Try

        Return 0
    End Function

    Public Function HID_InFeatureReportString() As String
        Dim returnValue As Integer
        ' The buffer is as long as the whole feature report, ID byte included, because
        ' HID_InFeatureReport copies from byte 0.
        Dim InFeatureReportBuffer As Byte() = New Byte(Capabilities.FeatureReportByteLength - 1) {}
        returnValue = 0
        Dim InFeatureReportString As String = ""

        returnValue = HID_InFeatureReport(InFeatureReportBuffer)
        InFeatureReportString = BytesToFormatString(InFeatureReportBuffer, "X2", "", " ")
        Return InFeatureReportString
    End Function

    Public Function HID_InputReportViaControlTransfer(ByRef RecvBuffer As Byte()) As Integer

        ' Returns the requested input report using a control transfer.
        '
        ' NOTE:   Because all devices must implement the control pipe, control transfers 
        '			should work with all USB-connected HID devices. It defines a standard 
        '			control transfer for reading an input report without needing to know
        '			the device's endpoints. 
        '
        '			But, control transfers are relatively slow. And, some systems, such as
        '			WinXP SP2 and later, Vista, and Windows 7, can block access to control
        '			transfers for HID-client drivers (but not other drivers) to improve 
        '			system security.
        Dim success As Boolean
        Try
            ' This uses HIDHandle rather than ReadHandle, so the request goes over the control
            ' pipe. InputBuffer is shared with HID_InputReport, and its byte 0 holds the report
            ' ID.
            success = HidApiDeclarations.HidD_GetInputReport(HIDHandle,
                                                        InputBuffer(0), Capabilities.InputReportByteLength)

            If success Then

                Dim ReadLenth = RecvBuffer.Length
                ' The cap matches HID_InputReport, so both paths return payload bytes starting
                ' after the report ID.
                If ReadLenth > Capabilities.InputReportByteLength - 1 Then
                    ReadLenth = Capabilities.InputReportByteLength - 1
                End If
                Array.Copy(InputBuffer, 1, RecvBuffer, 0, ReadLenth)

                Return ReadLenth
            End If
        Catch ex As Exception
        End Try
        Return 0
    End Function
    '' <summary>
    '' Returns the requested input report using a control transfer.
    '' </summary>
    Public Function HID_InputReportViaControlTransferString() As String
        Dim returnValue As Integer
        ' The buffer is one byte longer than the copied payload, so the formatted text ends with
        ' an extra "00 ".
        Dim InputControlTransferBuffer As Byte() = New Byte(Capabilities.InputReportByteLength - 1) {}
        returnValue = 0
        Dim InputControlTransferString As String = ""

        returnValue = HID_InputReportViaControlTransfer(InputControlTransferBuffer)
        InputControlTransferString = BytesToFormatString(InputControlTransferBuffer, "X2", "", " ")
        Return InputControlTransferString
    End Function

    ''' <summary>
    ''' Sends one output report through the blocking write handle. The caller supplies only the
    ''' payload, and byte 0 is forced to report ID 0.
    ''' </summary>
    Public Function HID_OutputReport(ByRef SendBuffer As Byte()) As Boolean
        '
        '   设置输出缓冲
        '   第一个字节为报告ID，如果没有ID，则用0
        '
        Dim BytesUsed As Integer
        Dim success As Boolean = False

        Dim NULL_HANDLE As IntPtr
        Try

            ' The payload is cut to OutputReportByteLength - 1 bytes. OutputBuffer is cleared
            ' first, so bytes past a short SendBuffer are sent as 0.
            BytesUsed = SendBuffer.Length
            If BytesUsed > Capabilities.OutputReportByteLength - 1 Then
                BytesUsed = Capabilities.OutputReportByteLength - 1
            End If
            Array.Clear(OutputBuffer, 0, OutputBuffer.Length)
            Array.Copy(SendBuffer, 0,
                        OutputBuffer,  ' first byte is report ID
                        1,
                        BytesUsed)

            ' For example, with OutputReportByteLength 9 and SendBuffer {1, 2, 3}, the bytes
            ' written are {0, 1, 2, 3, 0, 0, 0, 0, 0}. The full report length is always written,
            ' however short SendBuffer is.
            OutputBuffer(0) = 0
            BytesUsed = 0

            ' The last argument is a zero pointer, so no OVERLAPPED is used. This matches
            ' WriteHandle having been opened without the overlapped flag.
            success = FileIOApiDeclarations.WriteFile(WriteHandle,
                                                OutputBuffer,
                                                Capabilities.OutputReportByteLength,
                                                BytesUsed,
                                                NULL_HANDLE)

            '   失败则认为设备已丢失
            If Not success Then
                '通信失败
                CloseAllHandles()
                ' The next CheckDeviceDetected sees the cleared flag and enumerates again. If
                ' SendBuffer is Nothing, the failure is caught and the method returns False
                ' without closing anything.
                DeviceDetected = False
            End If

        Catch ex As Exception
        End Try

        Return success
    End Function
    Public Function HID_OutputReportString(ByRef SendStr As String) As Boolean
        Dim SendBuffer As Byte() = HexStringToBytes(SendStr, " ")
        Return HID_OutputReport(SendBuffer)
    End Function
    '
    '   向具有特征报告ID的HID设备发送数据
    '
    Public Function HID_OutFeatureReport(ByRef SendBuffer As Byte()) As Boolean

        Dim success As Boolean = False
        Try

            ' Unlike the output methods, SendBuffer is copied from index 0, so the caller must put
            ' the feature report ID in SendBuffer(0). For example, {3, 10} with a 4-byte feature
            ' report sends {3, 10, 0, 0}.
            Dim nBytesUsed As Integer = SendBuffer.Length

            If nBytesUsed > Capabilities.FeatureReportByteLength Then
                nBytesUsed = Capabilities.FeatureReportByteLength
            End If
            Array.Clear(FeatureReportBuffer, 0, FeatureReportBuffer.Length)
            Array.Copy(SendBuffer, FeatureReportBuffer, nBytesUsed)

            success = HidApiDeclarations.HidD_SetFeature(HIDHandle, FeatureReportBuffer(0),
                                      Capabilities.FeatureReportByteLength)

        Catch ex As Exception
        End Try

        Return success
    End Function
    Public Function HID_OutFeatureReportString(ByRef SendStr As String) As Boolean
        Dim SendBuffer As Byte() = HexStringToBytes(SendStr, " ")
        Return HID_OutFeatureReport(SendBuffer)
    End Function

    Public Function HID_OutputReportViaControlTransfer(ByRef SendBuffer As Byte()) As Boolean

        Dim success As Boolean = False
        Try

            Dim nBytesUsed As Integer = SendBuffer.Length
            If nBytesUsed > Capabilities.OutputReportByteLength - 1 Then
                nBytesUsed = Capabilities.OutputReportByteLength - 1
            End If

            ' Byte 0 is left at 0 by the clear, so report ID 0 is sent, as in HID_OutputReport. A
            ' failure here does not clear DeviceDetected.
            Array.Clear(OutputBuffer, 0, OutputBuffer.Length)
            Array.Copy(SendBuffer, 0,
                        OutputBuffer,  ' first byte is report ID
                        1, nBytesUsed)


            success = HidApiDeclarations.HidD_SetOutputReport(HIDHandle, OutputBuffer(0),
                                   Capabilities.OutputReportByteLength)


        Catch ex As Exception
        End Try

        Return success

    End Function
    Public Function HID_OutputReportViaControlTransferString(ByRef SendStr As String) As Boolean
        Dim SendBuffer As Byte() = HexStringToBytes(SendStr, " ")
        Return HID_OutputReportViaControlTransfer(SendBuffer)
    End Function

    ''' <summary>
    ''' Closes every open handle, including the read event, and marks the device as gone. Each
    ''' handle is zeroed after closing, so repeated calls are harmless. Zeroing hEvent makes the
    ''' next HID_InputReport create a new event.
    ''' </summary>
    Public Sub CloseAllHandles()
        DeviceDetected = False
        If HIDHandle <> IntPtr.Zero Then
            FileIOApiDeclarations.CloseHandle(HIDHandle)
            HIDHandle = IntPtr.Zero
        End If

        If ReadHandle <> IntPtr.Zero Then
            FileIOApiDeclarations.CloseHandle(ReadHandle)
            ReadHandle = IntPtr.Zero

        End If
        If WriteHandle <> IntPtr.Zero Then
            FileIOApiDeclarations.CloseHandle(WriteHandle)
            WriteHandle = IntPtr.Zero
        End If
        If InputReport_Overlapped.hEvent <> IntPtr.Zero Then
            FileIOApiDeclarations.CloseHandle(InputReport_Overlapped.hEvent)
            InputReport_Overlapped.hEvent = IntPtr.Zero

        End If

    End Sub

    ''' <summary>
    ''' Opens each enumerated HID path in turn until one reports the stored vendor and product IDs.
    ''' It then reads the device's capabilities, opens the read and write handles, and resizes the
    ''' shared buffers. It returns DeviceDetected, or False if anything throws.
    ''' </summary>
    Public Function FindTheHid() As Boolean
        Dim MemberIndex As Integer

        Dim DevicePathName(127) As String
        Dim myGuid As Guid
        Dim success As Boolean
        Try
            myGuid = Guid.Empty
            DeviceDetected = False

            ' Get the device interface GUID for HID devices.
            HidApiDeclarations.HidD_GetHidGuid(myGuid)

            success = FindDeviceFromGuid(myGuid, DevicePathName)
            If success Then
                MemberIndex = 0
                Do
                    ' Zero access rights are enough for HidD_GetAttributes and avoid failing on
                    ' devices that are already opened exclusively for reading or writing.
                    HIDHandle = FileIOApiDeclarations.CreateFile(DevicePathName(MemberIndex), 0, FileIOApiDeclarations.EFileShare.FILE_SHARE_READ Or FileIOApiDeclarations.EFileShare.FILE_SHARE_WRITE, IntPtr.Zero, FileIOApiDeclarations.ECreationDisposition.OPEN_EXISTING,
                        0,
                        IntPtr.Zero)

                    If HIDHandle <> IntPtr.Zero Then
                        DeviceAttributes.Size = Marshal.SizeOf(DeviceAttributes)

                        success = HidApiDeclarations.HidD_GetAttributes(HIDHandle, DeviceAttributes)

                        If success Then
                            ' The first path with both IDs matching wins, and its handle stays
                            ' open as HIDHandle. Handles to non-matching devices are closed and
                            ' cleared.
                            If (DeviceAttributes.VendorID = MyVendorID) And (DeviceAttributes.ProductID = MyProductID) Then
                                DeviceDetected = True
                                MyDevicePathName = DevicePathName(MemberIndex)
                            Else
                                DeviceDetected = False
                                success = FileIOApiDeclarations.CloseHandle(HIDHandle)
                                HIDHandle = IntPtr.Zero
                            End If
                        Else
                            DeviceDetected = False
                            success = FileIOApiDeclarations.CloseHandle(HIDHandle)
                            HIDHandle = IntPtr.Zero
                        End If
                    End If
                    ' The loop stops at the first match or after the last slot of the array, which
                    ' FindDeviceFromGuid has cut down to the paths it found.
                    MemberIndex = MemberIndex + 1
                Loop Until (DeviceDetected Or (MemberIndex = UBound(DevicePathName) + 1))
            End If

            If DeviceDetected Then

                Capabilities = GetDeviceCapabilities(HIDHandle)

                HIDUsage = GetHIDUsage(Capabilities)

                ' The read handle is overlapped so that HID_InputReport can wait with a timeout.
                ' If opening it fails, DeviceDetected becomes False, but the open HIDHandle is
                ' kept until CloseAllHandles runs.
                ReadHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, FileIOApiDeclarations.EFileAccess.GENERIC_READ, FileIOApiDeclarations.EFileShare.FILE_SHARE_READ Or FileIOApiDeclarations.EFileShare.FILE_SHARE_WRITE,
                                            IntPtr.Zero,
                                            FileIOApiDeclarations.ECreationDisposition.OPEN_EXISTING,
                                            FileIOApiDeclarations.EFileAttributes.FILE_FLAG_OVERLAPPED,
                                            IntPtr.Zero)

                If (ReadHandle = IntPtr.Zero Or ReadHandle = FileIOApiDeclarations.INVALID_HANDLE_VALUE) Then
                    ' Couldn't open the device.
                    DeviceDetected = False
                Else
                    WriteHandle = FileIOApiDeclarations.CreateFile(MyDevicePathName, FileIOApiDeclarations.EFileAccess.GENERIC_WRITE, FileIOApiDeclarations.EFileShare.FILE_SHARE_READ Or FileIOApiDeclarations.EFileShare.FILE_SHARE_WRITE,
                       IntPtr.Zero,
                       FileIOApiDeclarations.ECreationDisposition.OPEN_EXISTING,
                       0,
                       IntPtr.Zero)
                    ' Discards input reports the driver already buffered, so the first read
                    ' returns a report that arrives after opening.
                    FlushQueue()

                End If

                If DeviceDetected Then
                    '
                    '   准备HID字节流缓冲数组
                    '
                    If UBound(OutputBuffer) + 1 <> Capabilities.OutputReportByteLength Then
                        OutputBuffer = New Byte(Capabilities.OutputReportByteLength - 1) {}
                    End If
                    If UBound(InputBuffer) + 1 <> Capabilities.InputReportByteLength Then
                        InputBuffer = New Byte(Capabilities.InputReportByteLength - 1) {}
                    End If
                    If UBound(FeatureReportBuffer) + 1 <> Capabilities.FeatureReportByteLength Then
                        FeatureReportBuffer = New Byte(Capabilities.FeatureReportByteLength - 1) {}
                    End If

                End If
            Else
                ' There were no HID devices detected in the system.
            End If
            Return DeviceDetected
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Reads the report lengths and usage of the device behind hidHandle using its preparsed data.
    ''' </summary>
    Friend Function GetDeviceCapabilities(hidHandle As IntPtr) As HidApiDeclarations.HIDP_CAPS
        '   取指定的HID设备
        Dim PreparsedDataPointer As IntPtr = IntPtr.Zero
        Dim MyHidP_STATUS As Integer
        Dim success As Boolean

        Try
            '
            '   为每个容器对象获取HidD_GetPreparsedData并获取容器的能力
            '
            success = HidApiDeclarations.HidD_GetPreparsedData(hidHandle, PreparsedDataPointer)
            ' HidP_GetCaps is passed the Capabilities field itself, and that field is also the
            ' return value, so calling this also updates the field.
            MyHidP_STATUS = HidApiDeclarations.HidP_GetCaps(PreparsedDataPointer, Capabilities)

            If MyHidP_STATUS <> 0 Then
                success = HidApiDeclarations.HidD_FreePreparsedData(PreparsedDataPointer)
            End If
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return Capabilities
    End Function

    Friend Function GetHIDUsage(MyCapabilities As HidApiDeclarations.HIDP_CAPS) As String
        ' Returns a string naming the device's usage (mouse or keyboard).

        Dim Result As String = ""
        Try
            Dim UP As Integer
            ' The usage page is placed in the high byte. Generic Desktop page 1 with usage 2 gives
            ' 258 ("mouse"), and usage 6 gives 262 ("keyboard"). Any other value returns "".
            UP = MyCapabilities.UsagePage * 256 + MyCapabilities.Usage
            If UP = 258 Then Result = "mouse"
            If UP = 262 Then Result = "keyboard"
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return Result
    End Function


    '
    '   准备接收HID并行包数据，此过程需要调用API
    '
    Public Sub PrepareForOverlappedInputReport()
        Try

            ' The event is auto-reset (second argument False) and starts signaled. ReadFile resets
            ' it when the overlapped read begins, and a successful wait then consumes the signal.
            InputReport_Overlapped.hEvent = FileIOApiDeclarations.CreateEvent(IntPtr.Zero, False, True, "")
            InputReport_Overlapped.Offset = 0
            InputReport_Overlapped.OffsetHigh = 0
            InputReport_Overlapped.Internal = 0
            InputReport_Overlapped.InternalHigh = 0

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Uses a series of API calls to collect the device paths of the devices with the given interface GUID.
    ''' </summary>
    ''' <param name="myGuid">GUID to store GUID for HIDs.</param>
    ''' <param name="devicePathName">String to hold the device path.</param>
    ''' <returns>True if device successfully found.</returns>

    Private Shared Function FindDeviceFromGuid(myGuid As System.Guid, ByRef devicePathName As String()) As Boolean
        Dim bufferSize As Integer
        Dim detailDataBuffer As IntPtr
        Dim NoMoreItems As Boolean
        Dim pMyDeviceInterfaceDataIntPtr As IntPtr
        Dim mySp_device_interface_data As New DeviceManagementApiDeclarations.SP_DEVICE_INTERFACE_DATA()
        Dim myDeviceDetailData As DeviceManagementApiDeclarations.SP_DEVICE_INTERFACE_DETAIL_DATA
        Dim memberIndex As Integer
        Dim success As Boolean
        Dim cbSize As Integer
        Dim devicePathNameString As String
        Dim result As Boolean

        ' Fills devicePathName with the paths of present devices that expose the interface. It
        ' returns True if at least one path was read, and the SetupAPI list is destroyed before
        ' returning.
        Try
            ' hDevInfoSet contains information about the devices (if any) with the GUID device interface.
            pMyDeviceInterfaceDataIntPtr = DeviceManagementApiDeclarations.SetupDiGetClassDevs(myGuid, IntPtr.Zero, IntPtr.Zero, DeviceManagementApiDeclarations.DIGCF_PRESENT Or DeviceManagementApiDeclarations.DIGCF_DEVICEINTERFACE)

            result = False
            memberIndex = 0
            Do
                ' cbSize must be set before each enumeration call, or SetupDiEnumDeviceInterfaces
                ' rejects the structure.
                mySp_device_interface_data.cbSize = Marshal.SizeOf(mySp_device_interface_data)

                success = DeviceManagementApiDeclarations.SetupDiEnumDeviceInterfaces(
                   pMyDeviceInterfaceDataIntPtr,
                   0,
                   myGuid,
                   memberIndex,
                   mySp_device_interface_data)

                '  Find out if a device information set was retrieved.
                If (Not (success)) Then
                    ' Enumeration ends at the first index with no interface, so indexes 0..n-1 are
                    ' the n interfaces found.
                    NoMoreItems = True
                Else
                    '
                    '   准备获取缓冲
                    myDeviceDetailData = New DeviceManagementApiDeclarations.SP_DEVICE_INTERFACE_DETAIL_DATA()


                    ' The first call gets the required buffer size.
                    success = DeviceManagementApiDeclarations.SetupDiGetDeviceInterfaceDetail(pMyDeviceInterfaceDataIntPtr, mySp_device_interface_data, IntPtr.Zero, 0, bufferSize, IntPtr.Zero)

                    ' Store the structure's size.
                    myDeviceDetailData.cbSize = Marshal.SizeOf(myDeviceDetailData)

                    '   Allocate some unmanaged memory for those buffers.
                    detailDataBuffer = Marshal.AllocHGlobal(bufferSize)

                    '
                    '   Store cbSize in the first four bytes of the array.

                    If IntPtr.Size = 8 Then
                        ' The value stored is the fixed part of the detail structure as the API
                        ' expects it for the process's pointer size: 8 on 64-bit, and 4 +
                        ' SystemDefaultCharSize on 32-bit, which is 6 when the default character
                        ' size is 2.
                        cbSize = 8
                    Else
                        cbSize = 4 + Marshal.SystemDefaultCharSize
                    End If
                    ' The second SetupDiGetDeviceInterfaceDetail call writes the device path into
                    ' this buffer, right after the 4-byte cbSize field.
                    Marshal.WriteInt32(detailDataBuffer, cbSize)

                    '   Call SetupDiGetDeviceInterfaceDetail again.
                    '   This time, pass a pointer to DetailDataBuffer
                    '   and the returned required buffer size.

                    success = DeviceManagementApiDeclarations.SetupDiGetDeviceInterfaceDetail(pMyDeviceInterfaceDataIntPtr, mySp_device_interface_data, detailDataBuffer, bufferSize, bufferSize, IntPtr.Zero)

                    ' Skip over cbsize (4 bytes) to get the address of the devicePathName.
                    Dim pDevicePathName As IntPtr = New IntPtr(detailDataBuffer.ToInt64 + 4)

                    '
                    ' Get the String containing the devicePathName
                    devicePathNameString = Marshal.PtrToStringAuto(pDevicePathName)

                    ' Entries are stored at the enumeration index in the caller's array.
                    devicePathName(memberIndex) = devicePathNameString
                    Marshal.FreeHGlobal(detailDataBuffer)
                    result = True
                End If
                memberIndex = memberIndex + 1
            Loop Until (NoMoreItems)

            ' The caller's array is trimmed to the final memberIndex, discarding the unused slots
            ' of its preallocated size.
            ReDim Preserve devicePathName(memberIndex - 1)
            DeviceManagementApiDeclarations.SetupDiDestroyDeviceInfoList(pMyDeviceInterfaceDataIntPtr)
            Return result
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Discards any input reports buffered for the device.
    ''' When using overlapped I/O, call FlushQueue once before the first call to ReadFile.
    ''' </summary>
    ''' <returns>True if the buffer was successfully cleared. False if an error occurred.</returns>
    Friend Function FlushQueue() As Boolean
        ' This needs ReadHandle to be open, so FindTheHid calls it only after opening the read
        ' handle.
        Try
            ' Discards any previously buffered input.
            Return HidApiDeclarations.HidD_FlushQueue(ReadHandle)
        Catch ex As Exception
            HandleException(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Callers route caught exceptions here. Its body does nothing with them, so errors show only
    ''' as the callers' False, 0 or empty results.
    ''' </summary>
    Public Shared Sub HandleException(ByVal ex As Exception)
        Try
        Finally
        End Try
    End Sub
    '
    '   解析16进制字符串，如"FF FE FF 01"格式的字符串
    '
    Public Function HexStringToBytes(ByVal StrIn As String, ByVal SplitChar As String) As Byte()
        ' Each piece between separators must be one hex byte. For example, "FF FE 01" gives {255,
        ' 254, 1}.
        Dim arrayString As String() = Split(StrIn, SplitChar)
        Dim ListLength As Integer = arrayString.Length
        Dim Bytes As Byte() = New Byte(ListLength - 1) {}
        Try

            Dim i As Integer = 0
            For Each ByteStr As String In arrayString
                ' A piece that is empty (for example from a doubled or trailing separator) or
                ' above FF makes CByte throw, and the whole result becomes Nothing.
                Bytes(i) = CByte("&H" & ByteStr)
                i += 1
            Next

        Catch ex As Exception
            Return Nothing
        End Try
        Return Bytes
    End Function
    '
    '   将字节流转换成HEX格式
    '
    Public Function BytesToFormatString(Bytes As Byte(), strFmt As String, Optional strPreFix As String = "", Optional strPostFix As String = "") As String
        ' Each byte is formatted with strFmt and wrapped in the prefix and postfix. For example,
        ' {10, 255} with "X2", "", " " gives "0A FF ". An empty format gives decimal text, "10 255
        ' ". A null array is caught and returns "".
        Dim str As String = ""
        Try
            If strFmt.Length > 0 Then
                For Each b As Byte In Bytes
                    str += strPreFix & b.ToString(strFmt) & strPostFix
                Next
            Else
                For Each b As Byte In Bytes
                    str += strPreFix & b.ToString() & strPostFix
                Next
            End If
        Catch ex As Exception
        End Try
        Return str
    End Function

End Class
