<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.pnlBase = New System.Windows.Forms.Panel
        Me.axwmp1 = New AxWMPLib.AxWindowsMediaPlayer
        Me.stpMain = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel
        Me.sctnBody = New System.Windows.Forms.SplitContainer
        Me.pnlPath = New System.Windows.Forms.Panel
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtDesPath = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblAct = New System.Windows.Forms.Label
        Me.ptbInAct = New System.Windows.Forms.PictureBox
        Me.ptbAct = New System.Windows.Forms.PictureBox
        Me.tcn1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.dgvSMS = New System.Windows.Forms.DataGridView
        Me.clmDateTime = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmSender = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.clmMSG = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.pnlRecp = New System.Windows.Forms.Panel
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.dgvRecp = New System.Windows.Forms.DataGridView
        Me.cBlkNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cBlkTelNum = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.cRemove = New System.Windows.Forms.DataGridViewButtonColumn
        Me.btnAddRecp = New System.Windows.Forms.Button
        Me.lblTel = New System.Windows.Forms.Label
        Me.txtRecp = New System.Windows.Forms.TextBox
        Me.TabPage4 = New System.Windows.Forms.TabPage
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnSend = New System.Windows.Forms.Button
        Me.txtRead = New System.Windows.Forms.TextBox
        Me.txtSend = New System.Windows.Forms.TextBox
        Me.tspTool = New System.Windows.Forms.ToolStrip
        Me.tsbIm = New System.Windows.Forms.ToolStripButton
        Me.tsbEx = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.tsbView = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCon = New System.Windows.Forms.ToolStripButton
        Me.msp1 = New System.Windows.Forms.MenuStrip
        Me.tsmiFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiImp = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiExp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiViewData = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiExit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiComm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSetComm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiAlarm = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiSound = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiBall = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmiViewHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmiAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tmrClr = New System.Windows.Forms.Timer(Me.components)
        Me.fbdFile = New System.Windows.Forms.FolderBrowserDialog
        Me.sfdExp = New System.Windows.Forms.SaveFileDialog
        Me.ofdImp = New System.Windows.Forms.OpenFileDialog
        Me.ofdl1 = New System.Windows.Forms.OpenFileDialog
        Me.noico1 = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ctxtmst1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlBase.SuspendLayout()
        CType(Me.axwmp1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stpMain.SuspendLayout()
        Me.sctnBody.Panel1.SuspendLayout()
        Me.sctnBody.Panel2.SuspendLayout()
        Me.sctnBody.SuspendLayout()
        Me.pnlPath.SuspendLayout()
        CType(Me.ptbInAct, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbAct, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcn1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.dgvSMS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.pnlRecp.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvRecp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        Me.tspTool.SuspendLayout()
        Me.msp1.SuspendLayout()
        Me.ctxtmst1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlBase
        '
        Me.pnlBase.Controls.Add(Me.axwmp1)
        Me.pnlBase.Controls.Add(Me.stpMain)
        Me.pnlBase.Controls.Add(Me.sctnBody)
        Me.pnlBase.Controls.Add(Me.tspTool)
        Me.pnlBase.Controls.Add(Me.msp1)
        Me.pnlBase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBase.Location = New System.Drawing.Point(0, 0)
        Me.pnlBase.Name = "pnlBase"
        Me.pnlBase.Size = New System.Drawing.Size(483, 358)
        Me.pnlBase.TabIndex = 1
        '
        'axwmp1
        '
        Me.axwmp1.Enabled = True
        Me.axwmp1.Location = New System.Drawing.Point(460, 1)
        Me.axwmp1.Name = "axwmp1"
        Me.axwmp1.OcxState = CType(resources.GetObject("axwmp1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.axwmp1.Size = New System.Drawing.Size(20, 20)
        Me.axwmp1.TabIndex = 78
        Me.axwmp1.Visible = False
        '
        'stpMain
        '
        Me.stpMain.AutoSize = False
        Me.stpMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel3})
        Me.stpMain.Location = New System.Drawing.Point(0, 336)
        Me.stpMain.Name = "stpMain"
        Me.stpMain.Size = New System.Drawing.Size(483, 22)
        Me.stpMain.TabIndex = 77
        Me.stpMain.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel3
        '
        Me.ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        Me.ToolStripStatusLabel3.Size = New System.Drawing.Size(0, 17)
        '
        'sctnBody
        '
        Me.sctnBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sctnBody.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sctnBody.Location = New System.Drawing.Point(0, 49)
        Me.sctnBody.Name = "sctnBody"
        Me.sctnBody.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sctnBody.Panel1
        '
        Me.sctnBody.Panel1.Controls.Add(Me.pnlPath)
        Me.sctnBody.Panel1.Controls.Add(Me.lblAct)
        Me.sctnBody.Panel1.Controls.Add(Me.ptbInAct)
        Me.sctnBody.Panel1.Controls.Add(Me.ptbAct)
        '
        'sctnBody.Panel2
        '
        Me.sctnBody.Panel2.Controls.Add(Me.tcn1)
        Me.sctnBody.Size = New System.Drawing.Size(483, 309)
        Me.sctnBody.SplitterDistance = 34
        Me.sctnBody.TabIndex = 76
        '
        'pnlPath
        '
        Me.pnlPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlPath.Controls.Add(Me.btnBrowse)
        Me.pnlPath.Controls.Add(Me.txtDesPath)
        Me.pnlPath.Controls.Add(Me.Label4)
        Me.pnlPath.Location = New System.Drawing.Point(114, 2)
        Me.pnlPath.Name = "pnlPath"
        Me.pnlPath.Size = New System.Drawing.Size(369, 32)
        Me.pnlPath.TabIndex = 7
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowse.Location = New System.Drawing.Point(308, 7)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(56, 25)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "Browse"
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtDesPath
        '
        Me.txtDesPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDesPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDesPath.Location = New System.Drawing.Point(63, 9)
        Me.txtDesPath.Name = "txtDesPath"
        Me.txtDesPath.Size = New System.Drawing.Size(239, 20)
        Me.txtDesPath.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Data Path"
        '
        'lblAct
        '
        Me.lblAct.AutoSize = True
        Me.lblAct.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        Me.lblAct.ForeColor = System.Drawing.Color.Blue
        Me.lblAct.Location = New System.Drawing.Point(53, 10)
        Me.lblAct.Name = "lblAct"
        Me.lblAct.Size = New System.Drawing.Size(55, 16)
        Me.lblAct.TabIndex = 2
        Me.lblAct.Text = "InActive"
        '
        'ptbInAct
        '
        Me.ptbInAct.Image = CType(resources.GetObject("ptbInAct.Image"), System.Drawing.Image)
        Me.ptbInAct.Location = New System.Drawing.Point(11, 2)
        Me.ptbInAct.Name = "ptbInAct"
        Me.ptbInAct.Size = New System.Drawing.Size(32, 32)
        Me.ptbInAct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ptbInAct.TabIndex = 0
        Me.ptbInAct.TabStop = False
        '
        'ptbAct
        '
        Me.ptbAct.Image = CType(resources.GetObject("ptbAct.Image"), System.Drawing.Image)
        Me.ptbAct.Location = New System.Drawing.Point(11, 2)
        Me.ptbAct.Name = "ptbAct"
        Me.ptbAct.Size = New System.Drawing.Size(32, 32)
        Me.ptbAct.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ptbAct.TabIndex = 1
        Me.ptbAct.TabStop = False
        Me.ptbAct.Visible = False
        '
        'tcn1
        '
        Me.tcn1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcn1.Controls.Add(Me.TabPage1)
        Me.tcn1.Controls.Add(Me.TabPage2)
        Me.tcn1.Controls.Add(Me.TabPage4)
        Me.tcn1.Location = New System.Drawing.Point(3, 3)
        Me.tcn1.Name = "tcn1"
        Me.tcn1.SelectedIndex = 0
        Me.tcn1.Size = New System.Drawing.Size(480, 243)
        Me.tcn1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.dgvSMS)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(472, 217)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Message"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'dgvSMS
        '
        Me.dgvSMS.AllowUserToAddRows = False
        Me.dgvSMS.AllowUserToDeleteRows = False
        Me.dgvSMS.AllowUserToResizeRows = False
        Me.dgvSMS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.dgvSMS.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSMS.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.clmDateTime, Me.clmSender, Me.clmMSG})
        Me.dgvSMS.Location = New System.Drawing.Point(3, 3)
        Me.dgvSMS.Name = "dgvSMS"
        Me.dgvSMS.ReadOnly = True
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSMS.RowHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvSMS.RowHeadersVisible = False
        Me.dgvSMS.Size = New System.Drawing.Size(466, 218)
        Me.dgvSMS.TabIndex = 0
        '
        'clmDateTime
        '
        Me.clmDateTime.HeaderText = "DateTime"
        Me.clmDateTime.Name = "clmDateTime"
        Me.clmDateTime.ReadOnly = True
        Me.clmDateTime.Width = 120
        '
        'clmSender
        '
        Me.clmSender.HeaderText = "Sender"
        Me.clmSender.Name = "clmSender"
        Me.clmSender.ReadOnly = True
        '
        'clmMSG
        '
        Me.clmMSG.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.clmMSG.HeaderText = "Message"
        Me.clmMSG.Name = "clmMSG"
        Me.clmMSG.ReadOnly = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlRecp)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(472, 217)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Recipient"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlRecp
        '
        Me.pnlRecp.Controls.Add(Me.SplitContainer1)
        Me.pnlRecp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlRecp.Location = New System.Drawing.Point(0, 0)
        Me.pnlRecp.Name = "pnlRecp"
        Me.pnlRecp.Size = New System.Drawing.Size(472, 217)
        Me.pnlRecp.TabIndex = 0
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvRecp)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.btnAddRecp)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblTel)
        Me.SplitContainer1.Panel2.Controls.Add(Me.txtRecp)
        Me.SplitContainer1.Size = New System.Drawing.Size(472, 217)
        Me.SplitContainer1.SplitterDistance = 185
        Me.SplitContainer1.TabIndex = 8
        '
        'dgvRecp
        '
        Me.dgvRecp.AllowUserToAddRows = False
        Me.dgvRecp.AllowUserToDeleteRows = False
        Me.dgvRecp.AllowUserToResizeRows = False
        Me.dgvRecp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvRecp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.cBlkNum, Me.cBlkTelNum, Me.cRemove})
        Me.dgvRecp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvRecp.Location = New System.Drawing.Point(0, 0)
        Me.dgvRecp.Name = "dgvRecp"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(222, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvRecp.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.dgvRecp.RowHeadersVisible = False
        Me.dgvRecp.Size = New System.Drawing.Size(472, 185)
        Me.dgvRecp.TabIndex = 3
        '
        'cBlkNum
        '
        Me.cBlkNum.HeaderText = "Number"
        Me.cBlkNum.Name = "cBlkNum"
        Me.cBlkNum.ReadOnly = True
        Me.cBlkNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.cBlkNum.Width = 70
        '
        'cBlkTelNum
        '
        Me.cBlkTelNum.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.cBlkTelNum.HeaderText = "Telephone Number"
        Me.cBlkTelNum.Name = "cBlkTelNum"
        Me.cBlkTelNum.ReadOnly = True
        Me.cBlkTelNum.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'cRemove
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Blue
        Me.cRemove.DefaultCellStyle = DataGridViewCellStyle2
        Me.cRemove.HeaderText = "Remove"
        Me.cRemove.Name = "cRemove"
        Me.cRemove.Text = "Remove"
        Me.cRemove.Width = 50
        '
        'btnAddRecp
        '
        Me.btnAddRecp.BackColor = System.Drawing.SystemColors.Control
        Me.btnAddRecp.Location = New System.Drawing.Point(405, 3)
        Me.btnAddRecp.Name = "btnAddRecp"
        Me.btnAddRecp.Size = New System.Drawing.Size(61, 23)
        Me.btnAddRecp.TabIndex = 10
        Me.btnAddRecp.Text = "Add"
        Me.btnAddRecp.UseVisualStyleBackColor = False
        '
        'lblTel
        '
        Me.lblTel.AutoSize = True
        Me.lblTel.Location = New System.Drawing.Point(7, 8)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Size = New System.Drawing.Size(90, 13)
        Me.lblTel.TabIndex = 9
        Me.lblTel.Text = "Recipient number"
        '
        'txtRecp
        '
        Me.txtRecp.Location = New System.Drawing.Point(103, 5)
        Me.txtRecp.Name = "txtRecp"
        Me.txtRecp.Size = New System.Drawing.Size(296, 20)
        Me.txtRecp.TabIndex = 8
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btnClear)
        Me.TabPage4.Controls.Add(Me.btnSend)
        Me.TabPage4.Controls.Add(Me.txtRead)
        Me.TabPage4.Controls.Add(Me.txtSend)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(472, 217)
        Me.TabPage4.TabIndex = 1
        Me.TabPage4.Text = "Debugger"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.SystemColors.Control
        Me.btnClear.Location = New System.Drawing.Point(219, 205)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(75, 23)
        Me.btnClear.TabIndex = 63
        Me.btnClear.Text = "Clear"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnSend
        '
        Me.btnSend.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSend.BackColor = System.Drawing.SystemColors.Control
        Me.btnSend.Enabled = False
        Me.btnSend.Location = New System.Drawing.Point(128, 205)
        Me.btnSend.Name = "btnSend"
        Me.btnSend.Size = New System.Drawing.Size(75, 23)
        Me.btnSend.TabIndex = 62
        Me.btnSend.Text = "Send"
        Me.btnSend.UseVisualStyleBackColor = False
        '
        'txtRead
        '
        Me.txtRead.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.txtRead.Location = New System.Drawing.Point(6, 3)
        Me.txtRead.Multiline = True
        Me.txtRead.Name = "txtRead"
        Me.txtRead.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtRead.Size = New System.Drawing.Size(459, 171)
        Me.txtRead.TabIndex = 61
        '
        'txtSend
        '
        Me.txtSend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSend.Enabled = False
        Me.txtSend.Location = New System.Drawing.Point(6, 180)
        Me.txtSend.Name = "txtSend"
        Me.txtSend.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtSend.Size = New System.Drawing.Size(459, 20)
        Me.txtSend.TabIndex = 60
        '
        'tspTool
        '
        Me.tspTool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbIm, Me.tsbEx, Me.toolStripSeparator, Me.tsbView, Me.ToolStripSeparator3, Me.tsbCon})
        Me.tspTool.Location = New System.Drawing.Point(0, 24)
        Me.tspTool.Name = "tspTool"
        Me.tspTool.Size = New System.Drawing.Size(483, 25)
        Me.tspTool.TabIndex = 75
        Me.tspTool.Text = "ToolStrip1"
        '
        'tsbIm
        '
        Me.tsbIm.Image = CType(resources.GetObject("tsbIm.Image"), System.Drawing.Image)
        Me.tsbIm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbIm.Name = "tsbIm"
        Me.tsbIm.Size = New System.Drawing.Size(63, 22)
        Me.tsbIm.Text = "Import"
        Me.tsbIm.ToolTipText = "Import Recipient number"
        '
        'tsbEx
        '
        Me.tsbEx.Image = CType(resources.GetObject("tsbEx.Image"), System.Drawing.Image)
        Me.tsbEx.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEx.Name = "tsbEx"
        Me.tsbEx.Size = New System.Drawing.Size(60, 22)
        Me.tsbEx.Text = "Export"
        Me.tsbEx.ToolTipText = "Export Recipient number"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'tsbView
        '
        Me.tsbView.Image = CType(resources.GetObject("tsbView.Image"), System.Drawing.Image)
        Me.tsbView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbView.Name = "tsbView"
        Me.tsbView.Size = New System.Drawing.Size(79, 22)
        Me.tsbView.Text = "View Data"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'tsbCon
        '
        Me.tsbCon.Image = CType(resources.GetObject("tsbCon.Image"), System.Drawing.Image)
        Me.tsbCon.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCon.Name = "tsbCon"
        Me.tsbCon.Size = New System.Drawing.Size(72, 22)
        Me.tsbCon.Text = "Connect"
        '
        'msp1
        '
        Me.msp1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFile, Me.tsmiComm, Me.tsmiAlarm, Me.tsmiHelp})
        Me.msp1.Location = New System.Drawing.Point(0, 0)
        Me.msp1.Name = "msp1"
        Me.msp1.Size = New System.Drawing.Size(483, 24)
        Me.msp1.TabIndex = 74
        Me.msp1.Text = "MenuStrip1"
        '
        'tsmiFile
        '
        Me.tsmiFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiImp, Me.tsmiExp, Me.ToolStripSeparator7, Me.tsmiViewData, Me.ToolStripSeparator2, Me.tsmiExit})
        Me.tsmiFile.Name = "tsmiFile"
        Me.tsmiFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmiFile.Text = "&File"
        '
        'tsmiImp
        '
        Me.tsmiImp.Image = CType(resources.GetObject("tsmiImp.Image"), System.Drawing.Image)
        Me.tsmiImp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiImp.Name = "tsmiImp"
        Me.tsmiImp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.tsmiImp.Size = New System.Drawing.Size(211, 22)
        Me.tsmiImp.Text = "&Import Recipient ..."
        Me.tsmiImp.ToolTipText = "Import Recipient number"
        '
        'tsmiExp
        '
        Me.tsmiExp.Image = CType(resources.GetObject("tsmiExp.Image"), System.Drawing.Image)
        Me.tsmiExp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiExp.Name = "tsmiExp"
        Me.tsmiExp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.tsmiExp.Size = New System.Drawing.Size(211, 22)
        Me.tsmiExp.Text = "&Export Recipient ..."
        Me.tsmiExp.ToolTipText = "Export Recipient number"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(208, 6)
        '
        'tsmiViewData
        '
        Me.tsmiViewData.Image = CType(resources.GetObject("tsmiViewData.Image"), System.Drawing.Image)
        Me.tsmiViewData.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmiViewData.Name = "tsmiViewData"
        Me.tsmiViewData.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.tsmiViewData.Size = New System.Drawing.Size(211, 22)
        Me.tsmiViewData.Text = "&View Data ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(208, 6)
        '
        'tsmiExit
        '
        Me.tsmiExit.Name = "tsmiExit"
        Me.tsmiExit.Size = New System.Drawing.Size(211, 22)
        Me.tsmiExit.Text = "E&xit"
        Me.tsmiExit.ToolTipText = "End Program"
        '
        'tsmiComm
        '
        Me.tsmiComm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSetComm})
        Me.tsmiComm.Name = "tsmiComm"
        Me.tsmiComm.Size = New System.Drawing.Size(106, 20)
        Me.tsmiComm.Text = "Communication"
        '
        'tsmiSetComm
        '
        Me.tsmiSetComm.Image = CType(resources.GetObject("tsmiSetComm.Image"), System.Drawing.Image)
        Me.tsmiSetComm.Name = "tsmiSetComm"
        Me.tsmiSetComm.Size = New System.Drawing.Size(104, 22)
        Me.tsmiSetComm.Text = "Setup"
        '
        'tsmiAlarm
        '
        Me.tsmiAlarm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiSound, Me.tsmiBall})
        Me.tsmiAlarm.Name = "tsmiAlarm"
        Me.tsmiAlarm.Size = New System.Drawing.Size(51, 20)
        Me.tsmiAlarm.Text = "Alarm"
        '
        'tsmiSound
        '
        Me.tsmiSound.Checked = True
        Me.tsmiSound.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiSound.Name = "tsmiSound"
        Me.tsmiSound.Size = New System.Drawing.Size(169, 22)
        Me.tsmiSound.Text = "Enable Sound"
        '
        'tsmiBall
        '
        Me.tsmiBall.Checked = True
        Me.tsmiBall.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsmiBall.Name = "tsmiBall"
        Me.tsmiBall.Size = New System.Drawing.Size(169, 22)
        Me.tsmiBall.Text = "Enable BalloonTip"
        '
        'tsmiHelp
        '
        Me.tsmiHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiViewHelp, Me.ToolStripSeparator1, Me.tsmiAbout})
        Me.tsmiHelp.Name = "tsmiHelp"
        Me.tsmiHelp.Size = New System.Drawing.Size(44, 20)
        Me.tsmiHelp.Text = "&Help"
        '
        'tsmiViewHelp
        '
        Me.tsmiViewHelp.Image = CType(resources.GetObject("tsmiViewHelp.Image"), System.Drawing.Image)
        Me.tsmiViewHelp.Name = "tsmiViewHelp"
        Me.tsmiViewHelp.Size = New System.Drawing.Size(152, 22)
        Me.tsmiViewHelp.Text = "&View Help"
        Me.tsmiViewHelp.ToolTipText = "View Help"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(149, 6)
        '
        'tsmiAbout
        '
        Me.tsmiAbout.Name = "tsmiAbout"
        Me.tsmiAbout.Size = New System.Drawing.Size(152, 22)
        Me.tsmiAbout.Text = "About RalnoBex"
        Me.tsmiAbout.ToolTipText = "About Program"
        '
        'tmrClr
        '
        Me.tmrClr.Interval = 2000
        '
        'fbdFile
        '
        Me.fbdFile.Description = "Choose where to save files to:"
        Me.fbdFile.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'sfdExp
        '
        Me.sfdExp.FileName = "*.xml"
        '
        'ofdImp
        '
        Me.ofdImp.FileName = "Recipient File"
        '
        'ofdl1
        '
        Me.ofdl1.FileName = "Data"
        '
        'noico1
        '
        Me.noico1.ContextMenuStrip = Me.ctxtmst1
        Me.noico1.Icon = CType(resources.GetObject("noico1.Icon"), System.Drawing.Icon)
        Me.noico1.Visible = True
        '
        'ctxtmst1
        '
        Me.ctxtmst1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.ctxtmst1.Name = "ctxtmst1"
        Me.ctxtmst1.Size = New System.Drawing.Size(134, 48)
        '
        'ShowToolStripMenuItem
        '
        Me.ShowToolStripMenuItem.Name = "ShowToolStripMenuItem"
        Me.ShowToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ShowToolStripMenuItem.Text = "Show/Hide"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(483, 358)
        Me.Controls.Add(Me.pnlBase)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RalnoBex"
        Me.pnlBase.ResumeLayout(False)
        Me.pnlBase.PerformLayout()
        CType(Me.axwmp1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stpMain.ResumeLayout(False)
        Me.stpMain.PerformLayout()
        Me.sctnBody.Panel1.ResumeLayout(False)
        Me.sctnBody.Panel1.PerformLayout()
        Me.sctnBody.Panel2.ResumeLayout(False)
        Me.sctnBody.ResumeLayout(False)
        Me.pnlPath.ResumeLayout(False)
        Me.pnlPath.PerformLayout()
        CType(Me.ptbInAct, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbAct, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcn1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.dgvSMS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlRecp.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvRecp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.tspTool.ResumeLayout(False)
        Me.tspTool.PerformLayout()
        Me.msp1.ResumeLayout(False)
        Me.msp1.PerformLayout()
        Me.ctxtmst1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlBase As System.Windows.Forms.Panel
    Friend WithEvents msp1 As System.Windows.Forms.MenuStrip
    Friend WithEvents tsmiFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiImp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiExp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiViewHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmiAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tspTool As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbCon As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsmiComm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSetComm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sctnBody As System.Windows.Forms.SplitContainer
    Friend WithEvents lblAct As System.Windows.Forms.Label
    Friend WithEvents ptbAct As System.Windows.Forms.PictureBox
    Friend WithEvents ptbInAct As System.Windows.Forms.PictureBox
    Friend WithEvents tcn1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents dgvSMS As System.Windows.Forms.DataGridView
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents txtRead As System.Windows.Forms.TextBox
    Friend WithEvents txtSend As System.Windows.Forms.TextBox
    Friend WithEvents stpMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel3 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tmrClr As System.Windows.Forms.Timer
    Friend WithEvents fbdFile As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents pnlPath As System.Windows.Forms.Panel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtDesPath As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents pnlRecp As System.Windows.Forms.Panel
    Friend WithEvents sfdExp As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdImp As System.Windows.Forms.OpenFileDialog
    Friend WithEvents axwmp1 As AxWMPLib.AxWindowsMediaPlayer
    Friend WithEvents tsmiViewData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ofdl1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbIm As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEx As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbView As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvRecp As System.Windows.Forms.DataGridView
    Friend WithEvents cBlkNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cBlkTelNum As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cRemove As System.Windows.Forms.DataGridViewButtonColumn
    Friend WithEvents btnAddRecp As System.Windows.Forms.Button
    Friend WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents txtRecp As System.Windows.Forms.TextBox
    Friend WithEvents clmDateTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmSender As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents clmMSG As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents noico1 As System.Windows.Forms.NotifyIcon
    Friend WithEvents ctxtmst1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiAlarm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiBall As System.Windows.Forms.ToolStripMenuItem

End Class
