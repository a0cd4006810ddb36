''' <summary>
''' Asks which USB port to use when more than one is found. frmConnect.RefreshCmbUSB fills cmbSelect.
''' </summary>
Public Class frmPortUSB

    Public Sub New()
        InitializeComponent()
        Me.Text = Me.Text & " - " & frmMain.ProgramName
    End Sub
End Class
