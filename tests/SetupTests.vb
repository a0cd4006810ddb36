Imports System.Linq

''' <summary>The Setting Connection dialog's jobs, through the modem stand-in.</summary>
<Collection("Forms")>
Public Class SetupTests

    ''' <summary>Clicks a button of the dialog and gives the message box it ends with.</summary>
    Private Shared Function Click(ByVal button As Button) As String
        ' Start returns before the click ends, so this thread can answer each box;
        ' MessagesUntilDone presses OK on every box and joins them with " | ", so a single box
        ' gives "caption: text".
        Ui.Start(Sub() button.PerformClick())
        Return Ui.MessagesUntilDone()
    End Function

    ''' <summary>
    ''' Each row tells ModemStandIn a state before the dialog is made; Tell waits for "ok", so the
    ''' state is set before the Test click.
    ''' </summary>
    <Theory>
    <InlineData("sim READY", "Test Module - RalnoBex: SIM OK.")>
    <InlineData("sim SIM PIN", "Test Module - RalnoBex: SIM isn't Ready.")>
    <InlineData("silent on", "Test Module Succeed - RalnoBex: Module isn't found.")>
    Public Sub Test_OverSerial_SaysWhatTheModemAndSimAre(ByVal state As String, ByVal message As String)
        Using modem As New ModemStandIn("serial")
            modem.Tell(state)
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            ' Setup(True) gives the serial layout, 275 by 319 with the Serial tab selected,
            ' against 275 by 85 for Setup(False).
            Assert.Equal(New Drawing.Size(275, 319), Ui.Run(Function() con.Size))
            Assert.Same(Ui.Run(Function() con.tbpSerial), Ui.Run(Function() con.tbcCon.SelectedTab))
            Assert.Equal(message, Click(con.btnTest))
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    <Fact>
    Public Sub Test_OverUsb_UsesTheOnePort_OrAsksWhichOfTwo()
        ' With "usb" the click ends in the SIM message with no question; with "usb2" frmPortUSB
        ' opens first, listing two ports.
        Using modem As New ModemStandIn("usb")
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(False)
            Assert.Equal(New Drawing.Size(275, 85), Ui.Run(Function() con.Size))
            Assert.Equal("Test Module - RalnoBex: SIM OK.", Click(con.btnTest))
            ConnectTests.CloseSetup(con)
        End Using
        Using modem As New ModemStandIn("usb2")
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(False)
            Ui.Start(Sub() con.btnTest.PerformClick())
            Dim ask As RalnoBex.frmPortUSB = Ui.Dialog(Of RalnoBex.frmPortUSB)()
            ' The items are sorted before comparing, so their order in the list does not matter.
            Assert.Equal({"COM8", "COM9"}, Ui.Run(Function() ask.cmbSelect.Items.Cast(Of String).OrderBy(Function(p) p).ToArray()))
            ' COM9 is chosen on the forms' thread before DialogResult closes the dialog; the click
            ' then shows SIM OK, which Message answers, and Finish waits for the click to end.
            Ui.Answer(ask, DialogResult.OK, Sub() ask.cmbSelect.SelectedItem = "COM9")
            Assert.Equal("Test Module - RalnoBex: SIM OK.", Ui.Message())
            Ui.Finish()
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    ''' <summary>Baud rate, data bits, parity, stop bits and flow, as indexes of the Serial tab's lists.</summary>
    Private Shared Function Shown(ByVal con As RalnoBex.frmConnect) As Integer()
        Return Ui.Run(Function() {con.cmbBaudrate.SelectedIndex, con.cmbDataBit.SelectedIndex, con.cmbParity.SelectedIndex, con.cmbStopBit.SelectedIndex, con.cmbFlow.SelectedIndex})
    End Function

    ''' <summary>
    ''' Auto-baud is turned off first; the indexes are set in the same order that Shown reads them
    ''' back.
    ''' </summary>
    Private Shared Sub Choose(ByVal con As RalnoBex.frmConnect, ByVal settings As Integer())
        Ui.Run(Sub()
                   con.chkAutoBaud.Checked = False
                   con.cmbBaudrate.SelectedIndex = settings(0)
                   con.cmbDataBit.SelectedIndex = settings(1)
                   con.cmbParity.SelectedIndex = settings(2)
                   con.cmbStopBit.SelectedIndex = settings(3)
                   con.cmbFlow.SelectedIndex = settings(4)
               End Sub)
    End Sub

    ''' <summary>
    ''' Each row pairs list indexes with the commands they must produce, e.g. {1, 1, 2, 0, 1} gives
    ''' AT+ICF=5,1 then AT+IFC=2,2 then AT+IPR=9600; joined with spaces, these must come in a row,
    ''' followed by AT&amp;W.
    ''' </summary>
    <Theory>
    <InlineData(new Integer() {1, 1, 2, 0, 1}, "AT+ICF=5,1 AT+IFC=2,2 AT+IPR=9600")>
    <InlineData(new Integer() {4, 0, 0, 1, 0}, "AT+ICF=1 AT+IFC=0,0 AT+IPR=57600")>
    Public Sub SetPortConfig_WritesTheSettings_AutoScanReadsThemBack(ByVal settings As Integer(), ByVal commands As String)
        Using modem As New ModemStandIn("serial")
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            Choose(con, settings)
            Assert.Equal("Write Config - RalnoBex: Write Config Successful.", Click(con.btnSet))
            Assert.Contains(commands & " AT&W", String.Join(" ", modem.Commands))
            Assert.Equal(settings, Shown(con))

            ' The lists are moved to other values, so Shown can match settings again only if the
            ' scan reads back what was written.
            Choose(con, {5, 0, 0, 0, 0})
            Assert.Equal("Status - RalnoBex: Scan succeed. Module detected", Click(con.btnScan))
            Assert.Equal(settings, Shown(con))
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    <Fact>
    Public Sub SetPortConfig_WithParityAndTwoStopBits_WritesNothing()
        Using modem As New ModemStandIn("serial")
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            Choose(con, {5, 0, 1, 1, 0})
            Ui.Run(Sub() con.btnSet.PerformClick())
            Assert.Equal("Can't write parity with 2 stop bits.", Ui.Run(Function() con.ToolStripStatusLabel3.Text))
            Assert.DoesNotContain(modem.Commands, Function(c) c.StartsWith("AT+I"))
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    ''' <summary>
    ''' With "silent on" set, the scan is still running after 1.5 s and the button reads "Stop
    ''' AutoScan"; a second click through Run aborts it, the abort box is answered, and Finish waits
    ''' for the first click's job.
    ''' </summary>
    <Fact>
    Public Sub AutoScan_SecondClickStopsTheScan()
        Using modem As New ModemStandIn("serial")
            modem.Tell("silent on")
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            Ui.Start(Sub() con.btnScan.PerformClick())
            Threading.Thread.Sleep(1500)
            Assert.Equal("Stop AutoScan", Ui.Run(Function() con.btnScan.Text))
            Ui.Run(Sub() con.btnScan.PerformClick())
            Assert.Equal("Scan Module - RalnoBex: scan abort by user", Ui.Message())
            Ui.Finish()
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    ''' <summary>
    ''' Each row pairs the value the modem reports with the label text and the number of bars,
    ''' counted as the visible ones of five picture boxes; 99 gives "Not Detectable" and no bars.
    ''' </summary>
    <Theory>
    <InlineData("25", "83.3 %", 5)>
    <InlineData("5", "16.7 %", 1)>
    <InlineData("99", "Not Detectable", 0)>
    Public Sub CheckSignal_ShowsBarsAndPercent(ByVal signal As String, ByVal text As String, ByVal bars As Integer)
        Using modem As New ModemStandIn("serial")
            modem.Tell("signal " & signal)
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            Ui.Start(Sub() con.btnSignal.PerformClick())
            Dim signalBox As RalnoBex.frmChkSignal = Ui.Dialog(Of RalnoBex.frmChkSignal)()
            Assert.Equal(text, Ui.Run(Function() signalBox.lblSgn.Text))
            Assert.Equal(bars, Ui.Run(Function() {signalBox.picSgn1, signalBox.picSgn2, signalBox.picSgn3, signalBox.picSgn4, signalBox.picSgn5}.Count(Function(p) p.Visible)))
            Ui.Answer(signalBox, DialogResult.OK)
            Ui.Finish()
            ConnectTests.CloseSetup(con)
        End Using
    End Sub

    Private Const ShortAnswer As String = "Balance 100 Baht"
    ''' <summary>
    ''' The longer answer is tried on three of the buttons alongside the short one.
    ''' </summary>
    Private Const LongAnswer As String = "Your package has 250 SMS and 3 GB left, and it stays in use until the 31st of this month."

    <Theory>
    <InlineData("btnTelNumDtac", ShortAnswer, "Check Telphone Number: ")>
    <InlineData("btnMoneyDtac", ShortAnswer, "Check Money: ")>
    <InlineData("btnTelNumTrue", ShortAnswer, "Check Telphone Number: ")>
    <InlineData("btnTelNumAIS", ShortAnswer, "Check Telphone Number: ")>
    <InlineData("btnSMSDtac", ShortAnswer, "Check SMS succeeded.: ")>
    <InlineData("btnSMSDtac", LongAnswer, "Check SMS succeeded.: ")>
    <InlineData("btnGPRSDtac", ShortAnswer, "Check GPRS succeeded.: ")>
    <InlineData("btnGPRSDtac", LongAnswer, "Check GPRS succeeded.: ")>
    <InlineData("btnMouthDtac", ShortAnswer, "Check SMS succeeded.: ")>
    <InlineData("btnMouthDtac", LongAnswer, "Check SMS succeeded.: ")>
    Public Sub DebugButton_ShowsTheDecodedAnswer(ByVal name As String, ByVal answer As String, ByVal caption As String)
        ' DebugClick gives the boxes joined with " | "; a single box reads caption then the
        ' answer, decoded from the default ucs2 coding.
        Assert.Equal(caption & answer, DebugClick(name, answer, Nothing))
    End Sub

    ''' <summary>These show the answer as it comes between the quotes: the network sends them plain text.</summary>
    <Theory>
    <InlineData("btnMoneyAIS", "Check Money: ")>
    <InlineData("btnAdsAIS", "check additional service: ")>
    Public Sub DebugButton_ShowsTheAnswerAsItComes(ByVal name As String, ByVal caption As String)
        ' With coding "text" the answer is sent unencoded and is expected to appear unchanged.
        Assert.Equal(caption & ShortAnswer, DebugClick(name, ShortAnswer, Nothing, "text"))
    End Sub

    <Fact>
    Public Sub MoneyTrue_ShowsTheAnswer_ThenChecksGprsWhenAsked_ClearEmptiesTheLog()
        Dim asked As String = Nothing
        ' The first box is a Yes/No question holding the money answer; it is answered Yes and its
        ' text kept, and the GPRS result that follows is what DebugClick returns.
        Assert.Equal("Check GPRS: " & ShortAnswer, DebugClick("btnMoneyTrue", ShortAnswer, Sub() asked = Ui.Message(DialogResult.Yes)))
        Assert.Equal("Check Money: " & ShortAnswer & vbCrLf & vbCrLf & "Do you want check GPRS?", asked)
    End Sub

    ''' <summary>Clicks a Debug-tab button, answers what comes first, and gives the last message.</summary>
    Private Shared Function DebugClick(ByVal name As String, ByVal answer As String, ByVal first As Action, Optional ByVal coding As String = "ucs2") As String
        ' Both Tell calls come before Setup, so the answer and coding are in place before the
        ' dialog is made.
        Using modem As New ModemStandIn("serial")
            modem.Tell("answer " & answer)
            modem.Tell("coding " & coding)
            Dim con As RalnoBex.frmConnect = ConnectTests.Setup(True)
            ' The button is looked up by name as a non-public instance property, so InlineData can
            ' name it as a string.
            Dim button As Button = CType(con.GetType().GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(con), Button)
            Ui.Run(Sub() con.tbcCon.SelectedTab = con.tbpDebug)
            Ui.Start(Sub() button.PerformClick())
            ' first runs on this thread while the click is still going, to answer a box before
            ' MessagesUntilDone takes over the rest.
            If first IsNot Nothing Then first()
            Dim shown As String = Ui.MessagesUntilDone()
            ' The log must hold something after the click; Clear must then empty it.
            Assert.NotEqual("", Ui.Run(Function() con.txtRead.Text))
            Ui.Run(Sub() con.btnClear.PerformClick())
            Assert.Equal("", Ui.Run(Function() con.txtRead.Text))
            ConnectTests.CloseSetup(con)
            Return shown
        End Using
    End Function
End Class
