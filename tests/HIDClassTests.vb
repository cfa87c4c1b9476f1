''' <summary>
''' HIDClass's public calls against the gateway stand-in, one test per purpose.
''' </summary>
Public Class HIDClassTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so every test starts with the
    ''' gateway written and opened here, and Dispose closes it.
    ''' </summary>
    Private ReadOnly hid As New HIDClass

    Public Sub New()
        IO.File.WriteAllText(GatewayFile, Gateway)
        Assert.True(hid.OpenHID("2156", "c004"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        hid.CloseHID()
    End Sub

    ' A frame asking the gateway for its UID, with the checksum that Form1 puts at byte 0.
    Private Shared Function UidRequest() As Byte()
        Dim frame(20) As Byte
        frame(1) = 7
        frame(7) = &HB0
        ' The checksum is the complement of the sum of bytes 1 and 7. For example, 7 + &HB0 =
        ' &HB7, whose complement is &H48.
        frame(0) = Not CByte(7 + &HB0)
        Return frame
    End Function

    Private Function UidRequestText() As String
        ' Trim drops the trailing separator that BytesToFormatString writes after every byte.
        Return hid.BytesToFormatString(UidRequest(), "X2", "", " ").Trim()
    End Function

    ' Opens the gateway and drops it without CloseHID; returns its read handle.
    <Runtime.CompilerServices.MethodImpl(Runtime.CompilerServices.MethodImplOptions.NoInlining)>
    Private Shared Function OpenAndDrop() As IntPtr
        Dim dropped As New HIDClass
        dropped.OpenHID("2156", "c004")
        ' The handle is read by reflection so the caller can test it once the unreachable HIDClass
        ' has been finalized.
        Return Field(dropped, "ReadHandle")
    End Function

    <Fact>
    Public Sub DetectsTheGatewayOnlyWhilePluggedIn()
        Dim other As New HIDClass, reply(20) As Byte
        Assert.False(other.OpenHID("2156", "c005"))
        Assert.True(hid.HID_DataTransfer(UidRequest(), reply, 500))
        other.CloseHID()
        Assert.True(hid.HID_DataTransfer(UidRequest(), reply, 500))
        Dim handle = OpenAndDrop()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' CloseHandle is expected to fail because finalization has already closed this handle.
        Assert.False(FileIOApiDeclarations.CloseHandle(handle))
        IO.File.Delete(GatewayFile)
        ' Deleting the gateway file stands for unplugging, and rewriting it stands for plugging
        ' back in.
        Assert.False(hid.CheckDeviceDetected(True))
        IO.File.WriteAllText(GatewayFile, Gateway)
        Assert.True(hid.CheckDeviceDetected(True))
        Assert.Equal(65, hid.GetInputLength())
        hid.CloseHID()
        Assert.False(hid.HID_OutputReport(UidRequest()))
    End Sub

    <Fact>
    Public Sub TransfersExchangeAFrameForTheReply()
        Dim reply(20) As Byte, text As String = ""
        Assert.True(hid.HID_DataTransfer(UidRequest(), reply, 500))
        Assert.Equal(New Byte() {7, &HEF, &H12, &H34, &H56}, {reply(1), reply(7), reply(8), reply(9), reply(10)})
        Assert.True(hid.HID_StringTransfer(UidRequestText(), text, 500))
        ' Each byte takes three characters, so byte n starts at 3n. Byte 7 starts at 21, and four
        ' bytes span 11 characters.
        Assert.Equal("07", text.Substring(3, 2))
        Assert.Equal("EF 12 34 56", text.Substring(21, 11))
        Assert.False(hid.HID_StringTransfer("B0 XY", text, 500))
        ' An empty gateway file gives no reply, so both transfers fail within the shorter timeout.
        IO.File.WriteAllText(GatewayFile, "")
        Assert.False(hid.HID_DataTransfer(UidRequest(), reply, 100))
        Assert.False(hid.HID_StringTransfer(UidRequestText(), text, 100))
    End Sub

    <Fact>
    Public Sub InputReportReturnsTheReplyToTheOutputReportAndTimesOutWithoutOne()
        Dim reply(99) As Byte
        Assert.True(hid.HID_OutputReport(UidRequest()))
        ' The buffer holds 100 bytes, but the call reports 64 bytes read.
        Assert.Equal(64, hid.HID_InputReport(reply, 500))
        Assert.Equal(&HEF, reply(7))
        Assert.True(hid.HID_OutputReportString(UidRequestText()))
        Assert.Equal("EF", hid.HID_InputReportString(500).Substring(21, 2))
        Assert.Equal(0, hid.HID_InputReport(reply, 100))
        ' After a timeout the whole buffer is expected to be zeroed, including the &HEF left by
        ' the earlier read.
        Assert.All(reply, Sub(b) Assert.Equal(0, b))
    End Sub

    <Fact>
    Public Sub FeatureReportReadsBackWhatWasSent()
        ' 65 bytes, matching the length that HID_InFeatureReport returns.
        Dim report(64) As Byte
        Assert.True(hid.HID_OutFeatureReport(New Byte() {0, 1, 2, 3}))
        Assert.Equal(65, hid.HID_InFeatureReport(report))
        ' Positions past the four bytes sent read back as zero.
        Assert.Equal(New Byte() {0, 1, 2, 3, 0}, report.Take(5).ToArray())
        Assert.True(hid.HID_OutFeatureReportString("00 09 08"))
        Assert.StartsWith("00 09 08 00 00 ", hid.HID_InFeatureReportString())
    End Sub

    <Fact>
    Public Sub ControlTransferReportsExchangeAFrameForTheReply()
        Dim reply(20) As Byte
        Assert.True(hid.HID_OutputReportViaControlTransfer(UidRequest()))
        ' The count returned is the 21-byte frame length, not the 64 of an interrupt read.
        Assert.Equal(21, hid.HID_InputReportViaControlTransfer(reply))
        Assert.Equal(New Byte() {&HEF, &H12, &H34, &H56}, reply.Skip(7).Take(4).ToArray())
        Assert.True(hid.HID_OutputReportViaControlTransferString(UidRequestText()))
        Assert.Equal("EF", hid.HID_InputReportViaControlTransferString().Substring(21, 2))
    End Sub

    <Fact>
    Public Sub DeviceStringsComeFromTheGateway()
        ' The serial is the gateway UID digits without separators.
        Assert.Equal("123456", hid.HID_GetSerialNumberString())
        Assert.NotEqual("", hid.HID_GetManufacturerString())
        Assert.NotEqual("", hid.HID_GetProductString())
    End Sub

    <Fact>
    Public Sub HexTextConvertsBothWays()
        Assert.Equal(New Byte() {&HFF, &HFE, 1}, hid.HexStringToBytes("FF FE 01", " "))
        ' 1FF does not fit in a byte, so the whole conversion yields Nothing.
        Assert.Null(hid.HexStringToBytes("FF 1FF", " "))
        Assert.Equal("0A FF ", hid.BytesToFormatString({10, 255}, "X2", "", " "))
        ' An empty format writes each byte in decimal between the given prefix and suffix.
        Assert.Equal("<10><255>", hid.BytesToFormatString({10, 255}, "", "<", ">"))
    End Sub
End Class
