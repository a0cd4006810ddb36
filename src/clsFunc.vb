' Converts text messages to and from hex PDU strings and holds serial-port settings. Message text
' becomes big-endian UTF-16 bytes written as two hex digits per byte. EnCodePDU and DeCodePDU then
' place or find the phone number and the text at fixed character positions. Phone digits are
' swapped in pairs by Swap2Str in both directions. clsPortConfig stores each port setting as an
' enum and converts it to one of three integer forms chosen by enmMode.
Imports System.Text
Imports System.Globalization

Public Class clsFunc
    ''' <summary>
    ''' Big-endian, with a byte-order mark enabled only for GetPreamble; GetBytes emits no mark, so
    ''' each character becomes exactly two bytes. For example, "A" becomes bytes 00 41 and then
    ''' "0041".
    ''' </summary>
    Private Shared uni As UnicodeEncoding = New UnicodeEncoding(True, True)
    ''' <summary>
    ''' An empty culture name gives the invariant culture. LoadInitialFile uses it to parse
    ''' FileVersion the same way on every machine.
    ''' </summary>
    Public Shared ReadOnly f_Cul As CultureInfo = New CultureInfo("", False)

    ''' <summary>
    ''' Reads fields at fixed character offsets. For example, if characters 6 and 7 are "0B", there
    ''' are 11 digits, padded to 12, so the sender occupies characters 10 to 21. The text length
    ''' byte then sits at 16+12=28, and the text hex starts at 30, with twice that length in
    ''' characters.
    ''' </summary>
    Public Shared Function DeCodePDU(ByVal PDU As String) As clsDataPDU
        Dim DataPDU As New clsDataPDU
        Dim Count2Sender As Byte = Byte.Parse(PDU.Substring(6, 2), NumberStyles.HexNumber)
        Dim Count2result As Byte

        Dim StartByte_Text As Integer
        Dim TextCount As Integer
        Dim TextUniCode As String


        Dim Sender As String = ""

        If (Count2Sender Mod 2 <> 0) Then
            Count2Sender = Count2Sender + 1
        End If
        Sender = PDU.Substring(10, Count2Sender)
        ' Pairs are swapped back, so "2143F5" becomes "12345F" before the trailing F is removed.
        Sender = clsFunc.Swap2Str(Sender)
        Sender = Sender.TrimEnd("F"c)

        DataPDU.TelNumber = Sender
        StartByte_Text = 16 + Count2Sender
        Count2result = Byte.Parse(PDU.Substring((StartByte_Text), 2), NumberStyles.HexNumber)
        ' The length field counts bytes, and each byte takes two hex characters.
        TextCount = Count2result * 2
        TextUniCode = PDU.Substring(StartByte_Text + 2, TextCount)
        DataPDU.Message = clsFunc.DecodeUnicode(TextUniCode)


        Return DataPDU
    End Function

    ''' <summary>
    ''' Swaps the two characters of each pair: "2143" becomes "1234". The input must have an even
    ''' length, because Array.Reverse needs two characters from each start index.
    ''' </summary>
    Public Shared Function Swap2Str(ByVal StrIn As String) As String
        Dim c As Char() = StrIn.ToCharArray()
        Dim str As String = ""
        For x As Integer = 0 To c.Length - 1 Step 2
            Array.Reverse(c, x, 2)
        Next
        For Each ch As Char In c
            str += ch
        Next
        Return str
    End Function

    ''' <summary>
    ''' Digits are padded to an even count and pair-swapped, and the text is hex-encoded. For
    ''' example, "12345" gives a length of "05" and digits "2143F5", and "Hi" gives "00480069" with
    ''' a byte count of "04".
    ''' </summary>
    Public Shared Function EnCodePDU(ByVal telNumber As String, ByVal message As String) As String
        ' At most 70 characters are kept; at two bytes each, that is at most 140 bytes, which
        ' always fits in the two-hex-digit count field.
        If message.Length > 70 Then message = message.Substring(0, 70)
        ' The length is taken before padding, so it counts the real digits only.
        Dim TelLength As Byte = telNumber.Length
        If (telNumber.Length Mod 2 <> 0) Then telNumber = telNumber & "F"
        Dim swapTel As String = clsFunc.Swap2Str(telNumber)
        Dim EncodeMsg As String = clsFunc.EncodeUnicode(message)
        Dim TextCount As Int32 = CInt(EncodeMsg.Length / 2)
        Return "001100" & Hex(TelLength).PadLeft(2, "0"c) & "91" & swapTel & "0008AA" & Hex(TextCount).PadLeft(2, "0"c) & EncodeMsg
    End Function

    ''' <summary>
    ''' Each byte is written as two uppercase hex digits, with a leading zero added where needed.
    ''' </summary>
    Public Shared Function EncodeUnicode(ByVal strIn As String) As String
        Dim byText As Byte() = uni.GetBytes(strIn)

        Dim result As String = ""
        For Each byData As Byte In byText
            result += Hex(byData).PadLeft(2, "0"c)
        Next
        Return result
    End Function

    ''' <summary>
    ''' Expects an even number of hex digits. Each pair becomes one byte, and the bytes are read
    ''' back as big-endian UTF-16: "00480069" gives "Hi".
    ''' </summary>
    Public Shared Function DecodeUnicode(ByVal strIn As String) As String
        Dim carUnicode As Char() = strIn.ToCharArray()
        Dim byText((strIn.Length() / 2) - 1) As Byte


        Dim x As Integer = 0


        For i As Integer = 0 To carUnicode.Length - 1 Step 2
            byText(x) = Byte.Parse(carUnicode(i) & carUnicode(i + 1), System.Globalization.NumberStyles.HexNumber)
            x += 1
        Next

        Return uni.GetString(byText)
    End Function

    ''' <summary>
    ''' Decodes the same hex byte layout as DecodeUnicode, then converts the UTF-16 bytes to the
    ''' windows-874 code page and decodes them with it. Characters that code page cannot represent
    ''' are replaced by the encoding's fallback character.
    ''' </summary>
    Public Shared Function DecodeUnicodeToAscii(ByVal strIn As String) As String
        Dim enc874 As Encoding = Encoding.GetEncoding("windows-874")
        Dim carUnicode As Char() = strIn.ToCharArray()
        Dim byText((strIn.Length() / 2) - 1) As Byte


        Dim x As Integer = 0


        For i As Integer = 0 To carUnicode.Length - 1 Step 2
            byText(x) = Byte.Parse(carUnicode(i) & carUnicode(i + 1), System.Globalization.NumberStyles.HexNumber)
            x += 1
        Next

        Return enc874.GetString(Encoding.Convert(Encoding.BigEndianUnicode, enc874, byText))
    End Function

