' Stand-in for the GSM modem, a device. It sits on one end of a pseudo-terminal pair made by
' socat, whose other end is linked as COMn in the folder the program runs in, and answers the AT
' commands that RalnoBex sends. While it runs, Mono's registry (LocalMachine) lists its ports as
' Windows does when a modem is plugged in.
'
' Start: mono Modem.exe <folder> serial|usb|usb2
' Then, on standard input, one line each:
'   answer <text>        the text of the next USSD answers and +CMT messages
'   sim <state>          what AT+CPIN? reports (READY, SIM PIN, ...)
'   signal <n>           the first value AT+CSQ reports
'   coding ucs2|text     how the next USSD answers go: UCS2 hex with 72 (the default), or the
'                        plain text with 15, as a network sends plain text
'   silent on|off        no answer at all, as when no modem is plugged in
'   sms <sender> <text>  sends a message as a +TEXTSMS: package, with the time of sending
'   quit                 ends it, as the end of the input does
Imports System.IO
Imports System.Text
Imports System.Threading
Imports Microsoft.Win32

Module Modem
    Private Const SerialCommKey As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    Private Const USBKey As String = "SYSTEM\CurrentControlSet\Enum\USB\Vid_114f&Pid_1234"

    Private ReadOnly Gate As New Object
    Private Echo As Boolean = True
    Private Silent As Boolean = False
    Private CmtOn As Boolean = False
    Private SimState As String = "READY"
    Private Signal As String = "20"
    Private AnswerText As String = "Your balance is 100 Baht."
    Private Coding As String = "ucs2"
    Private IPR As String = "115200"
    Private ICF As String = "3"
    Private IFC As String = "0,0"
    Private LastPort As FileStream

    Function Main(ByVal args As String()) As Integer
        Dim folder As String = Path.GetFullPath(args(0))
        Dim names As String() = New String() {"COM7"}
        If args(1) = "usb" Then names = New String() {"COM8"}
        If args(1) = "usb2" Then names = New String() {"COM8", "COM9"}
        Dim socats As New List(Of Process)
        Try
            For i As Integer = 0 To names.Length - 1
                Dim link As String = Path.Combine(folder, names(i))
                socats.Add(Process.Start("socat", "pty,raw,echo=0,link=" & link & " pty,raw,echo=0,link=" & link & ".modem"))
                Do Until File.Exists(link) AndAlso File.Exists(link & ".modem")
                    Thread.Sleep(50)
                Loop
                Dim stream As New FileStream(link & ".modem", FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
                Dim server As New Thread(Sub() Serve(stream))
                server.IsBackground = True
                server.Start()
                AddToRegistry(names(i), args(1) <> "serial", i)
            Next
            Console.WriteLine("ready")
            Dim line As String = Console.ReadLine()
            Do Until line Is Nothing OrElse line = "quit"
                Control(line)
                line = Console.ReadLine()
            Loop
        Finally
            RemoveFromRegistry()
            For i As Integer = 0 To socats.Count - 1
                socats(i).Kill()
                File.Delete(Path.Combine(folder, names(i)))
                File.Delete(Path.Combine(folder, names(i)) & ".modem")
            Next
        End Try
        Return 0
    End Function

    Private Sub AddToRegistry(ByVal name As String, ByVal usb As Boolean, ByVal index As Integer)
        Dim serialComm As RegistryKey = Registry.LocalMachine.CreateSubKey(SerialCommKey)
        ' Closing a key writes it at once, for the program to read.
        If usb Then
            serialComm.SetValue("\Device\USBSER00" & index, name)
            Dim device As RegistryKey = Registry.LocalMachine.CreateSubKey(USBKey & "\" & (index + 1))
            device.SetValue("Mfg", "ZALDEDOR GSM Modem")
            Dim parameters As RegistryKey = device.CreateSubKey("Device Parameters")
            parameters.SetValue("PortName", name)
            parameters.Close()
            device.Close()
        Else
            serialComm.SetValue("\Device\Serial" & index, name)
        End If
        serialComm.Close()
    End Sub

    ''' <summary>As when the modem is unplugged: its ports leave SERIALCOMM, which stays.</summary>
    Private Sub RemoveFromRegistry()
        Dim serialComm As RegistryKey = Registry.LocalMachine.CreateSubKey(SerialCommKey)
        For Each name As String In serialComm.GetValueNames()
            serialComm.DeleteValue(name)
        Next
        serialComm.Close()
        Registry.LocalMachine.DeleteSubKeyTree(USBKey, False)
    End Sub

    Private Sub Control(ByVal line As String)
        Dim word As String = line.Split(" "c)(0)
        Dim rest As String = line.Substring(word.Length).Trim()
        SyncLock Gate
            Select Case word
                Case "answer" : AnswerText = rest
                Case "sim" : SimState = rest
                Case "signal" : Signal = rest
                Case "coding" : Coding = rest
                Case "silent" : Silent = (rest = "on")
                Case "sms"
                    Dim sender As String = rest.Split(" "c)(0)
                    Dim text As String = rest.Substring(sender.Length).Trim()
                    If LastPort IsNot Nothing Then
                        Send(LastPort, "+TEXTSMS: " & sender & ChrW(31) & SmsTime() & ChrW(31) & Ucs2(text) & vbCrLf)
                    End If
                Case Else
                    Console.WriteLine("unknown: " & line)
                    Return
            End Select
        End SyncLock
        Console.WriteLine("ok")
    End Sub

    ''' <summary>yy/MM/dd,HH:mm:ss+zz, the zone in quarters of an hour.</summary>
    Private Function SmsTime() As String
        Dim quarters As Integer = CInt(TimeZoneInfo.Local.GetUtcOffset(Now).TotalMinutes / 15)
        Return Now.ToString("yy/MM/dd,HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & IIf(quarters < 0, "-", "+") & Math.Abs(quarters).ToString("00")
    End Function

    ''' <summary>Big-endian UTF-16, four hex digits a character.</summary>
    Private Function Ucs2(ByVal text As String) As String
        Dim hex As New StringBuilder
        For Each b As Byte In Encoding.BigEndianUnicode.GetBytes(text)
            hex.Append(b.ToString("X2"))
        Next
        Return hex.ToString()
    End Function

    Private Sub Send(ByVal port As FileStream, ByVal text As String)
        Dim bytes As Byte() = Encoding.GetEncoding(28591).GetBytes(text)
        port.Write(bytes, 0, bytes.Length)
        port.Flush()
    End Sub

    Private Sub Serve(ByVal port As FileStream)
        Dim buffer(255) As Byte
        Dim command As New StringBuilder
        Try
            Do
                Dim count As Integer = port.Read(buffer, 0, buffer.Length)
                For i As Integer = 0 To count - 1
                    If buffer(i) = 13 Then
                        Answer(port, command.ToString())
                        command.Clear()
                    ElseIf buffer(i) <> 10 Then
                        command.Append(ChrW(buffer(i)))
                    End If
                Next
            Loop
        Catch ex As IOException
            ' socat has ended: the modem is unplugged.
        End Try
    End Sub

    Private Sub Answer(ByVal port As FileStream, ByVal command As String)
        Dim later As String = Nothing
        Dim text As String
        SyncLock Gate
            If Silent Then Return
            LastPort = port
            Console.WriteLine("<< " & command)
            text = Reply(command.ToUpperInvariant(), command, later)
            Send(port, IIf(Echo, command & vbCr, "") & text)
            If command.ToUpperInvariant() Like "ATE#" Then Echo = command.EndsWith("1")
        End SyncLock
        If later IsNot Nothing Then
            Dim deliver As New Thread(Sub() SendLater(port, later))
            deliver.IsBackground = True
            deliver.Start()
        End If
    End Sub

    ''' <summary>Each unsolicited line comes about a second after the one before it.</summary>
    Private Sub SendLater(ByVal port As FileStream, ByVal lines As String)
        For Each part As String In lines.Split(ChrW(0))
            Thread.Sleep(1000)
            SyncLock Gate
                Send(port, part)
            End SyncLock
        Next
    End Sub

    Private Function Reply(ByVal upper As String, ByVal command As String, ByRef later As String) As String
        Const OK As String = vbCrLf & "OK" & vbCrLf
        Select Case True
            Case upper = "AT", upper Like "ATE#", upper Like "ATS0=*", upper = "AT&W", upper Like "AT+CSCS=*", upper Like "AT+CSMS=*", upper Like "AT+WIND=*", upper Like "AT+CMGF=*"
                Return OK
            Case upper Like "AT+CNMI=*"
                CmtOn = upper.StartsWith("AT+CNMI=2,2")
                Return OK
            Case upper = "AT+CPIN?"
                Return vbCrLf & "+CPIN: " & SimState & vbCrLf & OK
            Case upper = "AT+CSQ"
                Return vbCrLf & "+CSQ: " & Signal & ",99" & vbCrLf & OK
            Case upper = "AT+IPR?"
                Return vbCrLf & "+IPR: " & IPR & vbCrLf & OK
            Case upper = "AT+ICF?"
                Return vbCrLf & "+ICF: " & ICF & vbCrLf & OK
            Case upper = "AT+IFC?"
                Return vbCrLf & "+IFC: " & IFC & vbCrLf & OK
            Case upper Like "AT+IPR=#*"
                IPR = command.Substring(7)
                Return OK
            Case upper Like "AT+ICF=#*"
                ICF = command.Substring(7)
                Return OK
            Case upper Like "AT+IFC=#,#"
                IFC = command.Substring(7)
                Return OK
            Case upper Like "AT+CUSD=1,""*"""
                If Coding = "text" Then
                    later = vbCrLf & "+CUSD: 0,""" & AnswerText & """,15" & vbCrLf
                Else
                    later = vbCrLf & "+CUSD: 0,""" & Ucs2(AnswerText) & """,72" & vbCrLf
                End If
                If CmtOn Then later &= ChrW(0) & Cmt()
                Return OK
            Case upper Like "ATD?*"
                later = vbCrLf & "+CUSD: 0,""" & AnswerText & """,15" & vbCrLf
                Return OK
        End Select
        Return vbCrLf & "ERROR" & vbCrLf
    End Function

    ''' <summary>
    ''' The answer as text-mode +CMT messages, the body as UCS2 hex. A text over 70 characters goes
    ''' in parts of 67, each behind a 050003 concatenation header.
    ''' </summary>
    Private Function Cmt() As String
        Dim head As String = vbCrLf & "+CMT: ""1113"",,""" & SmsTime() & """" & vbCrLf
        If AnswerText.Length <= 70 Then Return head & Ucs2(AnswerText) & vbCrLf
        Dim parts As New List(Of String)
        Dim total As Integer = CInt(Math.Ceiling(AnswerText.Length / 67))
        For i As Integer = 0 To total - 1
            Dim text As String = AnswerText.Substring(i * 67, Math.Min(67, AnswerText.Length - i * 67))
            parts.Add(head & "0500030A" & total.ToString("X2") & (i + 1).ToString("X2") & Ucs2(text) & vbCrLf)
        Next
        Return String.Join(ChrW(0), parts)
    End Function
End Module
