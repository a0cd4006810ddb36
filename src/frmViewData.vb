''' <summary>
''' Shows one day's messages, read from the copy that frmMain.tsmiViewData_Click makes, through the
''' crpData report.
''' </summary>
Public Class frmViewData

    Public Sub New(ByVal DataFile As String)
        InitializeComponent()
        Me.Text = Me.Text & " - " & frmMain.ProgramName
        Dim xReport As New crpData
        xReport.SetDataSource(frmMain.LoadDataFile(DataFile))
        crvData.ReportSource = xReport
    End Sub
End Class