End Class

''' <summary>
''' The result of DeCodePDU: the sender's digits with padding removed, and the decoded text.
''' </summary>
Public Class clsDataPDU
    Public TelNumber As String
    Public Message As String
End Class

Public Class clsPortConfig
    ''' <summary>
    ''' Chooses the integer form used by the mode-indexed properties. Control and Direct use the
    ''' enum ordinal (except for Flow under Control), and Device uses the actual number, such as
    ''' 115200 or 8.
    ''' </summary>
    Enum enmMode As Byte
        Control
        Direct
        Device
    End Enum

    Public m_Comm As Byte
    Public m_TMOut As Int32

    Public m_BaudRate As enmBaudRate
    Public m_DataBit As enmDataLength
    Public m_Parity As enmParity
    Public m_StopBit As enmStopBit
    Public m_Flow As enmFlow

    Public m_strSendEnd As String
    Public m_strReadEnd As String

    Public m_isAutoBaudRate As Boolean


    Public Shared USBkey As String = "SYSTEM\CurrentControlSet\Enum\USB\Vid_114f&Pid_1234"

    Sub New()
        SetNewConfig()
    End Sub

    ''' <summary>
    ''' The constructor calls this; calling it again resets every setting on this object, including
    ''' the send and read terminators.
    ''' </summary>
    Sub SetNewConfig()
        Me.m_isAutoBaudRate = False

        Me.m_BaudRate = enmBaudRate._115200
        Me.m_DataBit = enmDataLength._8_Bits
        Me.m_Parity = enmParity.None
        Me.m_StopBit = enmStopBit._1_Bits
        Me.m_Flow = enmFlow.none

        Me.m_Comm = 1
        Me.m_TMOut = 500

        Me.m_strSendEnd = ControlChars.Cr
        Me.m_strReadEnd = ControlChars.CrLf & "OK" & ControlChars.CrLf
    End Sub

