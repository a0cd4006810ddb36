''' <summary>
''' Form with a ring list where index 0 is Not Use and index n means n.
''' </summary>
Public Class frmAns

    Public Sub New()
        InitializeComponent()
        Me.Text = Me.Text & " - " & frmMain.ProgramName
        Me.cmbRing.Items.Add("Not Use")
        For i As Integer = 1 To 255
            Me.cmbRing.Items.Add(i.ToString)
        Next
        Me.cmbRing.SelectedIndex = -1
    End Sub
End Class
