<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChkSignal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChkSignal))
        Me.lblSgn = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.picSgn5 = New System.Windows.Forms.PictureBox
        Me.picSgn4 = New System.Windows.Forms.PictureBox
        Me.picSgn3 = New System.Windows.Forms.PictureBox
        Me.picSgn2 = New System.Windows.Forms.PictureBox
        Me.picSgn1 = New System.Windows.Forms.PictureBox
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        CType(Me.picSgn5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSgn4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSgn3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSgn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picSgn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSgn
        '
        Me.lblSgn.AutoSize = True
        Me.lblSgn.Location = New System.Drawing.Point(46, 91)
        Me.lblSgn.Name = "lblSgn"
        Me.lblSgn.Size = New System.Drawing.Size(16, 13)
        Me.lblSgn.TabIndex = 18
        Me.lblSgn.Text = "..."
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnOK.Location = New System.Drawing.Point(44, 115)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(55, 21)
        Me.btnOK.TabIndex = 17
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Blue
        Me.Label11.Location = New System.Drawing.Point(4, 91)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(39, 13)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "Level :"
        '
        'picSgn5
        '
        Me.picSgn5.Image = CType(resources.GetObject("picSgn5.Image"), System.Drawing.Image)
        Me.picSgn5.Location = New System.Drawing.Point(109, 18)
        Me.picSgn5.Name = "picSgn5"
        Me.picSgn5.Size = New System.Drawing.Size(11, 50)
        Me.picSgn5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSgn5.TabIndex = 15
        Me.picSgn5.TabStop = False
        Me.picSgn5.Visible = False
        '
        'picSgn4
        '
        Me.picSgn4.Image = CType(resources.GetObject("picSgn4.Image"), System.Drawing.Image)
        Me.picSgn4.Location = New System.Drawing.Point(96, 28)
        Me.picSgn4.Name = "picSgn4"
        Me.picSgn4.Size = New System.Drawing.Size(11, 40)
        Me.picSgn4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSgn4.TabIndex = 14
        Me.picSgn4.TabStop = False
        Me.picSgn4.Visible = False
        '
        'picSgn3
        '
        Me.picSgn3.Image = CType(resources.GetObject("picSgn3.Image"), System.Drawing.Image)
        Me.picSgn3.Location = New System.Drawing.Point(83, 38)
        Me.picSgn3.Name = "picSgn3"
        Me.picSgn3.Size = New System.Drawing.Size(11, 30)
        Me.picSgn3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSgn3.TabIndex = 13
        Me.picSgn3.TabStop = False
        Me.picSgn3.Visible = False
        '
        'picSgn2
        '
        Me.picSgn2.Image = CType(resources.GetObject("picSgn2.Image"), System.Drawing.Image)
        Me.picSgn2.Location = New System.Drawing.Point(70, 48)
        Me.picSgn2.Name = "picSgn2"
        Me.picSgn2.Size = New System.Drawing.Size(11, 20)
        Me.picSgn2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSgn2.TabIndex = 12
        Me.picSgn2.TabStop = False
        Me.picSgn2.Visible = False
        '
        'picSgn1
        '
        Me.picSgn1.Image = CType(resources.GetObject("picSgn1.Image"), System.Drawing.Image)
        Me.picSgn1.Location = New System.Drawing.Point(57, 58)
        Me.picSgn1.Name = "picSgn1"
        Me.picSgn1.Size = New System.Drawing.Size(11, 10)
        Me.picSgn1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picSgn1.TabIndex = 11
        Me.picSgn1.TabStop = False
        Me.picSgn1.Visible = False
        '
        'PictureBox8
        '
        Me.PictureBox8.Image = CType(resources.GetObject("PictureBox8.Image"), System.Drawing.Image)
        Me.PictureBox8.Location = New System.Drawing.Point(23, 18)
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.Size = New System.Drawing.Size(26, 50)
        Me.PictureBox8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox8.TabIndex = 10
        Me.PictureBox8.TabStop = False
        '
        'frmChkSignal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(143, 143)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblSgn)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.picSgn5)
        Me.Controls.Add(Me.picSgn4)
        Me.Controls.Add(Me.picSgn3)
        Me.Controls.Add(Me.picSgn2)
        Me.Controls.Add(Me.picSgn1)
        Me.Controls.Add(Me.PictureBox8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmChkSignal"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Check Signal"
        CType(Me.picSgn5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSgn4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSgn3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSgn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picSgn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSgn As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents picSgn5 As System.Windows.Forms.PictureBox
    Friend WithEvents picSgn4 As System.Windows.Forms.PictureBox
    Friend WithEvents picSgn3 As System.Windows.Forms.PictureBox
    Friend WithEvents picSgn2 As System.Windows.Forms.PictureBox
    Friend WithEvents picSgn1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
End Class