#Region "Fields"
    ''' <summary>
    ''' Shared values, so a change here is seen by every instance; the per-instance terminators are
    ''' set separately in SetNewConfig.
    ''' </summary>
    Public Shared DelimitSend As String = ControlChars.Cr
    Public Shared DelimitRead As String = ControlChars.CrLf & "OK" & ControlChars.CrLf

    Property isAutoBaudRate() As Boolean
        Get
            Return m_isAutoBaudRate
        End Get
        Set(ByVal value As Boolean)
            m_isAutoBaudRate = value
        End Set
    End Property

    ReadOnly Property isAutoBaudStr() As String
        Get
            If m_isAutoBaudRate Then
                Return "Enable"
            Else
                Return "Disable"
            End If
        End Get
    End Property

    Property strSendEnd() As String
        Get
            Return m_strSendEnd
        End Get
        Set(ByVal value As String)
            m_strSendEnd = value
        End Set
    End Property

    Property strReadEnd() As String
        Get
            Return m_strReadEnd
        End Get
        Set(ByVal value As String)
            m_strReadEnd = value
        End Set
    End Property

    Enum enmBaudRate
        _4800
        _9600
        _19200
        _38400
        _57600
        _115200
    End Enum

    Enum enmDataLength
        _8_Bits
        _7_Bits
    End Enum

    Enum enmParity
        None
        Odd
        Even
    End Enum

    Enum enmStopBit
        _1_Bits
        _2_Bits
    End Enum

    Enum enmFlow
        none
        XonXoff
        hardware
    End Enum

    Property Comm() As Byte
        Get
            Return m_Comm
        End Get
        Set(ByVal value As Byte)
            m_Comm = value
        End Set
    End Property

    Property TMOut() As Int32
        Get
            Return m_TMOut
        End Get
        Set(ByVal value As Int32)
            m_TMOut = value
        End Set
    End Property


    ''' <summary>
    ''' Default property, so port(mode) reads the baud rate. With _115200 stored, Direct gives 5 and
    ''' Device gives 115200. Setting a Device value that is not in the list leaves the stored rate
    ''' unchanged.
    ''' </summary>
    Default Property BaudRate(ByVal Mode As enmMode) As Integer
        Get
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    Return CInt(m_BaudRate)
                Case enmMode.Device
                    Select Case m_BaudRate
                        Case enmBaudRate._115200 : Return 115200
                        Case enmBaudRate._19200 : Return 19200
                        Case enmBaudRate._38400 : Return 38400
                        Case enmBaudRate._4800 : Return 4800
                        Case enmBaudRate._57600 : Return 57600
                        Case enmBaudRate._9600 : Return 9600
                    End Select
            End Select
        End Get
        Set(ByVal value As Integer)
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    m_BaudRate = CType(value, enmBaudRate)
                Case enmMode.Device
                    Select Case value
                        Case 4800 : m_BaudRate = enmBaudRate._4800
                        Case 9600 : m_BaudRate = enmBaudRate._9600
                        Case 19200 : m_BaudRate = enmBaudRate._19200
                        Case 38400 : m_BaudRate = enmBaudRate._38400
                        Case 57600 : m_BaudRate = enmBaudRate._57600
                        Case 115200 : m_BaudRate = enmBaudRate._115200
                    End Select
            End Select
        End Set
    End Property

    ''' <summary>
    ''' The ordinal is 0 for 8 bits and 1 for 7 bits, because _8_Bits is declared first; Device mode
    ''' gives 8 or 7.
    ''' </summary>
    Property DataBit(ByVal Mode As enmMode) As Integer
        Get
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    Return CInt(m_DataBit)
                Case enmMode.Device
                    Select Case m_DataBit
                        Case enmDataLength._8_Bits : Return 8
                        Case enmDataLength._7_Bits : Return 7
                    End Select
            End Select
        End Get
        Set(ByVal value As Integer)
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    m_DataBit = CType(value, enmDataLength)
                Case enmMode.Device
                    Select Case value
                        Case 8 : m_DataBit = enmDataLength._8_Bits
                        Case 7 : m_DataBit = enmDataLength._7_Bits
                    End Select
            End Select
        End Set
    End Property

    Property Parity() As enmParity
        Get
            Return m_Parity
        End Get
        Set(ByVal value As enmParity)
            m_Parity = value
        End Set
    End Property

    ''' <summary>
    ''' Device mode is the ordinal plus one: _1_Bits gives 1 and _2_Bits gives 2, and the setter
    ''' subtracts the one again.
    ''' </summary>
    Property StopBit(ByVal Mode As enmMode) As Integer
        Get
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    Return CInt(m_StopBit)
                Case enmMode.Device
                    Return CInt(m_StopBit) + 1
            End Select
        End Get
        Set(ByVal value As Integer)
            Select Case Mode
                Case enmMode.Control, enmMode.Direct
                    Me.m_StopBit = CType(value, enmStopBit)
                Case enmMode.Device
                    Me.m_StopBit = CType(value - 1, enmStopBit)
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Control mode maps none, XonXoff and hardware to 0, -1 and 1, while Direct and Device use the
    ''' ordinals 0, 1 and 2. In Control mode, a value other than those three leaves the setting
    ''' unchanged.
    ''' </summary>
    Property Flow(ByVal Mode As enmMode) As Integer
        Get
            Select Case Mode
                Case enmMode.Control
                    Select Case m_Flow
                        Case enmFlow.none : Return 0
                        Case enmFlow.XonXoff : Return -1
                        Case enmFlow.hardware : Return 1
                    End Select
                Case enmMode.Direct, enmMode.Device
                    Return CInt(m_Flow)
            End Select
        End Get
        Set(ByVal value As Integer)
            Select Case Mode
                Case enmMode.Control
                    Select Case value
                        Case 0 : m_Flow = enmFlow.none
                        Case -1 : m_Flow = enmFlow.XonXoff
                        Case 1 : m_Flow = enmFlow.hardware
                    End Select
                Case enmMode.Direct, enmMode.Device
                    m_Flow = CType(value, enmFlow)
            End Select
        End Set
    End Property
#End Region

End Class
