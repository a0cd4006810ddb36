' Drives a modem through AT commands from a settings window, over a serial port or a USB serial
' port, and shows each exchange in a log and a status bar. Ports are found in the Windows
' registry, and SerialPort1 is opened either with the line settings in the Serial tab or with
' fixed USB settings. A reply counts as success only when it ends in CRLF OK CRLF. At construction
' the stored settings are loaded into dataINI and copied into the controls; on closing they are
' copied back and saved, and the form is hidden rather than disposed. Most command buttons disable
' pnlBase, open the port for the chosen connection type, run their command sequence, then close
' the port and re-enable the panel in Finally. Every wait polls the port while
' Application.DoEvents lets the timers and clicks run, so the shared timeOutFlag and tmrTmOut
' belong to one wait at a time.
Imports Microsoft.Win32
Imports System.Text

Public Class frmConnect
    ''' <summary>
    ''' Full path of the settings file. The constructor loads from it, and SaveInitialFile and
    ''' FormClosing write to it.
    ''' </summary>
    Public PathInitialFile As String
    Private InitialFileName As String
    ''' <summary>
    ''' Holds the connection type and serial config loaded at construction. SaveInitialControl
    ''' replaces its Serial config from the controls, and a successful SetModemConfig replaces it
    ''' with the new config.
    ''' </summary>
    Private dataINI As clsDataINI
    ''' <summary>
    ''' Set only by tmrTmOut_Tick and cleared at the start of each wait in SendCommand and
    ''' ReadCommand. Their read loops poll it to know when the silence interval has passed.
    ''' </summary>
    Private timeOutFlag As Boolean
    ''' <summary>
    ''' The twelve line-setting combinations that ScanBaudRate tries, built once in the constructor.
    ''' OpenPortToScanComm writes the port number and timeout into whichever entry it is given.
    ''' </summary>
    Private portDaPaSp() As clsPortConfig
    Private portBaud() As clsPortConfig
    ''' <summary>
    ''' The config the modem is taken to be using now. btnSet_Click opens the port with it before
    ''' writing new settings. RefreshCTRLfromPortcurrent shows it again, and SetModemConfig replaces
    ''' it only after every command is acknowledged.
    ''' </summary>
    Private port As clsPortConfig
    ''' <summary>
    ''' One chooser dialog is kept for the form's life. RefreshCmbUSB refills its cmbSelect, and
    ''' OpenUSBPort reads the selection from it.
    ''' </summary>
    Private frmPortUSB1 As frmPortUSB

    Public Sub New()
        InitializeComponent()
        InitialFileName = "RalnoBex_Initial.xml"
        ' The file name is joined with a backslash to the folder that frmMain.GetAppPath returns.
        PathInitialFile = frmMain.GetAppPath() & "\" & InitialFileName
        dataINI = New clsDataINI
        dataINI.LoadInitialFile(PathInitialFile)
        ' port and dataINI.Serial start as the same object, so later changes made through one
        ' before either is reassigned are seen through both.
        port = dataINI.Serial
        ' Six baud rates in enmBaudRate order, and the twelve line settings: 8 then 7 data bits,
        ' each with no, odd and even parity, each with 1 then 2 stop bits. Index 0 is 8N1.
        portBaud = New clsPortConfig(5) {}
        For i As Integer = 0 To 5
            portBaud(i) = New clsPortConfig
            ' Only the index is stored here. Reading BaudRate back in Device form later gives the
            ' rate that SerialPort1 receives.
            portBaud(i).BaudRate(clsPortConfig.enmMode.Direct) = i
        Next
        portDaPaSp = New clsPortConfig(11) {}
        For i As Integer = 0 To 11
            portDaPaSp(i) = New clsPortConfig
            ' The three settings are derived from i. For example, i = 9 gives data index 9 \ 6 =
            ' 1, parity (9 \ 2) Mod 3 = 4 Mod 3 = 1 and stop index 9 Mod 2 = 1. Likewise i = 0
            ' gives 0, 0, 0.
            portDaPaSp(i).DataBit(clsPortConfig.enmMode.Direct) = i \ 6
            portDaPaSp(i).Parity = (i \ 2) Mod 3
            portDaPaSp(i).StopBit(clsPortConfig.enmMode.Direct) = i Mod 2
        Next
        ' The chooser is created before RefreshInitialControl runs, because selecting a connection
        ' type can reach code that fills its list.
        frmPortUSB1 = New frmPortUSB
        ' Runs last, because it needs dataINI and every control. Setting cmbCon.SelectedIndex
        ' inside it fires cmbCon_SelectedIndexChanged, which can resize the form and list the
        ' serial ports.
        RefreshInitialControl()
    End Sub
    ''' <summary>
    ''' Keeps the tab page in step with the connection-type combo. This works because the combo's
    ''' indexes, the tab order and clsDataINI.enmTypCon share one order.
    ''' </summary>
    Private Sub cmbCon_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCon.SelectedIndexChanged
        tbcCon.SelectedIndex = cmbCon.SelectedIndex
        Select Case cmbCon.SelectedIndex
            Case clsDataINI.enmTypCon.USB
                ' The USB page has no settings, so the form shrinks to the combo. The Serial size
                ' leaves room for the port, line-setting and log controls.
                Me.Size = New Size(275, 85)
            Case clsDataINI.enmTypCon.Serial
                ' The serial port list is rebuilt each time Serial is chosen, so ports plugged in
                ' since the last refresh appear.
                RefreshCmbSerial()
                Me.Size = New Size(275, 319)
        End Select
    End Sub
    Private Sub RefreshCmbSerial()
        Try
            Dim colComsActive As New Collection()
            ' SERIALCOMM lists the serial ports present now: each value name is a device and its
            ' data is the port name. If the key is absent, OpenSubKey returns Nothing and the loop
            ' below throws into the Catch.
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
            Dim vNameAct As String, vName As String
            For Each vNameAct In key.GetValueNames()
                ' USB serial devices are left out here, because RefreshCmbUSB lists them for the
                ' USB connection type.
                If Not vNameAct.Contains("\Device\USBSER") Then
                    colComsActive.Add(vNameAct)
                End If
            Next
            cmbSrlComm.Items.Clear()
            For Each vName In colComsActive
                ' The first three characters are cut off, so "COM3" is listed as "3". That number
                ' is what OpenPortToScanComm parses and later prefixes with COM again.
                cmbSrlComm.Items.Add(key.GetValue(vName).ToString().Substring(3))
            Next
            ' The stored port is reselected only if it is still present. Otherwise no entry is
            ' selected, and GetPortFromCTRL then falls back to the stored number.
            If cmbSrlComm.Items.Contains(dataINI.Serial.Comm.ToString()) Then
                cmbSrlComm.Text = dataINI.Serial.Comm.ToString()
            Else
                cmbSrlComm.SelectedIndex = -1
            End If
        Catch ex As Exception
            ' Any registry or string failure ends the refresh with a status message. The combo may
            ' be left cleared or partly filled.
            ShowTssl("Error! Sub RefreshCmbSerial : " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Lists the active USB serial ports that belong to devices whose Mfg value contains a fixed
    ''' marker string. It picks the first one found, or reports that none is available. OpenUSBPort
    ''' calls it before each USB connection.
    ''' </summary>
    Public Sub RefreshCmbUSB()
        Try
            frmPortUSB1.cmbSelect.Items.Clear()
            Dim nvList_All As New List(Of String)()
            Dim nvList_Act As New List(Of String)()
            ' Every subkey of this key is one device entry, read for its Mfg value and its Device
            ' Parameters\PortName.
            Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(clsPortConfig.USBkey)
            Dim keyAct As RegistryKey
            Dim keyDev As RegistryKey
            Dim vNameAct As String, vName As String
            Dim vPortnameU As String
            Dim v_Portname As String

            ' The subkey names are copied into a list before any entry is opened.
            For Each vName In key.GetSubKeyNames
                nvList_All.Add(vName)
            Next
            keyAct = Registry.LocalMachine.OpenSubKey("HARDWARE\DEVICEMAP\SERIALCOMM")
            For Each vNameAct In keyAct.GetValueNames()
                ' Only USB serial devices are kept, and the list holds their port names (the value
                ' data), so they can be compared with each device's PortName.
                If vNameAct.Contains("\Device\USBSER") Then
                    nvList_Act.Add(keyAct.GetValue(vNameAct).ToString())
                End If
            Next

            For Each vName In nvList_All
                ' Each device gets its own Try, so an entry missing Mfg, Device Parameters or
                ' PortName (which gives a Nothing dereference) is skipped, and the rest are still
                ' checked.
                Try
                    keyDev = key.OpenSubKey(vName)
                    If keyDev.GetValue("Mfg").ToString.Contains("ZALDEDOR") Then
                        keyDev = keyDev.OpenSubKey("Device Parameters")
                        v_Portname = keyDev.GetValue("PortName").ToString
                        For Each vPortnameU In nvList_Act
                            If v_Portname = vPortnameU Then
                                frmPortUSB1.cmbSelect.Items.Add(v_Portname)
                                ' The matched name is removed so a second device entry with the
                                ' same port name is not listed twice. Exit For follows at once,
                                ' because changing a List while a For Each is enumerating it
                                ' throws on the next step.
                                nvList_Act.Remove(vPortnameU)
                                Exit For
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
            Next

            ' With several ports, the first is preselected. OpenUSBPort uses it without asking
            ' only when it is the sole entry.
            If frmPortUSB1.cmbSelect.Items.Count = 0 Then
                ShowTssl("Module can't available")
            ElseIf frmPortUSB1.cmbSelect.Items.Count > 0 Then
                frmPortUSB1.cmbSelect.SelectedIndex = 0
            End If
        Catch ex As Exception
            ShowTssl("Error can't RefreshUSBPort : " + ex.Message)
        End Try
    End Sub
    Public Sub ShowTssl(ByVal strDisplay As String)
        ' Turning the timer off and on again restarts its interval, so each new message stays for
        ' the full time before tmrClr_Tick clears it.
        tmrClr.Enabled = False
        ToolStripStatusLabel3.Text = strDisplay
        tmrClr.Enabled = True
    End Sub
    Private Sub chkAutoBaud_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoBaud.CheckedChanged
        ' Autobaud forces data, parity and stop to index 0 and locks them. By the mapping in
        ' DisPlayControl, index 0 is 8 data bits, no parity and 1 stop bit. The baud combo is
        ' locked too, because +IPR is written as 0 in that mode.
        If chkAutoBaud.Checked Then
            cmbDataBit.SelectedIndex = 0
            cmbParity.SelectedIndex = 0
            cmbStopBit.SelectedIndex = 0

            cmbBaudrate.Enabled = False
            cmbDataBit.Enabled = False
            cmbParity.Enabled = False
            cmbStopBit.Enabled = False
        Else
            cmbBaudrate.Enabled = True
            cmbDataBit.Enabled = True
            cmbParity.Enabled = True
            cmbStopBit.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Opens SerialPort1 at the given rate with the line settings of portDapaSp, taking the port
    ''' number and timeout from the controls. It returns False after showing a message when parsing
    ''' or opening fails, and callers stop on False. The given config is changed: its Comm and TMOut
    ''' are overwritten.
    ''' </summary>
    Private Function OpenPortToScanComm(ByVal intBaudRate As Integer, ByVal portDapaSp As clsPortConfig) As Boolean
        Try
            ' Any earlier session is closed first, because SerialPort properties such as PortName
            ' cannot be changed while the port is open.
            ClosePort()
            ' The combo holds the bare port number ("3"), so an empty or non-numeric selection
            ' fails here and reaches the outer Catch.
            portDapaSp.Comm = Byte.Parse(cmbSrlComm.Text)
            SerialPort1.PortName = "COM" & portDapaSp.Comm.ToString
            portDapaSp.TMOut = Integer.Parse(txtTMOut.Text)
            ' This interval is only the fallback for waits given -1. SendCommand replaces it
            ' whenever a timeout is passed.
            tmrTmOut.Interval = portDapaSp.TMOut
            SerialPort1.BaudRate = intBaudRate
            SerialPort1.DataBits = portDapaSp.DataBit(clsPortConfig.enmMode.Device)
            SerialPort1.Parity = portDapaSp.Parity
            SerialPort1.StopBits = portDapaSp.StopBit(clsPortConfig.enmMode.Device)
            ' Data bits, parity and stop bits are read in Device form, the values SerialPort
            ' takes. Handshake is read in Direct form.
            SerialPort1.Handshake = portDapaSp.Flow(clsPortConfig.enmMode.Direct)
            SerialPort1.RtsEnable = True

            ' Open failures get their own message, so a busy or missing port is told apart from a
            ' bad setting in the controls.
            Try
                SerialPort1.Open()
            Catch ex As Exception
                MessageBox.Show("Can not Open Port.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ShowTssl("Can't Open Port.")
                Return False
            End Try
            Return True

        Catch ex As Exception
            MessageBox.Show("Error! : " & ex.Message, "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Func OpenPortToScanComm : " & ex.Message)
            Return False
        End Try
    End Function
    Public Function OpenSerialPort(ByVal objPortCFG As clsPortConfig) As Boolean
        ' The config's default indexed property in Device form gives the baud rate. The rest of
        ' the line settings come from the same object.
        If OpenPortToScanComm(objPortCFG(clsPortConfig.enmMode.Device), objPortCFG) = False Then
            Return False
        End If
        ' A first "at" is sent once the port is open. Its reply is not checked and does not affect
        ' the result.
        SendCommand("at")
        Return True
    End Function
    ''' <summary>
    ''' Refills the Serial tab from port, the config the modem is taken to use. After btnSet_Click
    ''' this shows the new settings if they were written, or the old ones if any step failed.
    ''' </summary>
    Private Sub RefreshCTRLfromPortcurrent()
        txtTMOut.Text = port.TMOut.ToString
        cmbBaudrate.SelectedIndex = port.BaudRate(clsPortConfig.enmMode.Control)
        cmbDataBit.SelectedIndex = port.DataBit(clsPortConfig.enmMode.Control)
        cmbParity.SelectedIndex = port.Parity
        cmbStopBit.SelectedIndex = port.StopBit(clsPortConfig.enmMode.Control)
        cmbFlow.SelectedIndex = port.Flow(clsPortConfig.enmMode.Control)
        chkAutoBaud.Checked = port.isAutoBaudRate
    End Sub
    ''' <summary>
    ''' Opens the USB modem's port. The port is chosen without asking when there is one, through the
    ''' chooser dialog when there are several, and False is returned when there is none. The line
    ''' settings are fixed rather than taken from the Serial tab.
    ''' </summary>
    Public Function OpenUSBPort() As Boolean
        RefreshCmbUSB()
        Dim _com As String

        ' RefreshCmbUSB has already shown the "not available" status for the empty case, so this
        ' path returns without a message box.
        If frmPortUSB1.cmbSelect.Items.Count = 0 Then
            Return False
        ElseIf frmPortUSB1.cmbSelect.Items.Count > 1 Then
            If frmPortUSB1.ShowDialog <> Windows.Forms.DialogResult.OK Then
                Return False
            End If
            If frmPortUSB1.cmbSelect.SelectedIndex = -1 Then
                Return False
            End If
        End If

        ' Unlike the serial path, this is the full PortName registry value, used as is without a
        ' COM prefix.
        _com = frmPortUSB1.cmbSelect.Text
        ClosePort()
        SerialPort1.PortName = _com
        ' 115200, 8 data bits, no parity, 1 stop bit and no handshake are always used for USB.
        SerialPort1.BaudRate = 115200
        SerialPort1.DataBits = 8
        SerialPort1.Parity = IO.Ports.Parity.None
        SerialPort1.StopBits = IO.Ports.StopBits.One
        SerialPort1.Handshake = IO.Ports.Handshake.None
        SerialPort1.RtsEnable = True

        Try
            SerialPort1.Open()
            Return True
        Catch ex As Exception
            MessageBox.Show("Can not Open Port.", "Test USB Port - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Can't Open Port.")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Tests the USB modem: up to three "at" tries, and on the first OK it asks AT+CPIN? and
    ''' reports the SIM state. Finally closes the port and re-enables pnlBase, which btnTest_Click
    ''' disabled, even on the early exits inside the Try.
    ''' </summary>
    Private Sub TestUSBPort()
        Try
            If Not OpenUSBPort() Then
                Exit Sub
            End If

            Const cTryReadIdentity As Int16 = 3
            Dim strRead As String, strSend As String
            Dim sn As Int16 = 1
            ' The loop runs with sn = 1, 2 and 3, so at most three tries, each waiting up to 1000
            ' ms of silence.
            Do
                strSend = "at"
                strRead = SendCommand(strSend, 1000)
                ' The modem's final result line is CRLF OK CRLF. Anything else, including an empty
                ' string after a timeout, counts as no answer.
                If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    Dim TextSIM As String = ""
                    ' An empty reply means nothing came back. A reply without READY means the SIM
                    ' is not usable yet, for example when it waits for a PIN.
                    strRead = SendCommand("AT+CPIN?", 1000)
                    If strRead.Length = 0 Then
                        TextSIM = "Can't check SIM."
                    ElseIf Not strRead.Contains("READY") Then
                        TextSIM = "SIM isn't Ready."
                    Else
                        TextSIM = "SIM OK."
                    End If
                    MessageBox.Show(TextSIM, "Test Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    ShowTssl(TextSIM)
                    Exit Sub
                End If
                sn += 1
            Loop While sn <= cTryReadIdentity
            MessageBox.Show("Module isn't found.", "Test Module Succeed - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
        Catch ex As Exception
            MessageBox.Show("Error! Sub TestUSBPort(): " + ex.Message, "Test Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Always runs, so a failed open or an exception still leaves the port closed and the
            ' form usable.
            ClosePort()
            pnlBase.Enabled = True
            Me.Cursor = Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Looks for a line setting at which the modem answers "at" with OK, in three phases: 8N1 at
    ''' the first rate of the table, then all 12 line settings at each of the 6 table rates, then
    ''' all 12 at the four low rates. It returns True with the port left open at the working
    ''' setting, which btnScan_Click relies on for ReadCnf. A click that puts the button text back
    ''' to "Auto Scan" aborts the scan at the next check.
    ''' </summary>
    Private Function ScanBaudRate() As Boolean
        Dim intLowBaud(3) As Int32, strSend As String, strRead As String
        ToolStripStatusLabel3.Text = "Scanning  BoundRade  Please Wait"
        ' The four low rates of the last phase are kept apart from portBaud, so they are tried
        ' only after every table rate has failed.
        intLowBaud(0) = 2400 : intLowBaud(1) = 1200 : intLowBaud(2) = 600 : intLowBaud(3) = 300
        'Scan port is limit.
        'if you device cann't detect, please add scan port code in here with change i loop the code.(see in the loop ask portBaud) 
        If OpenPortToScanComm(portBaud(0)(clsPortConfig.enmMode.Device), portDaPaSp(0)) = False Then
            ShowTssl("Can't Open port")
            Return False
        End If

        'Scan port is one device data setting.
        Dim sn As Int16 = 1
        ' Phase one: three tries at 1000 ms each, because a correctly set modem is the most likely
        ' case.
        Do
            strSend = "at"
            ' DoEvents here lets a click on the scan button change its text before the check below
            ' reads it.
            strRead = SendCommand(strSend, 1000) : Application.DoEvents()
            If btnScan.Text = "Auto Scan" Then
                ClosePort()
                MessageBox.Show("scan abort by user", "Scan Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ShowTssl("scan abort by user")
                Return False
            End If
            ' The port is kept open on success, so the settings found stay in force for ReadCnf.
            If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then Return True
            sn += 1
        Loop While (sn <= 3)

        'Scan all port
        Dim i As Byte, i1 As Byte, x As Byte, x1 As Byte
        ' Phase two: the line setting is the outer loop, so each setting is tried at all six table
        ' rates before the next. That is 72 openings with waits of 200 ms, about 14.4 s of silence
        ' when nothing answers.
        For i = 0 To 11 ' device data setting in to loop
            For x = 0 To 5 ' port baud in to loop
                '-----start open--------
                'If using another port protocol, you can change the port different from use code.
                If OpenPortToScanComm(portBaud(x)(clsPortConfig.enmMode.Device), portDaPaSp(i)) = False Then
                    ShowTssl("Can't Open port")
                    Return False
                End If
                '-----end open--------

                ToolStripStatusLabel3.Text = "Scan :  BaudRate = " + portBaud(x)(clsPortConfig.enmMode.Device).ToString + " , Data = " + portDaPaSp(i).DataBit(clsPortConfig.enmMode.Device).ToString _
                    + " , Parity = " + portDaPaSp(i).Parity.ToString + " , StopBit = " + portDaPaSp(i).StopBit(clsPortConfig.enmMode.Device).ToString
                strSend = "at"
                ' The short 200 ms wait keeps the full pass short. A modem that answers slowly is
                ' only found in a later phase.
                strRead = SendCommand(strSend, 200) : Application.DoEvents()
                If btnScan.Text = "Auto Scan" Then
                    ClosePort()
                    MessageBox.Show("scan abort by user", "Scan Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ShowTssl("scan abort by user")
                    Return False
                End If
                If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then Return True
            Next
        Next
        ' if you check the correct port
        ' you can change the code to double check agine.
        For i1 = 0 To 11
            ' Phase three: 12 settings times 4 rates gives 48 openings at 500 ms each, about 24 s
            ' when nothing answers.
            For x1 = 0 To 3
                If OpenPortToScanComm(intLowBaud(x1), portDaPaSp(i1)) = False Then
                    ShowTssl("Can't Open port")
                    Return False
                End If

                ToolStripStatusLabel3.Text = "Scan :  BaudRate = " & intLowBaud(x1) & " , Data = " + portDaPaSp(i1).DataBit(clsPortConfig.enmMode.Device).ToString _
                    + " , Parity = " + portDaPaSp(i1).Parity.ToString + " , StopBit = " + portDaPaSp(i1).StopBit(clsPortConfig.enmMode.Device).ToString
                strSend = "at"
                strRead = SendCommand(strSend, 500) : Application.DoEvents()
                If btnScan.Text = "Auto Scan" Then
                    ClosePort()
                    MessageBox.Show("scan abort by user", "Scan Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ShowTssl("scan abort by user")
                    Return False
                End If
                If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then Return True
            Next
        Next
        ' Reached only when all 123 tries (3 + 72 + 48) fail. The port is left open at the last
        ' setting, and btnScan_Click closes it.
        MessageBox.Show("Module isn't found.", "Scan Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        ShowTssl("Module isn't found.")
        Return False
    End Function
    ''' <summary>
    ''' Safe to call whether or not the port is open, which is why every Finally and every open path
    ''' calls it. If Close throws, a second Close is tried inside the Catch.
    ''' </summary>
    Public Sub ClosePort()
        Try
            If SerialPort1.IsOpen Then SerialPort1.Close()
        Catch ex As Exception
            If SerialPort1.IsOpen Then SerialPort1.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Reads the modem's rate (+IPR), flow control (+IFC) and line format (+ICF) over the already
    ''' open port and passes the three value strings to DisPlayControl. It returns False when any
    ''' query lacks the OK result or when DisPlayControl rejects the values.
    ''' </summary>
    Public Function ReadCnf() As Boolean
        Dim strRead As String, enc As Encoding = Encoding.ASCII
        Dim strSend As String
        Dim strIPR As String, strIFC As String, strICF As String
        Dim byte_IPR() As Byte, byte_IFC() As Byte, byte_ICF() As Byte
        strSend = "at+ipr?"
        ' Each query uses a fixed 1000 ms silence timeout instead of the timeout in the form.
        strRead = SendCommand(strSend, 1000)
        If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            ' The last eight characters are cut: the six of CRLF OK CRLF and the two before them.
            ' What remains ends with the value.
            strRead = strRead.Substring(0, Len(strRead) - 8)
            byte_IPR = New Byte() {43, 73, 80, 82, 58, 32}
            ' The byte table is turned into an ASCII string, which is the text searched for in the
            ' reply. Everything after it, table length included, becomes the value string.
            strIPR = strRead.Substring(strRead.IndexOf(enc.GetString(byte_IPR)) + byte_IPR.Length)
        Else
            ShowTssl("Error! Func ReadCnf : Can't Read IPR.")
            Return False
        End If

        strSend = "at+ifc?"
        strRead = SendCommand(strSend, 1000)
        If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            strRead = strRead.Substring(0, Len(strRead) - 8)
            byte_IFC = New Byte() {43, 73, 70, 67, 58, 32}
            strIFC = strRead.Substring(strRead.IndexOf(enc.GetString(byte_IFC)) + byte_IFC.Length)
        Else
            ShowTssl("Error! Func ReadCnf : Can't Read IFC.")
            Return False
        End If

        strSend = "at+icf?"
        strRead = SendCommand(strSend, 1000)
        If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            strRead = strRead.Substring(0, Len(strRead) - 8)
            byte_ICF = New Byte() {43, 73, 67, 70, 58, 32}
            strICF = strRead.Substring(strRead.IndexOf(enc.GetString(byte_ICF)) + byte_ICF.Length)
        Else
            ShowTssl("Error! Func ReadCnf : Can't Read ICF.")
            Return False
        End If

        ' The controls change only when DisPlayControl accepts all three values.
        If DisPlayControl(strIPR, strIFC, strICF) Then
            Return True
        End If
        Return False

    End Function
    ''' <summary>
    ''' The same button starts a scan and, by its text, stops one. A click while scanning only
    ''' changes the text, and ScanBaudRate notices the change after its next DoEvents. pnlBase stays
    ''' enabled for that click, so the other commands are disabled while the scan runs.
    ''' </summary>
    Private Sub btnScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScan.Click
        ' The button's text is the scan state: "Auto Scan" means idle and starts a scan, and any
        ' other text means a scan is running.
        If btnScan.Text = "Auto Scan" Then
            Me.Cursor = Cursors.WaitCursor
            btnScan.Text = "Stop AutoScan"
            ' Every other command is disabled, because each would open, use and close the same
            ' SerialPort1 while the scan is still waiting inside DoEvents.
            btnTest.Enabled = False : btnAns.Enabled = False : btnSignal.Enabled = False : btnSet.Enabled = False : tbpDebug.Enabled = False
            Try
                ' ReadCnf runs only after a True result, because it needs the port left open at
                ' the settings the scan found.
                If ScanBaudRate() Then
                    ' Disabled while ReadCnf runs, so a click during its DoEvents waits cannot
                    ' change the text. Finally enables the button again.
                    btnScan.Enabled = False
                    If ReadCnf() Then
                        MessageBox.Show("Scan succeed. Module detected", "Status - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("Module can not read config.", "Status - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Sub btnScan_Click(): " + ex.Message, "Status - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ShowTssl("Error! Sub btnScan_Click(): " + ex.Message)
            Finally
                ' Closes the port the scan left open, whatever the outcome, and puts the buttons
                ' back to the idle state.
                ClosePort()
                btnScan.Text = "Auto Scan"
                btnScan.Enabled = True
                btnTest.Enabled = True : btnAns.Enabled = True : btnSignal.Enabled = True : btnSet.Enabled = True : tbpDebug.Enabled = True
                Me.Cursor = Cursors.Default
            End Try
        ElseIf btnScan.Text = "Stop AutoScan" Then
            ' Only the text changes. The running ScanBaudRate sees "Auto Scan" after its next
            ' DoEvents and stops with an abort message.
            btnScan.Text = "Auto Scan"
        End If
    End Sub

    ''' <summary>
    ''' The clear timer fires once: it empties the status text and switches itself off until
    ''' ShowTssl starts it again.
    ''' </summary>
    Private Sub tmrClr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClr.Tick
        ToolStripStatusLabel3.Text = ""
        tmrClr.Enabled = False
    End Sub
    ' if timeout is -1 then using timeout in control
    Public Function SendCommand(ByVal strOut As String, Optional ByVal intTmOut As Integer = -1) As String
        ' Sends strOut followed by port.strSendEnd, then collects input until it ends with
        ' port.strReadEnd or the line stays silent for the timeout. It returns what was collected,
        ' which is empty when the port is closed or nothing came. The exchange is logged in
        ' txtRead and summed up in the status bar.
        Dim strIn As String = "", strRead As String = ""
        If SerialPort1.IsOpen Then
            ' Whatever is already buffered is read and dropped before sending, so a late reply to
            ' an earlier command does not join this one.
            strRead = SerialPort1.ReadExisting()
            ' The end marker comes from port, the current config object, even when the port was
            ' opened with other settings.
            SerialPort1.Write(strOut & port.strSendEnd)

            ' strRead is reused to hold at most 100 characters of the command for the status bar.
            ' For example, a 250-character command shows only its first 100.
            If strOut.Length > 100 Then
                strRead = strOut.Substring(0, 100)
            Else
                strRead = strOut
            End If
            txtRead.Text &= vbCrLf & "(" & Format(Now, "HH:mm:ss") & ")  << " & strOut
            ToolStripStatusLabel3.Text = "Send(" & strRead & ") => "

            ' -1 selects the timeout typed in the form. Integer.Parse throws there if the box is
            ' not a number.
            If intTmOut <> -1 Then
                tmrTmOut.Interval = intTmOut
            Else
                tmrTmOut.Interval = Integer.Parse(txtTMOut.Text)
            End If
            ' The flag is cleared before the timer starts, so a Tick left over from an earlier
            ' wait cannot end this one at once.
            timeOutFlag = False

            ' tmrTmOut is a UI timer, so its Tick, and with it timeOutFlag, can only run during
            ' the DoEvents in this loop.
            tmrTmOut.Enabled = True
            Do Until timeOutFlag
                strRead = SerialPort1.ReadExisting()
                strIn &= strRead
                ' The timer is stopped while data arrives and switched on again after an empty
                ' read, so the timeout counts silence after the last chunk. A reply that keeps
                ' trickling in never times out.
                If strRead = "" Then tmrTmOut.Enabled = True Else tmrTmOut.Enabled = False
                ' With no end marker set, the loop ends only by timeout, so every command waits
                ' the full silence interval after its reply.
                If port.strReadEnd <> "" Then
                    If strIn.EndsWith(port.strReadEnd) Then Exit Do
                End If
                Application.DoEvents()
            Loop
            ' Stopped here, so a Tick cannot set the flag after the loop has already ended on the
            ' end marker.
            tmrTmOut.Enabled = False
            If timeOutFlag Then
                ToolStripStatusLabel3.Text &= "Receive(Time Out or Not Response) "
            Else
                If strIn.Length < 100 Then
                    ToolStripStatusLabel3.Text &= "Recieve(" & strIn & ") "
                Else
                    ToolStripStatusLabel3.Text &= "Recieve(" & strIn.Substring(0, 100) & "...) "
                End If
            End If
            ' The reply is logged even after a timeout, so partial answers appear in txtRead.
            txtRead.Text &= vbCrLf & "(" & Format(Now, "HH:mm:ss") & ")  >> " & strIn
            txtRead.SelectionStart = Len(txtRead.Text)
            txtRead.ScrollToCaret()
        Else
            ShowTssl("Device port not open")
        End If
        ' Callers decide success themselves, mostly by testing for a final CRLF OK CRLF.
        Return strIn
    End Function
    ''' <summary>
    ''' Blocks for about the given milliseconds while still pumping messages. The wait ends when
    ''' tmrDelayConnect_Tick changes the timer's Tag.
    ''' </summary>
    Public Sub Delay(ByVal intTimeDelay_mS As Int32)
        tmrDelayConnect.Interval = intTimeDelay_mS
        tmrDelayConnect.Tag = "True"
        tmrDelayConnect.Enabled = True
        ' Without DoEvents, the Tick that ends the wait could never run on this thread and the
        ' loop would not finish.
        Do While tmrDelayConnect.Tag <> "False"
            Application.DoEvents()
        Loop
    End Sub
    ''' <summary>
    ''' Sets the number of rings before the modem answers with ATS0 and stores it with AT&amp;W. It
    ''' returns False at the first command not acknowledged with OK. A value of 0 comes from the
    ''' "Not Use" choice.
    ''' </summary>
    Private Function SetAutoAnswer(ByVal NumRing As Byte) As Boolean
        ToolStripStatusLabel3.Text = "Doing Set Modem. Please waite."
        Dim strsend As String = "ATS0=" & NumRing.ToString, strReadString As String
        strReadString = SendCommand(strsend, 1000)
        If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            ShowTssl("Can't set " & Chr(34) & "ATS0=" & NumRing.ToString & Chr(34) & ".")
            Return False
        End If
        ' A one-second pause separates the setting from the save.
        Delay(1000)
        strsend = "at&w"
        strReadString = SendCommand(strsend, 1000)
        If strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            ShowTssl("Save Config  Successful")
            Return True
        Else
            ShowTssl("Save Config NOT Successful")
            Return False
        End If
    End Function
    ''' <summary>
    ''' Copies dataINI into the controls. Any exception, such as a stored index outside a combo's
    ''' range, returns False and leaves the later controls as they were.
    ''' </summary>
    Private Function RefreshInitialControl() As Boolean
        Try
            With dataINI
                ' Setting this index fires cmbCon_SelectedIndexChanged, which may itself call
                ' RefreshCmbSerial before the serial controls below are filled.
                cmbCon.SelectedIndex = .TypCon
            End With
            With dataINI.Serial
                txtTMOut.Text = .TMOut.ToString
                cmbBaudrate.SelectedIndex = .BaudRate(clsPortConfig.enmMode.Control)
                cmbDataBit.SelectedIndex = .DataBit(clsPortConfig.enmMode.Control)
                cmbParity.SelectedIndex = .Parity
                cmbStopBit.SelectedIndex = .StopBit(clsPortConfig.enmMode.Control)
                cmbFlow.SelectedIndex = .Flow(clsPortConfig.enmMode.Control)
                chkAutoBaud.Checked = .isAutoBaudRate

                ' Called after the fields are set, so the port list and stored port selection
                ' reflect the loaded config even when USB is the connection type.
                RefreshCmbSerial()
            End With
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Turns off command echo with ATE0, so later replies hold only the modem's answer. The +CUSD
    ''' and +CMT parsing in the handlers depends on this.
    ''' </summary>
    Public Function DisableEcho() As Boolean
        Dim strReadString As String = SendCommand("ATE0", 1000)
        If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            MessageBox.Show("Can not set Disable Echo Mode.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Selects the PCCP437 character set with AT+CSCS before the USSD handlers, whose reply text
    ''' some of them decode with clsFunc.DecodeUnicode.
    ''' </summary>
    Public Function SetPCchar() As Boolean
        Dim strReadString As String = SendCommand("AT+CSCS=" & Chr(34) & "PCCP437" & Chr(34), 1000)
        If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            MessageBox.Show("Can not set PC Char.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' at+csms=0 is sent, and a failure stops the SMS handlers before they request anything.
    ''' </summary>
    Public Function SetEnableServiceSMS() As Boolean
        Dim strReadString As String = SendCommand("at+csms=0", 1000)
        If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            MessageBox.Show("Can not Enable Service SMS.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Sends one of two +WIND values. The SMS handlers switch it on before waiting for messages and
    ''' off again in their inner Finally.
    ''' </summary>
    Public Function SetEventSMS(ByVal IsON As Boolean) As Boolean
        Dim strReadString As String
        If IsON Then
            strReadString = SendCommand("at+wind=16384", 1000)
            If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                MessageBox.Show("Can not set Event SMS.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Else
            strReadString = SendCommand("at+wind=0", 1000)
            If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                MessageBox.Show("Can not set Event SMS.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If
        Return True
    End Function
    ''' <summary>
    ''' at+cnmi=2,2,0,0,0 is sent before the SMS handlers wait for a +CMT line; by 3GPP TS 27.005, a
    ''' second value of 2 asks for new messages to be sent straight to the terminal.
    ''' </summary>
    Public Function SetCNMI() As Boolean
        Dim strReadString As String = SendCommand("at+cnmi=2,2,0,0,0", 1000)
        If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
            MessageBox.Show("Can not set CNMI.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' "Text" sends at+cmgf=1 and "PDU" sends at+cmgf=0. Any other string returns False without
    ''' sending anything.
    ''' </summary>
    Public Function SetCMGF(ByVal Mode As String) As Boolean
        Dim strReadString As String
        If Mode = "Text" Then
            strReadString = SendCommand("at+cmgf=1", 1000)
            If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                MessageBox.Show("Can not set CMGF=1.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        ElseIf Mode = "PDU" Then
            strReadString = SendCommand("at+cmgf=0", 1000)
            If Not strReadString.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                MessageBox.Show("Can not set CMGF=0.", "Information - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        Else
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Writes the line settings in the Serial tab into the modem and saves them there.
    ''' </summary>
    Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSet.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            ' The wanted settings are read from the controls first, because the port must then be
            ' opened with the old ones.
            Dim newConfig As clsPortConfig = GetPortFromCTRL()
            ' The modem is reached through port, the settings it uses now, not the new ones. An
            ' early Exit Sub still runs the Finally.
            If Not OpenSerialPort(port) Then Exit Sub
            If Not DisableEcho() Then Exit Sub
            ' On success, SetModemConfig makes newConfig the current port and dataINI config. On
            ' failure both stay unchanged.
            If SetModemConfig(newConfig) Then
                MessageBox.Show("Write Config Successful.", "Write Config - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ShowTssl("Write Config Successful.")
            End If
        Catch ex As Exception
            MessageBox.Show("Error! Sub btnSet_Click(): " & ex.Message, "Write Config - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! sub btnSet_Click(): " & ex.Message)
        Finally
            ClosePort()
            ' The controls are reset from port, so after a failed write they show the settings
            ' still in force rather than the ones that were refused.
            RefreshCTRLfromPortcurrent()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Ends a wait in Delay: the Tag that its loop tests is changed and the one-shot timer stopped.
    ''' </summary>
    Private Sub tmrDelayConnect_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrDelayConnect.Tick
        tmrDelayConnect.Tag = "False"
        tmrDelayConnect.Enabled = False
    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtRead.Text = ""
    End Sub
    ''' <summary>
    ''' The serial counterpart of TestUSBPort. It opens with the settings in the Serial tab, then
    ''' makes up to three "at" tries followed by the SIM check.
    ''' </summary>
    Private Sub TestSerialPort()
        Try
            ' GetPortFromCTRL can throw on an empty or non-numeric timeout or port. That reaches
            ' the Catch below, and Finally still restores the form.
            If Not OpenSerialPort(GetPortFromCTRL()) Then
                Exit Sub
            End If

            Const cTryReadIdentity As Int16 = 3
            Dim strRead As String, strSend As String
            Dim sn As Int16 = 1
            Do
                strSend = "at"
                strRead = SendCommand(strSend, 1000)
                If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    Dim TextSIM As String = ""
                    strRead = SendCommand("AT+CPIN?", 1000)
                    If strRead.Length = 0 Then
                        TextSIM = "Can't check SIM."
                    ElseIf Not strRead.Contains("READY") Then
                        TextSIM = "SIM isn't Ready."
                    Else
                        TextSIM = "SIM OK."
                    End If
                    MessageBox.Show(TextSIM, "Test Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    ShowTssl(TextSIM)
                    Exit Sub
                End If
                sn += 1
            Loop While sn <= cTryReadIdentity
            MessageBox.Show("Module isn't found.", "Test Module Succeed - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            ShowTssl("Module isn't found.")
        Catch ex As Exception
            MessageBox.Show("Error! Sub TestSerialPort(): " + ex.Message, "Test Module - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default

        End Try
    End Sub
    ''' <summary>
    ''' Checks the module by reading four GPIO inputs with AT+WIOR. GPIO 19 and 21 must read 0, and
    ''' GPIO 20 and 22 must read 1. It stops at the first mismatch, error or unreadable reply with a
    ''' message and returns True only when all four match.
    ''' </summary>
    Public Function CheckMFG() As Boolean
        Try
            Dim strRead As String
            Dim _intGPIO As Integer
            Dim strSend As String = "AT+WIOR=" & Chr(34) & "GPIO"
            ' The command is built as AT+WIOR="GPIO19" through AT+WIOR="GPIO22". The closing quote
            ' is added in the call.
            For _intGPIO = 19 To 22
                strRead = SendCommand(strSend & _intGPIO.ToString & Chr(34), 1000)
                If strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    Dim intRstart As Integer, intKey As Byte
                    ' The value is the single character after "+WIOR: ", seven characters past the
                    ' match. For example, in a reply whose line reads +WIOR: 1, the character read
                    ' is "1".
                    intRstart = strRead.IndexOf("+WIOR: ")
                    If intRstart = -1 Then
                        MessageBox.Show("Can not check manufacturer.", "Check Product - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return False
                    Else
                        intRstart += 7
                    End If
                    ' Only one digit is read. A non-digit makes Byte.Parse throw, which ends in
                    ' the generic error message.
                    intKey = Byte.Parse(strRead.Substring(intRstart, 1))
                    ' The expected pattern alternates by pin: 0 for the odd-numbered pins 19 and
                    ' 21, and 1 for 20 and 22.
                    Select Case _intGPIO
                        Case 19, 21
                            If intKey <> 0 Then
                                MessageBox.Show("This Module isn't ZALDEDOR Product." & vbCrLf & "This Software support ZALDEDOR Product Only!", "Check Product - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If
                        Case 20, 22
                            If intKey <> 1 Then
                                MessageBox.Show("This Module isn't ZALDEDOR Product." & vbCrLf & "This Software support ZALDEDOR Product Only!", "Check Product - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Return False
                            End If
                    End Select
                ElseIf strRead.Contains("ERROR") Then
                    ' An ERROR reply is treated as a module of another kind. A reply that is
                    ' neither OK nor ERROR, including a timeout, gives "Can not check
                    ' manufacturer".
                    MessageBox.Show("This Module isn't ZALDEDOR Product." & vbCrLf & "This Software support ZALDEDOR Product Only!", "Check Product - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                Else
                    MessageBox.Show("Can not check manufacturer.", "Check Product - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            MessageBox.Show("Error! Func CheckMFG", "Error! - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' pnlBase is disabled here and re-enabled in the Finally of the test routine that runs.
    ''' </summary>
    Private Sub btnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTest.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Select Case cmbCon.SelectedIndex
            Case clsDataINI.enmTypCon.USB
                TestUSBPort()
            Case clsDataINI.enmTypCon.Serial
                TestSerialPort()
        End Select
    End Sub
    ''' <summary>
    ''' The only writer of timeOutFlag. It fires during the DoEvents of a running wait, after the
    ''' interval passes with no data.
    ''' </summary>
    Private Sub tmrTmOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTmOut.Tick
        timeOutFlag = True
    End Sub
    ''' <summary>
    ''' Opens the port for the chosen connection type, asks for a ring count in a dialog, and writes
    ''' it with SetAutoAnswer. Every early exit still closes the port and restores the form in
    ''' Finally.
    ''' </summary>
    Private Sub btnAns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAns.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            ' Each later handler opens the port the same way: USB through the chooser, or Serial
            ' through the settings in the tab.
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select

            Dim frmAnsx As New frmAns, Cap As String = "Set AutoAnswer - " & frmMain.ProgramName
            ' The port stays open while the dialog is shown and is closed by Finally when it is
            ' cancelled.
            If frmAnsx.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
            Dim NumRing As Byte
            If frmAnsx.cmbRing.SelectedIndex = -1 Then
                MessageBox.Show("Please select number ring.", Cap, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            ElseIf frmAnsx.cmbRing.Text = "Not Use" Then
                ' "Not Use" maps to 0 rings. Any other text must be a number from 0 to 255, or
                ' Byte.Parse throws into the Catch.
                NumRing = 0
            Else
                NumRing = Byte.Parse(frmAnsx.cmbRing.Text)
            End If

            If Not SetAutoAnswer(NumRing) Then
                MessageBox.Show("Can't set AutoAnswer.", Cap, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ShowTssl("Can't set AutoAnswer.")
            Else
                MessageBox.Show("Set AutoAnswer successful.", Cap, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ShowTssl("Set AutoAnswer successful.")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Sends a USSD request with AT+CUSD, waits for its OK, then waits up to 20 s for the network's
    ''' +CUSD line. The quoted text is decoded and shown. The inner Try gives a specific message for
    ''' parse failures, and the outer one covers opening.
    ''' </summary>
    Private Sub btnTelNumDtac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelNumDtac.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Telphonenumber. Please waite."
            Dim strRead As String, strSend As String

            Try
                ' at+cusd=1 also turns on unsolicited result codes, so the network's answer
                ' arrives later as its own +CUSD line, separate from this command's OK.
                strSend = "at+cusd=1," & Chr(34) & "*102#" & Chr(34)
                strRead = SendCommand(strSend, 3000)

                ' An OK only means the request was accepted. The answer itself comes later.
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The wait ends at the first CRLF at the end of the input, or after 20 s of
                ' silence.
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") AndAlso strRead.EndsWith(vbCrLf) Then
                    ' The answer is the text between the first pair of double quotes. A line with
                    ' no quote makes index 1 throw, which the inner Catch reports.
                    MessageBox.Show(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)), "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Check Telphone Number succeeded.")
                Else
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Waits for input without sending anything. It returns when the input ends with DlmRead or
    ''' after intTmOut ms of silence (300 ms when -1). The returned text is logged like
    ''' SendCommand's.
    ''' </summary>
    Public Function ReadCommand(Optional ByVal intTmOut As Integer = -1, Optional ByVal DlmRead As String = Nothing) As String
        Dim strIn As String = "", strRead As String = ""
        ' Nothing means use the shared delimiter from clsPortConfig. The handlers pass vbCrLf to
        ' stop at the end of one line.
        If DlmRead Is Nothing Then DlmRead = clsPortConfig.DelimitRead
        If SerialPort1.IsOpen Then
            ' Input already buffered when the call starts is read and dropped, so only data
            ' arriving after the call is returned.
            strRead = SerialPort1.ReadExisting()
            If intTmOut <> -1 Then
                tmrTmOut.Interval = intTmOut
            Else
                tmrTmOut.Interval = 300
            End If
            timeOutFlag = False
            tmrTmOut.Enabled = True
            Do Until timeOutFlag
                strRead = SerialPort1.ReadExisting()
                strIn &= strRead
                If strRead = "" Then tmrTmOut.Enabled = True Else tmrTmOut.Enabled = False
                ' Unlike SendCommand, this always checks a delimiter, so an empty DlmRead would
                ' end the loop on the first pass.
                If strIn.EndsWith(DlmRead) Then Exit Do
                Application.DoEvents()
            Loop
            tmrTmOut.Enabled = False
            If timeOutFlag Then
                ToolStripStatusLabel3.Text &= "Receive(Time Out or Not Response) "
            Else
                If strIn.Length < 100 Then
                    ToolStripStatusLabel3.Text &= "Recieve(" & strIn & ") "
                Else
                    ToolStripStatusLabel3.Text &= "Recieve(" & strIn.Substring(0, 100) & "...) "
                End If
            End If
            txtRead.Text &= vbCrLf & "(" & Format(Now, "HH:mm:ss") & ")  >> " & strIn
            txtRead.SelectionStart = Len(txtRead.Text)
            txtRead.ScrollToCaret()
        Else
            ShowTssl("Device port not open")
        End If
        Return strIn
    End Function
    ''' <summary>
    ''' Same USSD sequence as the telephone-number check, with another service code. The answer is
    ''' decoded before it is shown.
    ''' </summary>
    Private Sub btnMoneyDtac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoneyDtac.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Money. Please waite."
            Dim strRead As String, strSend As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*101#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") AndAlso strRead.EndsWith(vbCrLf) Then
                    MessageBox.Show(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)), "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Check Money succeeded.")
                Else
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Starts a USSD session by dialling a # code with ATD instead of AT+CUSD. When the answer is
    ''' shown, it offers a second request with ATD3. Neither answer is decoded.
    ''' </summary>
    Private Sub btnMoneyTrue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoneyTrue.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Money. Please waite."
            Dim strRead As String, strSend As String
            Try
                ' The first step is the same as in the AT+CUSD handlers: this dial command must be
                ' acknowledged with OK before the +CUSD answer is awaited.
                strSend = "atd#123#"
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    ' The answer and the question share one box. Yes sends the follow-up request,
                    ' and No ends with the first answer only.
                    If MessageBox.Show(strRead.Split(Chr(34))(1) & vbCrLf & vbCrLf & "Do you want check GPRS?", "Check Money", _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then
                        ' atd3 is sent while the session from the first request is expected to
                        ' still be open, and its answer is read the same way.
                        strSend = "atd3"
                        strRead = SendCommand(strSend, 3000)
                        If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                            MessageBox.Show("Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                            Exit Sub
                        End If
                        strRead = ReadCommand(20000, vbCrLf)
                        If strRead.Contains("+CUSD:") Then
                            MessageBox.Show(strRead.Split(Chr(34))(1), "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl("Check Money and GPRS succeeded.")
                        End If
                    Else
                        ShowTssl("Check Money succeeded.")
                    End If
                Else
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same USSD sequence as the other telephone-number checks, with its own service code. The
    ''' answer is decoded before it is shown.
    ''' </summary>
    Private Sub btnTelNumTrue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelNumTrue.Click

        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Telphonenumber. Please waite."
            Dim strRead As String, strSend As String

            Try
                strSend = "at+cusd=1," & Chr(34) & "*933#" & Chr(34)
                strRead = SendCommand(strSend, 3000)

                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    MessageBox.Show(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)), "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Check Telphone Number succeeded.")
                Else
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same USSD sequence, with its own service code. The answer is shown as received, without
    ''' decoding.
    ''' </summary>
    Private Sub btnMoneyAIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoneyAIS.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Money. Please waite."
            Dim strRead As String, strSend As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*121#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    MessageBox.Show(strRead.Split(Chr(34))(1), "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Check Money succeeded.")
                Else
                    MessageBox.Show("Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Money.", "Check Money", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same USSD sequence as the other telephone-number checks, with another service code and
    ''' decoding of the answer.
    ''' </summary>
    Private Sub btnTelNumAIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTelNumAIS.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing Check Telphonenumber. Please waite."
            Dim strRead As String, strSend As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*545#" & Chr(34)
                strRead = SendCommand(strSend, 3000)

                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    MessageBox.Show(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)), "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Check Telphone Number succeeded.")
                Else
                    MessageBox.Show("Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check Telphone Number.", "Check Telphone Number", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Adds a line to the log without sending or reading anything. The SMS handlers use it to keep
    ''' decoded text next to the raw replies.
    ''' </summary>
    Private Sub UpdateDebugInterface(ByVal strIN As String)
        txtRead.Text &= vbCrLf & "(" & Format(Now, "HH:mm:ss") & ")  >> " & strIN
        txtRead.SelectionStart = Len(txtRead.Text)
        txtRead.ScrollToCaret()
    End Sub
    ''' <summary>
    ''' Prepares the modem for text-mode SMS, sends a USSD request, then waits for the network's
    ''' +CUSD answer and for an SMS that follows it. The message body is decoded and shown, joined
    ''' across a two-part message. The inner Finally always switches the +WIND events off again.
    ''' </summary>
    Private Sub btnSMSDtac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSMSDtac.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select

            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ' The setup order is echo off, character set, text mode, new-message routing, SMS
            ' service, then events. A failure at any step skips the rest, and the outer Finally
            ' closes the port.
            If Not SetCMGF("Text") Then Exit Sub
            If Not SetCNMI() Then Exit Sub
            If Not SetEnableServiceSMS() Then Exit Sub
            ' Once events are on, leaving through any later path goes through the inner Finally
            ' that turns them off.
            If Not SetEventSMS(True) Then Exit Sub

            ToolStripStatusLabel3.Text = "Doing Check SMS. Please waite."
            Dim strRead As String, strSend As String, strMg As String, strMg2 As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*101*2#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' The +CUSD answer is logged only. The SMS that follows is what gets shown.
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    UpdateDebugInterface(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)))

                    ' Up to 30 s of silence is allowed for the SMS to arrive after the USSD
                    ' answer.
                    strRead = ReadCommand(30000, vbCrLf)
                    If strRead.Contains("+CMT:") Then

                        ' In a text-mode header such as +CMT: "<sender>",,"<time>" followed by
                        ' CRLF and the body, splitting on double quotes leaves the body as the
                        ' fifth piece. Trim removes the surrounding line breaks.
                        strMg = strRead.Split(Chr(34))(4).Trim
                        ' A body starting with 050003 is taken as the first of two parts. A body
                        ' without it is a complete message.
                        If strMg.StartsWith("050003") = False Then
                            strMg = clsFunc.DecodeUnicode(strMg)
                            UpdateDebugInterface(strMg)
                            MessageBox.Show(strMg, "Check SMS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl("Check SMS succeeded.")
                            Exit Sub
                        Else
                            ' The first 12 characters are dropped before decoding, and exactly one
                            ' more part is read and appended. A second part without the same
                            ' prefix is reported as a failure.
                            strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                            strMg2 = strMg
                            UpdateDebugInterface(strMg)
                            strRead = ReadCommand(30000, vbCrLf)
                            If strRead.Contains("+CMT:") Then

                                strMg = strRead.Split(Chr(34))(4).Trim
                                If strMg.StartsWith("050003") = False Then
                                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Can't check SMS.")
                                    Exit Sub
                                Else
                                    strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                                    strMg2 &= strMg
                                    UpdateDebugInterface(strMg)
                                    MessageBox.Show(strMg2, "Check SMS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Check SMS succeeded.")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ShowTssl("Can't check SMS.")
                    End If
                Else
                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Can't check SMS.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Runs on every exit from the inner Try, including the Exit Sub paths, so the
                ' modem stops sending events before the port closes.
                SetEventSMS(False)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Same SMS sequence as the SMS check, with another USSD service code and GPRS wording in the
    ''' messages.
    ''' </summary>
    Private Sub btnGPRSDtac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGPRSDtac.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select

            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub

            If Not SetCMGF("Text") Then Exit Sub
            If Not SetCNMI() Then Exit Sub
            If Not SetEnableServiceSMS() Then Exit Sub
            If Not SetEventSMS(True) Then Exit Sub

            ToolStripStatusLabel3.Text = "Doing Check GPRS. Please waite."
            Dim strRead As String, strSend As String, strMg As String, strMg2 As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*101*4#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' After the OK, the same two waits apply: up to 20 s for the +CUSD line, then up
                ' to 30 s for the SMS.
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    UpdateDebugInterface(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)))

                    strRead = ReadCommand(30000, vbCrLf)
                    If strRead.Contains("+CMT:") Then

                        strMg = strRead.Split(Chr(34))(4).Trim
                        If strMg.StartsWith("050003") = False Then
                            strMg = clsFunc.DecodeUnicode(strMg)
                            UpdateDebugInterface(strMg)
                            MessageBox.Show(strMg, "Check GPRS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl("Check GPRS succeeded.")
                            Exit Sub
                        Else
                            strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                            strMg2 = strMg
                            UpdateDebugInterface(strMg)
                            strRead = ReadCommand(30000, vbCrLf)
                            If strRead.Contains("+CMT:") Then

                                strMg = strRead.Split(Chr(34))(4).Trim
                                If strMg.StartsWith("050003") = False Then
                                    MessageBox.Show("Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Can't check GPRS.")
                                    Exit Sub
                                Else
                                    strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                                    strMg2 &= strMg
                                    UpdateDebugInterface(strMg)
                                    MessageBox.Show(strMg2, "Check GPRS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Check GPRS succeeded.")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        MessageBox.Show("Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ShowTssl("Can't check GPRS.")
                    End If
                Else
                    MessageBox.Show("Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Can't check GPRS.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check GPRS.", "Check GPRS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Events are switched off on every exit from the inner Try, including the Exit Sub
                ' paths.
                SetEventSMS(False)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Reads the signal with AT+CSQ and shows it as a percentage and level in frmChkSignal, with
    ''' the status bar showing the same text. The dialog is shown even when the read fails, then
    ''' Finally closes the port.
    ''' </summary>
    Private Sub btnSignal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSignal.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            Dim frmChkSignal1 As New frmChkSignal

            With frmChkSignal1
                ' The level starts at 0, so a failed read or a value of 99 or below 2 shows an
                ' empty meter.
                .ShowSignalLevel(0)
                Dim strRead As String = SendCommand("at+csq", 1000)
                If strRead.Length > 0 AndAlso strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    ' The text after "CSQ: " is split at the comma. The first field is the signal
                    ' value, which by 3GPP TS 27.007 runs from 0 to 31, with 99 meaning not known.
                    strRead = Split(strRead, "CSQ: ")(1)
                    Dim intAsuSgn As Integer = Integer.Parse(strRead.Split(",")(0))
                    ' Case order matters: 99 is caught before the > 30 case, so "not known" never
                    ' shows as 100 %.
                    Select Case intAsuSgn
                        Case 99
                            .lblSgn.Text = "Not Detectable"
                        Case Is < 2
                            .lblSgn.Text = "0.0 % "
                        Case Is > 30
                            .ShowSignalLevel(100)
                            .lblSgn.Text = "100.0 % "
                        Case Else
                            ' The value is scaled to 30. For example, 15 / 30 = 0.5 shows "50.0 %"
                            ' and level 50, while 31 falls in the case above and shows 100.
                            Dim _percentSgn As Double = intAsuSgn / 30
                            .lblSgn.Text = Format(_percentSgn, "0.0 %")
                            .ShowSignalLevel(CInt(_percentSgn * 100))
                    End Select
                    ShowTssl("Signal : " & .lblSgn.Text)
                Else
                    .lblSgn.Text = "Can't check signal."
                    ShowTssl(.lblSgn.Text)
                End If
            End With
            ' Modal, so the port stays open until the dialog is closed and Finally runs.
            frmChkSignal1.ShowDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnSignal_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnSignal_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Opens the port for the chosen connection type using the same paths as the button handlers.
    ''' </summary>
    Public Function OpenPort() As Boolean
        Select Case cmbCon.SelectedIndex
            Case clsDataINI.enmTypCon.USB
                Return OpenUSBPort()
            Case clsDataINI.enmTypCon.Serial
                Return OpenSerialPort(GetPortFromCTRL())
            ' Any other combo index falls through, and the function returns its default value,
            ' False.
            Case Else
        End Select
    End Function
    ''' <summary>
    ''' Copies the controls into dataINI, then writes the file. If the copy fails, the file is not
    ''' written and DialogResult is set to Cancel.
    ''' </summary>
    Public Sub SaveInitialFile()
        If Not SaveInitialControl() Then
            MessageBox.Show("Can't save initial control.", "Error! - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            If Not dataINI.SaveInitialFile(PathInitialFile) Then
                MessageBox.Show("Can't save initial file.", "Error! - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same USSD sequence as the other checks, with its own service code. The messages use the
    ''' strService wording.
    ''' </summary>
    Private Sub btnAdsAIS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdsAIS.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor

        Try
            Dim strService As String = "check additional service"
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select
            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            ToolStripStatusLabel3.Text = "Doing check additional service. Please waite."
            Dim strRead As String, strSend As String
            Try
                strSend = "at+cusd=1," & Chr(34) & "*139#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check additional service.", strService, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    ' The answer is shown as received, without clsFunc.DecodeUnicode.
                    MessageBox.Show(strRead.Split(Chr(34))(1), strService, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl(strService + " succeeded.")
                Else
                    MessageBox.Show("Can't " + strService + ".", strService, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't " + strService + ".", strService, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAdsAIS_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAdsAIS_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Same SMS sequence as the SMS check, with another USSD service code.
    ''' </summary>
    Private Sub btnMouthDtac_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMouthDtac.Click
        pnlBase.Enabled = False : Me.Cursor = Cursors.WaitCursor
        Try
            Select Case cmbCon.SelectedIndex
                Case clsDataINI.enmTypCon.USB
                    If Not OpenUSBPort() Then Exit Sub
                Case clsDataINI.enmTypCon.Serial
                    If Not OpenSerialPort(GetPortFromCTRL()) Then Exit Sub
            End Select

            If Not DisableEcho() Then Exit Sub
            If Not SetPCchar() Then Exit Sub
            If Not SetCMGF("Text") Then Exit Sub
            If Not SetCNMI() Then Exit Sub
            If Not SetEnableServiceSMS() Then Exit Sub
            If Not SetEventSMS(True) Then Exit Sub

            ToolStripStatusLabel3.Text = "Doing Check SMS. Please waite."
            Dim strRead As String, strSend As String, strMg As String, strMg2 As String
            Try
                ' Apart from the service code, this follows the SMS check step for step, including
                ' the two-part handling.
                strSend = "at+cusd=1," & Chr(34) & "*101*1#" & Chr(34)
                strRead = SendCommand(strSend, 3000)
                If Not strRead.EndsWith(vbCrLf & "OK" & vbCrLf) Then
                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                strRead = ReadCommand(20000, vbCrLf)
                If strRead.Contains("+CUSD:") Then
                    UpdateDebugInterface(clsFunc.DecodeUnicode(strRead.Split(Chr(34))(1)))

                    strRead = ReadCommand(30000, vbCrLf)
                    If strRead.Contains("+CMT:") Then

                        strMg = strRead.Split(Chr(34))(4).Trim
                        If strMg.StartsWith("050003") = False Then
                            strMg = clsFunc.DecodeUnicode(strMg)
                            UpdateDebugInterface(strMg)
                            MessageBox.Show(strMg, "Check SMS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl("Check SMS succeeded.")
                            Exit Sub
                        Else
                            strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                            strMg2 = strMg
                            UpdateDebugInterface(strMg)
                            strRead = ReadCommand(30000, vbCrLf)
                            If strRead.Contains("+CMT:") Then

                                strMg = strRead.Split(Chr(34))(4).Trim
                                If strMg.StartsWith("050003") = False Then
                                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Can't check SMS.")
                                    Exit Sub
                                Else
                                    strMg = clsFunc.DecodeUnicode(strMg.Substring(12))
                                    strMg2 &= strMg
                                    UpdateDebugInterface(strMg)
                                    MessageBox.Show(strMg2, "Check SMS succeeded.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    ShowTssl("Check SMS succeeded.")
                                    Exit Sub
                                End If
                            End If
                        End If
                    Else
                        MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ShowTssl("Can't check SMS.")
                    End If
                Else
                    MessageBox.Show("Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Can't check SMS.")
                End If
            Catch ex As Exception
                MessageBox.Show("Error! Can't check SMS.", "Check SMS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                SetEventSMS(False)
            End Try
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error! Sub btnAns_Click() - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ShowTssl("Error! Sub btnAns_Click(): " + ex.Message)
        Finally
            ClosePort()
            pnlBase.Enabled = True : Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' A new config from the Serial tab's controls. The port number is the chosen one, or the stored
    ''' one while none is listed.
    ''' </summary>
    Private Function GetPortFromCTRL() As clsPortConfig
        Dim objPort As New clsPortConfig
        With objPort
            ' IIf evaluates both branches. The chosen text is converted to the type of Comm, so a
            ' non-numeric entry throws here.
            .Comm = IIf(cmbSrlComm.Text = "", dataINI.Serial.Comm, cmbSrlComm.Text)
            ' An empty or non-numeric timeout throws, and every caller's Try reports it.
            .TMOut = Integer.Parse(txtTMOut.Text)
            .BaudRate(clsPortConfig.enmMode.Control) = cmbBaudrate.SelectedIndex
            .DataBit(clsPortConfig.enmMode.Control) = cmbDataBit.SelectedIndex
            .Parity = cmbParity.SelectedIndex
            .StopBit(clsPortConfig.enmMode.Control) = cmbStopBit.SelectedIndex
            .Flow(clsPortConfig.enmMode.Control) = cmbFlow.SelectedIndex
            .isAutoBaudRate = chkAutoBaud.Checked
        End With
        Return objPort
    End Function
    ''' <summary>
    ''' Copies the connection type and serial controls into dataINI, without touching the file. It
    ''' returns False after a status message if reading the controls throws.
    ''' </summary>
    Private Function SaveInitialControl() As Boolean
        Try
            dataINI.TypCon = cmbCon.SelectedIndex
            dataINI.Serial = GetPortFromCTRL()
            Return True
        Catch ex As Exception
            ShowTssl("Error! Func SaveInitialControl : " & ex.Message)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes the line settings with their 3GPP TS 27.007 values: +ICF format 1 to 6 (8 or 7 data
    ''' bits with 2 stop bits, parity and 1 stop bit, or 1 stop bit) and parity 0 odd or 1 even,
    ''' +IFC 0 none or 2 RTS/CTS, and +IPR the rate or 0 for autobaud. Parity with 2 stop bits has no
    ''' format.
    ''' </summary>
    Private Function SetModemConfig(ByVal newConfig As clsPortConfig) As Boolean
        ' Start value is 0 for 8 data bits and 3 for 7 data bits, before the parity and stop-bit
        ' offset is added.
        Dim intFormat As Integer = IIf(newConfig.DataBit(clsPortConfig.enmMode.Device) = 8, 0, 3)
        If newConfig.Parity = clsPortConfig.enmParity.None Then
            ' Offsets are +1 for no parity with 2 stop bits, +3 for no parity with 1 stop bit, and
            ' +2 for parity with 1 stop bit. For example, 8N1 gives 0 + 3 = 3, and 7 data bits
            ' with parity and 1 stop bit give 3 + 2 = 5.
            intFormat += IIf(newConfig.StopBit(clsPortConfig.enmMode.Device) = 2, 1, 3)
        ElseIf newConfig.StopBit(clsPortConfig.enmMode.Device) = 1 Then
            intFormat += 2
        Else
            ShowTssl("Can't write parity with 2 stop bits.")
            Return False
        End If
        ' The parity field goes out as the enum value minus 1, and is left off when there is none.
        ' For example, 7 data bits, even parity and 1 stop bit give AT+ICF=5,1, matching the
        ' mapping in DisPlayControl.
        Dim strICF As String = "AT+ICF=" & intFormat & IIf(newConfig.Parity = clsPortConfig.enmParity.None, "", "," & (newConfig.Parity - 1))
        ' Hardware flow is written as RTS/CTS in both directions. Any other flow setting is
        ' written as none.
        Dim strIFC As String = IIf(newConfig.Flow(clsPortConfig.enmMode.Direct) = clsPortConfig.enmFlow.hardware, "AT+IFC=2,2", "AT+IFC=0,0")
        ' Autobaud writes rate 0, and any other setting writes the baud rate in Device form.
        Dim strIPR As String = "AT+IPR=" & IIf(newConfig.isAutoBaudRate, 0, newConfig.BaudRate(clsPortConfig.enmMode.Device))
        ' The commands are sent in this order, and AT&W comes last, so the settings are saved only
        ' after all three are accepted. The first refusal stops the rest.
        For Each strSend As String In New String() {strICF, strIFC, strIPR, "AT&W"}
            If Not SendCommand(strSend, 1000).EndsWith(vbCrLf & "OK" & vbCrLf) Then
                ShowTssl("Error! Func SetModemConfig : Can't set " & Chr(34) & strSend & Chr(34) & ".")
                Return False
            End If
        Next
        ' The new config is adopted only after all four commands are acknowledged.
        port = newConfig
        dataINI.Serial = newConfig
        Return True
    End Function
    ''' <summary>
    ''' Shows the modem's +IPR, +IFC and +ICF values in the Serial tab, the reverse of SetModemConfig.
    ''' </summary>
    Private Function DisPlayControl(ByVal strIPR As String, ByVal strIFC As String, ByVal strICF As String) As Boolean
        ' For example, " 5,1" splits into "5" and "1". A reply without a comma gives one piece,
        ' and its parity then counts as 0.
        Dim a_ICF As String() = strICF.Trim.Split(","c)
        Dim intFormat As Integer = Integer.Parse(a_ICF(0))
        ' The last piece is turned into an Integer implicitly, so a non-numeric piece throws to
        ' the caller.
        Dim intParity As Integer = IIf(a_ICF.Length > 1, a_ICF(a_ICF.Length - 1), 0)
        ' The rate must match a baud combo entry exactly. The value "0" is autobaud and has no
        ' entry.
        Dim intBaud As Integer = cmbBaudrate.Items.IndexOf(strIPR.Trim)
        ' Formats 2 and 5 carry parity, 0 odd or 1 even. Mark and space parity can't be shown.
        Dim bolParity As Boolean = (intFormat = 2 Or intFormat = 5)
        ' All values are checked before any control changes, so a rejected reply leaves the form
        ' as it was. Formats 2 and 5 accept only parity 0 or 1.
        If intFormat < 1 Or intFormat > 6 Or (bolParity And intParity > 1) Then Return False
        ' Only the two flow settings that SetModemConfig writes, 0,0 and 2,2, are accepted.
        If (intBaud = -1 And strIPR.Trim <> "0") Or (strIFC.Trim <> "0,0" And strIFC.Trim <> "2,2") Then Return False
        chkAutoBaud.Checked = (strIPR.Trim = "0")
        If intBaud <> -1 Then cmbBaudrate.SelectedIndex = intBaud
        cmbFlow.SelectedIndex = IIf(strIFC.Trim = "2,2", 1, 0)
        ' Formats 1 to 3 are 8 data bits (index 0), and 4 to 6 are 7 data bits (index 1).
        cmbDataBit.SelectedIndex = IIf(intFormat > 3, 1, 0)
        ' Formats 1 and 4 are the ones with 2 stop bits (index 1).
        cmbStopBit.SelectedIndex = IIf(intFormat = 1 Or intFormat = 4, 1, 0)
        ' Modem parity 0 maps to combo index 1 and parity 1 to index 2, the reverse of the minus 1
        ' in SetModemConfig. For example, "5,1" selects index 2 with 7 data bits and 1 stop bit.
        cmbParity.SelectedIndex = IIf(bolParity, intParity + 1, 0)
        Return True
    End Function

    ''' <summary>
    ''' Saves the settings each time the form is asked to close. After a save it hides the form and
    ''' cancels the close, so the same instance can be shown again.
    ''' </summary>
    Private Sub frmConnect_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Not SaveInitialControl() Then
            MessageBox.Show("Can't save initial control.", "Error! - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' When the controls cannot be read, the close is not cancelled, so the form really
            ' closes with DialogResult Cancel.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Exit Sub
        Else
            If Not dataINI.SaveInitialFile(PathInitialFile) Then
                MessageBox.Show("Can't save initial file.", "Error! - " + frmMain.ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End If

        ' OK is set even when writing the file failed, because only the failure to read the
        ' controls counts as Cancel.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
        ' Cancelling the close keeps the form object, its controls and dataINI alive for the next
        ' time it is shown.
        e.Cancel = True
    End Sub
End Class
