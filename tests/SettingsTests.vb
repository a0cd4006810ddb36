Imports System.Linq

''' <summary>The settings file, written and read back through the program's own save and load.</summary>
<Collection("Forms")>
Public Class SettingsTests

    ''' <summary>
    ''' The dialog's lists are changed and the setup closed, which saves them; the main form's two
    ''' checks are then set back to True, so that the False values read later can only come from the
    ''' settings a new dialog loads.
    ''' </summary>
    <Fact>
    Public Sub ClosingSetup_SavesTheSettings_ANewDialogReadsThemBack()
        Dim main As RalnoBex.frmMain = Ui.Main
        ' Setup(True) leaves the connection list at index 1, which is what the new dialog is
        ' expected to read back below.
        Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
        Ui.Run(Sub()
                   con.chkAutoBaud.Checked = False
                   con.cmbBaudrate.SelectedIndex = 3
                   con.cmbDataBit.SelectedIndex = 1
                   con.cmbParity.SelectedIndex = 1
                   con.cmbStopBit.SelectedIndex = 1
                   con.cmbFlow.SelectedIndex = 1
                   main.tsmiSound.Checked = False
                   main.tsmiBall.Checked = False
               End Sub)
        ConnectTests.CloseSetup(con)
        Ui.Run(Sub()
                   main.tsmiSound.Checked = True
                   main.tsmiBall.Checked = True
               End Sub)

        ' The new dialog is made on the forms' thread and reads the saved file; the expected array
        ' runs connection, baud, data bits, parity, stop bits, flow.
        Dim again As RalnoBex.frmConnect = Ui.Run(Function() New RalnoBex.frmConnect)
        Assert.Equal({1, 3, 1, 1, 1, 1}, Ui.Run(Function() {again.cmbCon.SelectedIndex, again.cmbBaudrate.SelectedIndex, again.cmbDataBit.SelectedIndex, again.cmbParity.SelectedIndex, again.cmbStopBit.SelectedIndex, again.cmbFlow.SelectedIndex}))
        Assert.False(Ui.Run(Function() main.tsmiSound.Checked))
        Assert.False(Ui.Run(Function() main.tsmiBall.Checked))
        ' The main form is shared by every test in the "Forms" collection, so its checks are put
        ' back to True for the tests that follow.
        Ui.Run(Sub()
                   again.Dispose()
                   main.tsmiSound.Checked = True
                   main.tsmiBall.Checked = True
               End Sub)

        ' Closing a setup made with False saves the other connection choice, so the next dialog
        ' opens at index 0.
        ConnectTests.CloseSetup(ConnectTests.Setup(False))
        again = Ui.Run(Function() New RalnoBex.frmConnect)
        Assert.Equal(0, Ui.Run(Function() again.cmbCon.SelectedIndex))
        Ui.Run(Sub() again.Dispose())

        ' XonXoff, which the Flow list has no item for, is kept when the dialog closes.
        Dim settings As String = Path.Combine(RalnoBex.frmMain.GetAppPath(), "RalnoBex_Initial.xml")
        ' The file is changed after the dialog has read it: it holds none when the dialog closes,
        ' so the assertion passes only if closing writes back the XonXoff the dialog kept.
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<Flow>hardware</Flow>", "<Flow>XonXoff</Flow>"))
        again = Ui.Run(Function() New RalnoBex.frmConnect)
        File.WriteAllText(settings, File.ReadAllText(settings).Replace("<Flow>XonXoff</Flow>", "<Flow>none</Flow>"))
        Ui.Run(Sub()
                   again.Show()
                   again.Close()
                   again.Dispose()
               End Sub)
        Assert.Contains("<Flow>XonXoff</Flow>", File.ReadAllText(settings))
    End Sub

    <Fact>
    Public Sub AddingARecipient_WithNoSerialPortListed_SavesTheList()
        Dim main As RalnoBex.frmMain = Ui.Main
        Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
        Assert.Equal(0, Ui.Run(Function() con.cmbSrlComm.Items.Count))
        ConnectTests.CloseSetup(con)
        ' Mod binds tighter than &, so ticks ending in 12345678 give "0912345678" (fewer digits if
        ' the remainder has leading zeros), making the number new on each run.
        Dim number As String = "09" & Now.Ticks Mod 100000000
        ' Start returns at once; Finish(5) waits at most five seconds for the click to end and
        ' rethrows anything it threw.
        Ui.Start(Sub()
                     main.tcn1.SelectedIndex = 1
                     main.txtRecp.Text = number
                     main.btnAddRecp.PerformClick()
                 End Sub)
        Ui.Finish(5)
        Assert.Contains("<Phone>" & number & "</Phone>", File.ReadAllText(Path.Combine(RalnoBex.frmMain.GetAppPath(), "RalnoBex_Initial.xml")))
    End Sub
End Class
