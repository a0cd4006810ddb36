Imports System.Linq
Imports System.Text

''' <summary>File > View Data: one day's messages in the report viewer.</summary>
<Collection("Forms")>
Public Class ViewDataTests

    ''' <summary>
    ''' The CSV has three data lines after the header, one with commas inside quotes that must stay
    ''' one message and one in Thai, written in windows-874.
    ''' </summary>
    <Fact>
    Public Sub ViewData_ShowsEachMessageOfTheChosenFile_AndDropsItsCopy()
        Dim main As RalnoBex.frmMain = Ui.Main
        Dim file As String = Path.Combine(Path.GetTempPath(), "RalnoBex-" & Guid.NewGuid().ToString("N") & ".csv")
        ' Written as SaveDataFile writes it here: WriteLine ends each line in a line feed under Mono.
        IO.File.WriteAllText(file, "Date/Time,Sender,Message" & vbLf &
                             "2026/12/01 08:00:00,""0811111111"",""Good morning""" & vbLf &
                             "2026/12/01 09:30:00,""0822222222"",""Stock: 5 boxes, 2 crates, 1 pallet""" & vbLf &
                             "2026/12/01 17:45:10,""0811111111"",""สวัสดี""" & vbLf, Encoding.GetEncoding("windows-874"))
        ' This copy is expected to exist while the viewer is open and to be gone once it closes.
        Dim copy As String = Path.Combine(RalnoBex.frmMain.GetAppPath(), "DataTempFile.csv")

        ' The click opens a file dialog, so it is started and left running; ChooseFile fills in
        ' the path and presses Open.
        Ui.Start(Sub() main.tsbView.PerformClick())
        Ui.ChooseFile(file)
        Dim view As RalnoBex.frmViewData = Ui.Dialog(Of RalnoBex.frmViewData)()
        ' Three rows are expected for three data lines, so the header gives no row.
        Dim rows As String() = Ui.Run(Function() view.crvData.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray())
        Assert.Equal(3, rows.Length)
        Assert.Contains("Good morning", rows(0))
        Assert.Contains("Stock: 5 boxes, 2 crates, 1 pallet", rows(1))
        Assert.Contains("0822222222", rows(1))
        Assert.Contains("สวัสดี", rows(2))
        Assert.True(IO.File.Exists(copy))
        Ui.Run(Sub() view.Close())
        ' Finish waits for the click to end before the copy is checked to be gone.
        Ui.Finish()
        Assert.False(IO.File.Exists(copy))
    End Sub

    <Fact>
    Public Sub ViewData_CancelledSaysSo()
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Start(Sub() main.tsmiViewData.PerformClick())
        ' The first modal dialog is cancelled; the status label must then read "Cancel by user".
        Ui.Answer(Ui.Dialog(Of Form)(), DialogResult.Cancel)
        Ui.Finish()
        Assert.Equal("Cancel by user", Ui.Run(Function() main.ToolStripStatusLabel3.Text))
    End Sub
End Class
