Module order
    ''' <summary>
    ''' Equals the FMT offsets 0 to 20, so a frame is 21 bytes.
    ''' </summary>
    Public Const PC_PACKET_LEN As Integer = 21

    Public Enum CMD As Integer        '命令
        query = &HC0 '查询
        getreport = &HC1  '获取历史数据
        getuid = &HB0 '获取UserID
    End Enum

    Public Enum RES As Integer        '回应
        keepalive = &HA0 '实时数据
        report = &HA1  '历史数据
        err = &HE0 '错误码
        ack = &HEF 'ACK
    End Enum

    ''' <summary>
    ''' Byte offsets within a frame: checksum first, the command at 7, then thirteen parameter bytes
    ''' p0 to p12.
    ''' </summary>
    Public Enum FMT As Integer    '帧结构定义
        chksum = 0
        sn = 1
        uid0 = 2
        uid1 = 3
        uid2 = 4
        chn = 5
        len = 6
        cmd = 7
        p0 = 8
        p1 = 9
        p2 = 10
        p3 = 11
        p4 = 12
        p5 = 13
        p6 = 14
        p7 = 15
        p8 = 16
        p9 = 17
        p10 = 18
        p11 = 19
        p12 = 20
    End Enum

    Public Class DeviceInfo
        Public sn As Integer
        Public name As String
        ''' <summary>
        ''' VB array bounds are inclusive, so uid holds three bytes, uid0 to uid2, and values holds
        ''' eleven.
        ''' </summary>
        Public uid(2) As Byte
        Public chn As Byte
        Public type As Byte
        Public clr As Color
        Public values(10) As Object
        Public LatestUpdate As DateTime
        Public valuevalid As Boolean
        Public errorflag As Boolean
        Public tempindex As Integer
        Public humindex As Integer
    End Class

    Public Enum ItemOrder As Integer
        chk
        sn
        name
        uid
        chn
        type
        color
        visible
    End Enum

    ''' <summary>
    ''' Writes a field for a comma-separated line: one that holds a comma or starts with a double
    ''' quote is put in double quotes, so that SplitFields reads it back whole.
    ''' </summary>
    Public Function QuoteField(ByVal field As Object) As String
        Dim text As String = "" & field
        If InStr(text, ",") > 0 OrElse Left(text, 1) = """" Then Return """" & Replace(text, """", """""") & """"
        Return text
    End Function

    ''' <summary>
    ''' Splits a line written with QuoteField into its fields.
    ''' </summary>
    Public Function SplitFields(ByVal line As String) As String()
        Dim parser As New FileIO.TextFieldParser(New IO.StringReader(line))
        parser.SetDelimiters(",")
        parser.TrimWhiteSpace = False
        Return parser.ReadFields()
    End Function

    Public Enum VALUE_TYPE As Integer
        none
        temprature
        humidity
        tempandhum

    End Enum

End Module
