<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.lblMail = New System.Windows.Forms.Label
        Me.lblUnderline = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.llbWeb = New System.Windows.Forms.LinkLabel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblFax = New System.Windows.Forms.Label
        Me.lblTel = New System.Windows.Forms.Label
        Me.lblManufacture = New System.Windows.Forms.Label
        Me.lblVerSion = New System.Windows.Forms.Label
        Me.lblProductName = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ptbIcon = New System.Windows.Forms.PictureBox
        Me.ptbZaldedor = New System.Windows.Forms.PictureBox
        CType(Me.ptbIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbZaldedor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblMail
        '
        Me.lblMail.AutoSize = True
        Me.lblMail.ForeColor = System.Drawing.Color.Blue
        Me.lblMail.Location = New System.Drawing.Point(95, 252)
        Me.lblMail.Name = "lblMail"
        Me.lblMail.Size = New System.Drawing.Size(89, 13)
        Me.lblMail.TabIndex = 36
        Me.lblMail.Text = "info@sms.example"
        '
        'lblUnderline
        '
        Me.lblUnderline.AutoSize = True
        Me.lblUnderline.Location = New System.Drawing.Point(23, 201)
        Me.lblUnderline.Name = "lblUnderline"
        Me.lblUnderline.Size = New System.Drawing.Size(268, 13)
        Me.lblUnderline.TabIndex = 35
        Me.lblUnderline.Text = "---------------------------------------------------------------------------------------"
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(216, 242)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 34
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'llbWeb
        '
        Me.llbWeb.AccessibleDescription = ""
        Me.llbWeb.AutoSize = True
        Me.llbWeb.Location = New System.Drawing.Point(95, 224)
        Me.llbWeb.Name = "llbWeb"
        Me.llbWeb.Size = New System.Drawing.Size(88, 13)
        Me.llbWeb.TabIndex = 33
        Me.llbWeb.TabStop = True
        Me.llbWeb.Text = "www.sms.example"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(23, 252)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Email : "
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(23, 224)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(55, 13)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Website : "
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(101, 174)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(93, 13)
        Me.lblFax.TabIndex = 30
        Me.lblFax.Text = "Fax.: 0-2000-0002"
        '
        'lblTel
        '
        Me.lblTel.AutoSize = True
        Me.lblTel.Location = New System.Drawing.Point(101, 151)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Size = New System.Drawing.Size(166, 13)
        Me.lblTel.TabIndex = 29
        Me.lblTel.Text = "Tel.: 0-2000-0000-1, 0-2000-0001"
        '
        'lblManufacture
        '
        Me.lblManufacture.AutoSize = True
        Me.lblManufacture.Location = New System.Drawing.Point(101, 128)
        Me.lblManufacture.Name = "lblManufacture"
        Me.lblManufacture.Size = New System.Drawing.Size(180, 13)
        Me.lblManufacture.TabIndex = 28
        Me.lblManufacture.Text = "Product by  Dalvario && Talsanix Co., Ltd."
        '
        'lblVerSion
        '
        Me.lblVerSion.AutoSize = True
        Me.lblVerSion.Location = New System.Drawing.Point(101, 105)
        Me.lblVerSion.Name = "lblVerSion"
        Me.lblVerSion.Size = New System.Drawing.Size(184, 13)
        Me.lblVerSion.TabIndex = 27
        Me.lblVerSion.Text = "Software Version : 1.2   (10/05/2011)"
        '
        'lblProductName
        '
        Me.lblProductName.AutoSize = True
        Me.lblProductName.Location = New System.Drawing.Point(101, 82)
        Me.lblProductName.Name = "lblProductName"
        Me.lblProductName.Size = New System.Drawing.Size(167, 13)
        Me.lblProductName.TabIndex = 26
        Me.lblProductName.Text = "RalnoBex, for GSM Modem (RC30)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(34, 109)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "RalnoBex"
        '
        'ptbIcon
        '
        Me.ptbIcon.Image = CType(resources.GetObject("ptbIcon.Image"), System.Drawing.Image)
        Me.ptbIcon.Location = New System.Drawing.Point(46, 82)
        Me.ptbIcon.Name = "ptbIcon"
        Me.ptbIcon.Size = New System.Drawing.Size(24, 24)
        Me.ptbIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.ptbIcon.TabIndex = 37
        Me.ptbIcon.TabStop = False
        '
        'ptbZaldedor
        '
        Me.ptbZaldedor.BackColor = System.Drawing.Color.White
        Me.ptbZaldedor.Dock = System.Windows.Forms.DockStyle.Top
        Me.ptbZaldedor.Image = CType(resources.GetObject("ptbZaldedor.Image"), System.Drawing.Image)
        Me.ptbZaldedor.Location = New System.Drawing.Point(0, 0)
        Me.ptbZaldedor.Name = "ptbZaldedor"
        Me.ptbZaldedor.Size = New System.Drawing.Size(320, 62)
        Me.ptbZaldedor.TabIndex = 25
        Me.ptbZaldedor.TabStop = False
        '
        'frmAbout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(320, 279)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ptbIcon)
        Me.Controls.Add(Me.lblMail)
        Me.Controls.Add(Me.lblUnderline)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.llbWeb)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblTel)
        Me.Controls.Add(Me.lblManufacture)
        Me.Controls.Add(Me.lblVerSion)
        Me.Controls.Add(Me.lblProductName)
        Me.Controls.Add(Me.ptbZaldedor)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About ObroLix"
        CType(Me.ptbIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbZaldedor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ptbIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblMail As System.Windows.Forms.Label
    Friend WithEvents lblUnderline As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents llbWeb As System.Windows.Forms.LinkLabel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblTel As System.Windows.Forms.Label
    Friend WithEvents lblManufacture As System.Windows.Forms.Label
    Friend WithEvents lblVerSion As System.Windows.Forms.Label
    Friend WithEvents lblProductName As System.Windows.Forms.Label
    Friend WithEvents ptbZaldedor As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label

End Class
