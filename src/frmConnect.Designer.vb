<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConnect
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConnect))
        Me.pnlBase = New System.Windows.Forms.Panel()
        Me.lblConBy = New System.Windows.Forms.Label()
        Me.btnSignal = New System.Windows.Forms.Button()
        Me.btnAns = New System.Windows.Forms.Button()
        Me.txtTMOut = New System.Windows.Forms.TextBox()
        Me.tsslMain = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tbcCon = New System.Windows.Forms.TabControl()
        Me.tbpUSB = New System.Windows.Forms.TabPage()
        Me.tbpSerial = New System.Windows.Forms.TabPage()
        Me.btnSet = New System.Windows.Forms.Button()
        Me.chkAutoBaud = New System.Windows.Forms.CheckBox()
        Me.gpbComm = New System.Windows.Forms.GroupBox()
        Me.cmbBaudrate = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbFlow = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbStopBit = New System.Windows.Forms.ComboBox()
        Me.cmbParity = New System.Windows.Forms.ComboBox()
        Me.cmbDataBit = New System.Windows.Forms.ComboBox()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.btnScan = New System.Windows.Forms.Button()
        Me.cmbSrlComm = New System.Windows.Forms.ComboBox()
        Me.tbpDebug = New System.Windows.Forms.TabPage()
        Me.btnAdsAIS = New System.Windows.Forms.Button()
        Me.btnMouthDtac = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnGPRSDtac = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnSMSDtac = New System.Windows.Forms.Button()
        Me.btnMoneyAIS = New System.Windows.Forms.Button()
        Me.btnTelNumAIS = New System.Windows.Forms.Button()
        Me.btnMoneyTrue = New System.Windows.Forms.Button()
        Me.btnTelNumTrue = New System.Windows.Forms.Button()
        Me.btnMoneyDtac = New System.Windows.Forms.Button()
        Me.btnTelNumDtac = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.txtRead = New System.Windows.Forms.TextBox()
        Me.btnTest = New System.Windows.Forms.Button()
        Me.cmbCon = New System.Windows.Forms.ComboBox()
        Me.tmrClr = New System.Windows.Forms.Timer(Me.components)
        Me.SerialPort1 = New PolledSerialPort(Me.components)
        Me.tmrDelayConnect = New System.Windows.Forms.Timer(Me.components)
        Me.tmrTmOut = New System.Windows.Forms.Timer(Me.components)
        Me.pnlBase.SuspendLayout()
        Me.tsslMain.SuspendLayout()
        Me.tbcCon.SuspendLayout()
        Me.tbpSerial.SuspendLayout()
        Me.gpbComm.SuspendLayout()
        Me.tbpDebug.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.Controls.Add(Me.lblConBy)
        Me.pnlBase.Controls.Add(Me.btnSignal)
        Me.pnlBase.Controls.Add(Me.btnAns)
        Me.pnlBase.Controls.Add(Me.txtTMOut)
        Me.pnlBase.Controls.Add(Me.tsslMain)
        Me.pnlBase.Controls.Add(Me.tbcCon)
        Me.pnlBase.Controls.Add(Me.btnTest)
        Me.pnlBase.Controls.Add(Me.cmbCon)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(269, 287)
        Me.pnlBase.TabIndex = 0
        '
        'lblConBy
        '
        Me.lblConBy.AutoSize = True
        Me.lblConBy.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lblConBy.Location = New System.Drawing.Point(5, 10)
        Me.lblConBy.Name = "lblConBy"
        Me.lblConBy.Size = New System.Drawing.Size(61, 13)
        Me.lblConBy.TabIndex = 69
        Me.lblConBy.Text = "Connect by"
        '
        'btnSignal
        '
        Me.btnSignal.Location = New System.Drawing.Point(183, 5)
        Me.btnSignal.Name = "btnSignal"
        Me.btnSignal.Size = New System.Drawing.Size(82, 23)
        Me.btnSignal.TabIndex = 78
        Me.btnSignal.Text = "Check Signal"
        Me.btnSignal.UseVisualStyleBackColor = True
        '
        'btnAns
        '
        Me.btnAns.Location = New System.Drawing.Point(25, 5)
        Me.btnAns.Name = "btnAns"
        Me.btnAns.Size = New System.Drawing.Size(18, 23)
        Me.btnAns.TabIndex = 77
        Me.btnAns.Text = "Set AutoAnswer"
        Me.btnAns.UseVisualStyleBackColor = True
        Me.btnAns.Visible = False
        '
        'txtTMOut
        '
        Me.txtTMOut.ForeColor = System.Drawing.Color.RoyalBlue
        Me.txtTMOut.Location = New System.Drawing.Point(0, 6)
        Me.txtTMOut.Name = "txtTMOut"
        Me.txtTMOut.Size = New System.Drawing.Size(19, 20)
        Me.txtTMOut.TabIndex = 76
        Me.txtTMOut.Text = "500"
        Me.txtTMOut.Visible = False
        '
        'tsslMain
        '
        Me.tsslMain.AutoSize = False
        Me.tsslMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3})
        Me.tsslMain.Location = New System.Drawing.Point(0, 265)
        Me.tsslMain.Name = "tsslMain"
        Me.tsslMain.Size = New System.Drawing.Size(269, 22)
        Me.tsslMain.TabIndex = 75
        Me.tsslMain.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'tbcCon
        '
        Me.tbcCon.Alignment = System.Windows.Forms.TabAlignment.Right
        Me.tbcCon.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tbcCon.Controls.Add(Me.tbpUSB)
        Me.tbcCon.Controls.Add(Me.tbpSerial)
        Me.tbcCon.Controls.Add(Me.tbpDebug)
        Me.tbcCon.Location = New System.Drawing.Point(0, 33)
        Me.tbcCon.Multiline = True
        Me.tbcCon.Name = "tbcCon"
        Me.tbcCon.SelectedIndex = 0
        Me.tbcCon.Size = New System.Drawing.Size(308, 232)
        Me.tbcCon.TabIndex = 73
        '
        'tbpUSB
        '
        Me.tbpUSB.Location = New System.Drawing.Point(4, 4)
        Me.tbpUSB.Name = "tbpUSB"
        Me.tbpUSB.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpUSB.Size = New System.Drawing.Size(281, 224)
        Me.tbpUSB.TabIndex = 1
        Me.tbpUSB.Text = "USB"
        Me.tbpUSB.UseVisualStyleBackColor = True
        '
        'tbpSerial
        '
        Me.tbpSerial.Controls.Add(Me.btnSet)
        Me.tbpSerial.Controls.Add(Me.chkAutoBaud)
        Me.tbpSerial.Controls.Add(Me.gpbComm)
        Me.tbpSerial.Controls.Add(Me.lbl1)
        Me.tbpSerial.Controls.Add(Me.btnScan)
        Me.tbpSerial.Controls.Add(Me.cmbSrlComm)
        Me.tbpSerial.Location = New System.Drawing.Point(4, 4)
        Me.tbpSerial.Name = "tbpSerial"
        Me.tbpSerial.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpSerial.Size = New System.Drawing.Size(281, 224)
        Me.tbpSerial.TabIndex = 0
        Me.tbpSerial.Text = "Serial"
        Me.tbpSerial.UseVisualStyleBackColor = True
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(133, 197)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(88, 23)
        Me.btnSet.TabIndex = 72
        Me.btnSet.Text = "Set Port Config"
        Me.btnSet.UseVisualStyleBackColor = True
        '
        'chkAutoBaud
        '
        Me.chkAutoBaud.AutoSize = True
        Me.chkAutoBaud.ForeColor = System.Drawing.Color.RoyalBlue
        Me.chkAutoBaud.Location = New System.Drawing.Point(48, 201)
        Me.chkAutoBaud.Name = "chkAutoBaud"
        Me.chkAutoBaud.Size = New System.Drawing.Size(91, 17)
        Me.chkAutoBaud.TabIndex = 73
        Me.chkAutoBaud.Text = "AutoBaudrate"
        Me.chkAutoBaud.UseVisualStyleBackColor = True
        '
        'gpbComm
        '
        Me.gpbComm.BackColor = System.Drawing.SystemColors.Control
        Me.gpbComm.Controls.Add(Me.cmbBaudrate)
        Me.gpbComm.Controls.Add(Me.Label1)
        Me.gpbComm.Controls.Add(Me.cmbFlow)
        Me.gpbComm.Controls.Add(Me.Label5)
        Me.gpbComm.Controls.Add(Me.Label4)
        Me.gpbComm.Controls.Add(Me.Label3)
        Me.gpbComm.Controls.Add(Me.cmbStopBit)
        Me.gpbComm.Controls.Add(Me.cmbParity)
        Me.gpbComm.Controls.Add(Me.cmbDataBit)
        Me.gpbComm.Controls.Add(Me.lbl2)
        Me.gpbComm.ForeColor = System.Drawing.Color.DarkGoldenrod
        Me.gpbComm.Location = New System.Drawing.Point(48, 34)
        Me.gpbComm.Name = "gpbComm"
        Me.gpbComm.Size = New System.Drawing.Size(173, 159)
        Me.gpbComm.TabIndex = 70
        Me.gpbComm.TabStop = False
        Me.gpbComm.Text = "CommPort"
        '
        'cmbBaudrate
        '
        Me.cmbBaudrate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBaudrate.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbBaudrate.FormattingEnabled = True
        Me.cmbBaudrate.Items.AddRange(New Object() {"4800", "9600", "19200", "38400", "57600", "115200"})
        Me.cmbBaudrate.Location = New System.Drawing.Point(83, 22)
        Me.cmbBaudrate.Name = "cmbBaudrate"
        Me.cmbBaudrate.Size = New System.Drawing.Size(72, 21)
        Me.cmbBaudrate.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label1.Location = New System.Drawing.Point(14, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Flow"
        '
        'cmbFlow
        '
        Me.cmbFlow.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFlow.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbFlow.FormattingEnabled = True
        Me.cmbFlow.Items.AddRange(New Object() {"none", "hardware"})
        Me.cmbFlow.Location = New System.Drawing.Point(83, 126)
        Me.cmbFlow.Name = "cmbFlow"
        Me.cmbFlow.Size = New System.Drawing.Size(72, 21)
        Me.cmbFlow.TabIndex = 28
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label5.Location = New System.Drawing.Point(14, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 13)
        Me.Label5.TabIndex = 26
        Me.Label5.Text = "Stop Bit"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label4.Location = New System.Drawing.Point(14, 78)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(33, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Parity"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.RoyalBlue
        Me.Label3.Location = New System.Drawing.Point(14, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 24
        Me.Label3.Text = "Data Bits"
        '
        'cmbStopBit
        '
        Me.cmbStopBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStopBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbStopBit.FormattingEnabled = True
        Me.cmbStopBit.Items.AddRange(New Object() {"1", "2"})
        Me.cmbStopBit.Location = New System.Drawing.Point(115, 100)
        Me.cmbStopBit.Name = "cmbStopBit"
        Me.cmbStopBit.Size = New System.Drawing.Size(40, 21)
        Me.cmbStopBit.TabIndex = 6
        '
        'cmbParity
        '
        Me.cmbParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbParity.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbParity.FormattingEnabled = True
        Me.cmbParity.Items.AddRange(New Object() {"None", "Odd", "Even"})
        Me.cmbParity.Location = New System.Drawing.Point(95, 74)
        Me.cmbParity.Name = "cmbParity"
        Me.cmbParity.Size = New System.Drawing.Size(60, 21)
        Me.cmbParity.TabIndex = 5
        '
        'cmbDataBit
        '
        Me.cmbDataBit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDataBit.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbDataBit.FormattingEnabled = True
        Me.cmbDataBit.Items.AddRange(New Object() {"8", "7"})
        Me.cmbDataBit.Location = New System.Drawing.Point(115, 48)
        Me.cmbDataBit.Name = "cmbDataBit"
        Me.cmbDataBit.Size = New System.Drawing.Size(40, 21)
        Me.cmbDataBit.TabIndex = 4
        '
        'lbl2
        '
        Me.lbl2.AutoSize = True
        Me.lbl2.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl2.Location = New System.Drawing.Point(14, 26)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(50, 13)
        Me.lbl2.TabIndex = 17
        Me.lbl2.Text = "Baudrate"
        '
        'lbl1
        '
        Me.lbl1.AutoSize = True
        Me.lbl1.ForeColor = System.Drawing.Color.RoyalBlue
        Me.lbl1.Location = New System.Drawing.Point(62, 10)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(26, 13)
        Me.lbl1.TabIndex = 15
        Me.lbl1.Text = "Port"
        '
        'btnScan
        '
        Me.btnScan.Location = New System.Drawing.Point(153, 5)
        Me.btnScan.Name = "btnScan"
        Me.btnScan.Size = New System.Drawing.Size(68, 23)
        Me.btnScan.TabIndex = 71
        Me.btnScan.Text = "Auto Scan"
        Me.btnScan.UseVisualStyleBackColor = True
        '
        'cmbSrlComm
        '
        Me.cmbSrlComm.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSrlComm.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbSrlComm.FormattingEnabled = True
        Me.cmbSrlComm.Location = New System.Drawing.Point(93, 6)
        Me.cmbSrlComm.Name = "cmbSrlComm"
        Me.cmbSrlComm.Size = New System.Drawing.Size(45, 21)
        Me.cmbSrlComm.TabIndex = 1
        '
        'tbpDebug
        '
        Me.tbpDebug.Controls.Add(Me.btnAdsAIS)
        Me.tbpDebug.Controls.Add(Me.btnMouthDtac)
        Me.tbpDebug.Controls.Add(Me.Label8)
        Me.tbpDebug.Controls.Add(Me.Label7)
        Me.tbpDebug.Controls.Add(Me.btnGPRSDtac)
        Me.tbpDebug.Controls.Add(Me.Label6)
        Me.tbpDebug.Controls.Add(Me.btnSMSDtac)
        Me.tbpDebug.Controls.Add(Me.btnMoneyAIS)
        Me.tbpDebug.Controls.Add(Me.btnTelNumAIS)
        Me.tbpDebug.Controls.Add(Me.btnMoneyTrue)
        Me.tbpDebug.Controls.Add(Me.btnTelNumTrue)
        Me.tbpDebug.Controls.Add(Me.btnMoneyDtac)
        Me.tbpDebug.Controls.Add(Me.btnTelNumDtac)
        Me.tbpDebug.Controls.Add(Me.btnClear)
        Me.tbpDebug.Controls.Add(Me.txtRead)
        Me.tbpDebug.Location = New System.Drawing.Point(4, 4)
        Me.tbpDebug.Name = "tbpDebug"
        Me.tbpDebug.Size = New System.Drawing.Size(281, 224)
        Me.tbpDebug.TabIndex = 2
        Me.tbpDebug.Text = "Debug"
        Me.tbpDebug.UseVisualStyleBackColor = True
        '
        'btnAdsAIS
        '
        Me.btnAdsAIS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdsAIS.BackColor = System.Drawing.SystemColors.Control
        Me.btnAdsAIS.Location = New System.Drawing.Point(98, 158)
        Me.btnAdsAIS.Name = "btnAdsAIS"
        Me.btnAdsAIS.Size = New System.Drawing.Size(87, 20)
        Me.btnAdsAIS.TabIndex = 81
        Me.btnAdsAIS.Text = "SMS,GPRS"
        Me.btnAdsAIS.UseVisualStyleBackColor = False
        '
        'btnMouthDtac
        '
        Me.btnMouthDtac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMouthDtac.BackColor = System.Drawing.SystemColors.Control
        Me.btnMouthDtac.Location = New System.Drawing.Point(140, 201)
        Me.btnMouthDtac.Name = "btnMouthDtac"
        Me.btnMouthDtac.Size = New System.Drawing.Size(45, 20)
        Me.btnMouthDtac.TabIndex = 80
        Me.btnMouthDtac.Text = "Mouth"
        Me.btnMouthDtac.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 184)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(35, 13)
        Me.Label8.TabIndex = 78
        Me.Label8.Text = "True :"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(10, 162)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 77
        Me.Label7.Text = "AIS :"
        '
        'btnGPRSDtac
        '
        Me.btnGPRSDtac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnGPRSDtac.BackColor = System.Drawing.SystemColors.Control
        Me.btnGPRSDtac.Location = New System.Drawing.Point(187, 201)
        Me.btnGPRSDtac.Name = "btnGPRSDtac"
        Me.btnGPRSDtac.Size = New System.Drawing.Size(48, 20)
        Me.btnGPRSDtac.TabIndex = 76
        Me.btnGPRSDtac.Text = "GPRS"
        Me.btnGPRSDtac.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(-2, 205)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(42, 13)
        Me.Label6.TabIndex = 75
        Me.Label6.Text = "Detac :"
        '
        'btnSMSDtac
        '
        Me.btnSMSDtac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSMSDtac.BackColor = System.Drawing.SystemColors.Control
        Me.btnSMSDtac.Location = New System.Drawing.Point(98, 201)
        Me.btnSMSDtac.Name = "btnSMSDtac"
        Me.btnSMSDtac.Size = New System.Drawing.Size(40, 20)
        Me.btnSMSDtac.TabIndex = 74
        Me.btnSMSDtac.Text = "SMS"
        Me.btnSMSDtac.UseVisualStyleBackColor = False
        '
        'btnMoneyAIS
        '
        Me.btnMoneyAIS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoneyAIS.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoneyAIS.Location = New System.Drawing.Point(43, 158)
        Me.btnMoneyAIS.Name = "btnMoneyAIS"
        Me.btnMoneyAIS.Size = New System.Drawing.Size(20, 20)
        Me.btnMoneyAIS.TabIndex = 73
        Me.btnMoneyAIS.Text = "$"
        Me.btnMoneyAIS.UseVisualStyleBackColor = False
        '
        'btnTelNumAIS
        '
        Me.btnTelNumAIS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTelNumAIS.BackColor = System.Drawing.SystemColors.Control
        Me.btnTelNumAIS.Location = New System.Drawing.Point(65, 158)
        Me.btnTelNumAIS.Name = "btnTelNumAIS"
        Me.btnTelNumAIS.Size = New System.Drawing.Size(32, 20)
        Me.btnTelNumAIS.TabIndex = 72
        Me.btnTelNumAIS.Text = "Tel"
        Me.btnTelNumAIS.UseVisualStyleBackColor = False
        '
        'btnMoneyTrue
        '
        Me.btnMoneyTrue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoneyTrue.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoneyTrue.Location = New System.Drawing.Point(43, 179)
        Me.btnMoneyTrue.Name = "btnMoneyTrue"
        Me.btnMoneyTrue.Size = New System.Drawing.Size(20, 20)
        Me.btnMoneyTrue.TabIndex = 71
        Me.btnMoneyTrue.Text = "$"
        Me.btnMoneyTrue.UseVisualStyleBackColor = False
        '
        'btnTelNumTrue
        '
        Me.btnTelNumTrue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTelNumTrue.BackColor = System.Drawing.SystemColors.Control
        Me.btnTelNumTrue.Location = New System.Drawing.Point(65, 179)
        Me.btnTelNumTrue.Name = "btnTelNumTrue"
        Me.btnTelNumTrue.Size = New System.Drawing.Size(32, 20)
        Me.btnTelNumTrue.TabIndex = 70
        Me.btnTelNumTrue.Text = "Tel"
        Me.btnTelNumTrue.UseVisualStyleBackColor = False
        '
        'btnMoneyDtac
        '
        Me.btnMoneyDtac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMoneyDtac.BackColor = System.Drawing.SystemColors.Control
        Me.btnMoneyDtac.Location = New System.Drawing.Point(43, 201)
        Me.btnMoneyDtac.Name = "btnMoneyDtac"
        Me.btnMoneyDtac.Size = New System.Drawing.Size(20, 20)
        Me.btnMoneyDtac.TabIndex = 69
        Me.btnMoneyDtac.Text = "$"
        Me.btnMoneyDtac.UseVisualStyleBackColor = False
        '
        'btnTelNumDtac
        '
        Me.btnTelNumDtac.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnTelNumDtac.BackColor = System.Drawing.SystemColors.Control
        Me.btnTelNumDtac.Location = New System.Drawing.Point(65, 201)
        Me.btnTelNumDtac.Name = "btnTelNumDtac"
        Me.btnTelNumDtac.Size = New System.Drawing.Size(32, 20)
        Me.btnTelNumDtac.TabIndex = 68
        Me.btnTelNumDtac.Text = "Tel"
        Me.btnTelNumDtac.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.Location = New System.Drawing.Point(187, 158)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(48, 41)
        Me.btnClear.TabIndex = 67
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'txtRead
        '
        Me.txtRead.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRead.Location = New System.Drawing.Point(0, 0)
        Me.txtRead.Multiline = True
        Me.txtRead.Name = "txtRead"
        Me.txtRead.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRead.Size = New System.Drawing.Size(241, 152)
        Me.txtRead.TabIndex = 65
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(135, 5)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(43, 23)
        Me.btnTest.TabIndex = 72
        Me.btnTest.Text = "Test"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'cmbCon
        '
        Me.cmbCon.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCon.ForeColor = System.Drawing.Color.RoyalBlue
        Me.cmbCon.FormattingEnabled = True
        Me.cmbCon.Items.AddRange(New Object() {"USB", "Serial"})
        Me.cmbCon.Location = New System.Drawing.Point(70, 6)
        Me.cmbCon.Name = "cmbCon"
        Me.cmbCon.Size = New System.Drawing.Size(60, 21)
        Me.cmbCon.TabIndex = 68
        '
        'tmrClr
        '
        Me.tmrClr.Interval = 2000
        '
        'SerialPort1
        '
        Me.SerialPort1.BaudRate = 115200
        '
        'tmrDelayConnect
        '
        Me.tmrDelayConnect.Interval = 5000
        '
        'frmConnect
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(269, 287)
        Me.Controls.Add(Me.pnlBase)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConnect"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Setting Connection - RalnoBex"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        Me.tsslMain.ResumeLayout(False)
        Me.tsslMain.PerformLayout()
        Me.tbcCon.ResumeLayout(False)
        Me.tbpSerial.ResumeLayout(False)
        Me.tbpSerial.PerformLayout()
        Me.gpbComm.ResumeLayout(False)
        Me.gpbComm.PerformLayout()
        Me.tbpDebug.ResumeLayout(False)
        Me.tbpDebug.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents gpbComm As System.Windows.Forms.GroupBox
    Friend WithEvents cmbBaudrate As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbFlow As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbStopBit As System.Windows.Forms.ComboBox
    Friend WithEvents cmbParity As System.Windows.Forms.ComboBox
    Friend WithEvents cmbDataBit As System.Windows.Forms.ComboBox
    Friend WithEvents lbl2 As System.Windows.Forms.Label
    Friend WithEvents cmbSrlComm As System.Windows.Forms.ComboBox
    Friend WithEvents lbl1 As System.Windows.Forms.Label
    Friend WithEvents cmbCon As System.Windows.Forms.ComboBox
    Friend WithEvents lblConBy As System.Windows.Forms.Label
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents btnScan As System.Windows.Forms.Button
    Friend WithEvents tbcCon As System.Windows.Forms.TabControl
    Friend WithEvents tbpSerial As System.Windows.Forms.TabPage
    Friend WithEvents tbpUSB As System.Windows.Forms.TabPage
    Friend WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents chkAutoBaud As System.Windows.Forms.CheckBox
    Friend WithEvents tsslMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrClr As System.Windows.Forms.Timer
    Friend WithEvents SerialPort1 As PolledSerialPort
    Friend WithEvents txtTMOut As System.Windows.Forms.TextBox
    Friend WithEvents tbpDebug As System.Windows.Forms.TabPage
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents txtRead As System.Windows.Forms.TextBox
    Friend WithEvents tmrDelayConnect As System.Windows.Forms.Timer
    Friend WithEvents tmrTmOut As System.Windows.Forms.Timer
    Friend WithEvents btnAns As System.Windows.Forms.Button
    Friend WithEvents btnTelNumDtac As System.Windows.Forms.Button
    Friend WithEvents btnMoneyDtac As System.Windows.Forms.Button
    Friend WithEvents btnMoneyTrue As System.Windows.Forms.Button
    Friend WithEvents btnTelNumTrue As System.Windows.Forms.Button
    Friend WithEvents btnMoneyAIS As System.Windows.Forms.Button
    Friend WithEvents btnTelNumAIS As System.Windows.Forms.Button
    Friend WithEvents btnSMSDtac As System.Windows.Forms.Button
    Friend WithEvents btnGPRSDtac As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnSignal As System.Windows.Forms.Button
    Friend WithEvents btnAdsAIS As System.Windows.Forms.Button
    Friend WithEvents btnMouthDtac As System.Windows.Forms.Button
End Class
