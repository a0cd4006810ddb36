Imports System.Linq
Imports System.Text

''' <summary>Connect, receiving messages and Disconnect, through the modem stand-in.</summary>
<Collection("Forms")>
Public Class ConnectTests

    ''' <summary>
    ''' The day file is written and read back in windows-874, the Thai Windows code page, so the
    ''' Thai words compare equal after the round trip.
    ''' </summary>
    Private Shared ReadOnly Thai As Encoding = Encoding.GetEncoding("windows-874")

    ''' <summary>Chooses the connection and the port in Communication > Setup, as a user does.</summary>
    Friend Shared Function Setup(ByVal serial As Boolean) As RalnoBex.frmConnect
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Start(Sub() main.tsmiSetComm.PerformClick())
        Dim con As RalnoBex.frmConnect = Ui.Dialog(Of RalnoBex.frmConnect)()
        ' Choosing the other connection first makes the dialog list the ports that are there now.
        Ui.Run(Sub()
                   ' Index 1 is the serial connection and 0 the USB one, so for serial the choice
                   ' goes 0 then 1: the second setting always differs from the first, and it is
                   ' the one that holds.
                   con.cmbCon.SelectedIndex = If(serial, 0, 1)
                   con.cmbCon.SelectedIndex = If(serial, 1, 0)
                   ' Port 7 matches COM7, the single link the modem makes in serial mode.
                   If serial Then con.cmbSrlComm.SelectedItem = "7"
               End Sub)
        Return con
    End Function

    ''' <summary>
    ''' Once the setup dialog has closed, the main window must take input again.
    ''' </summary>
    Friend Shared Sub CloseSetup(ByVal con As RalnoBex.frmConnect)
        Ui.Run(Sub() con.Close())
        Ui.Finish()
        Assert.True(Ui.Run(Function() Ui.Main.Enabled))
    End Sub

    ''' <summary>
    ''' Each call makes a new GUID-named folder, so no test finds another's day files.
    ''' </summary>
    Private Shared Function DataFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "RalnoBex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>
    ''' Cells 1 and 2 hold the sender and the message, and the asserts below expect the newest
    ''' message in row 0.
    ''' </summary>
    Private Shared Function Rows() As String()()
        Return Ui.Run(Function() Ui.Main.dgvSMS.Rows.Cast(Of DataGridViewRow).Select(Function(r) {CStr(r.Cells(1).Value), CStr(r.Cells(2).Value)}).ToArray())
    End Function

    ''' <summary>
    ''' Returns the text of the first message box that comes up, or Nothing when the status label
    ''' reaches Active first; one of the two must happen within 30 seconds.
    ''' </summary>
    Private Shared Function Connect(ByVal dataPath As String) As String
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Run(Sub() main.txtDesPath.Text = dataPath)
        Ui.Start(Sub() main.tsbCon.PerformClick())
        Dim shown As String = Nothing
        Ui.WaitFor(Function()
                       If Ui.Run(Function() Application.OpenForms.OfType(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm")) Then shown = Ui.Message()
                       Return shown IsNot Nothing Or Ui.Run(Function() main.lblAct.Text = "Active")
                   End Function, 30, "Connect")
        Ui.Finish()
        Return shown
    End Function

    <Fact>
    Public Sub Connect_WarnsWithoutADataPathOrWithAMissingFolder()
        ' An empty path and a folder that does not exist each get their own warning, and the
        ' second one quotes the path.
        Assert.Equal("Warning! - RalnoBex: Please insert data path.", Connect(""))
        Assert.Equal("Warning! - RalnoBex: ""/no/such/folder"" is not a valid directory.", Connect("/no/such/folder"))
        Assert.Equal("InActive", Ui.Run(Function() Ui.Main.lblAct.Text))
    End Sub

    <Fact>
    Public Sub Connect_ShowsTodaysMessagesAndGoesActive_ReceivesFromListedSenders_DisconnectEnds()
        Dim main As RalnoBex.frmMain = Ui.Main
        Dim folder As String = DataFolder()
        Dim today As String = Path.Combine(folder, Now.ToString("yyyy-MM-dd") & ".csv")
        ' Two saved messages, each line ending in a line feed as WriteLine ends it under Mono.
        Dim saved As String = Now.ToString("yyyy\/MM\/dd HH:mm:ss")
        ' The file lists 0822222222 first, yet the grid must show 0811111111 on top, and the
        ' quoted comma must stay inside the message.
        File.WriteAllText(today, "Date/Time,Sender,Message" & vbLf & saved & ",""0822222222"",""Saved first, tank 3""" & vbLf & saved & ",""0811111111"",""Saved before""" & vbLf, Thai)
        Ui.Run(Sub()
                   ' Only 0811111111 is listed, so the package from 0899999999 must be dropped;
                   ' Sound is checked, so a new message must set the alarm.
                   main.Data.Recps.Clear()
                   main.Data.Recps.Add("0811111111")
                   main.tsmiSound.Checked = True
               End Sub)
        Using modem As New ModemStandIn("serial")
            CloseSetup(Setup(True))
            Assert.Null(Connect(folder))
            Assert.Equal("Disconnect", Ui.Run(Function() main.tsbCon.Text))
            Assert.Equal(2, Rows().Length)
            Assert.Equal({"0811111111", "Saved before"}, Rows()(0))
            Assert.Equal({"0822222222", "Saved first, tank 3"}, Rows()(1))

            ' Each message comes in a package of its own, as the modem passes them on.
            modem.Tell("sms 0899999999 Not listed")
            ' The pause lets the unlisted package be handled before the listed one, so a count of
            ' 3 shows it was dropped.
            Threading.Thread.Sleep(1000)
            modem.Tell("sms 0811111111 สวัสดี first")
            Ui.WaitFor(Function() Rows().Length = 3, 20, "the first message")
            modem.Tell("sms 0811111111 second, with a comma")
            Ui.WaitFor(Function() Rows().Length = 4, 20, "the second message")
            Assert.Equal({"0811111111", "second, with a comma"}, Rows()(0))
            Assert.Equal({"0811111111", "สวัสดี first"}, Rows()(1))
            ' With Sound checked the player gets alarm.wav, and a balloon with the new-messages
            ' text must be visible.
            Assert.EndsWith("alarm.wav", Ui.Run(Function() main.axwmp1.URL))
            Assert.True(Ui.Run(Function() Application.OpenForms.OfType(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = "BalloonWindow" AndAlso f.Text = "You have new messages.")))

            Dim lines As String() = File.ReadAllLines(today, Thai)
            ' Header, two saved lines and the two new messages make five, so the unlisted message
            ' was never written.
            Assert.Equal(5, lines.Length)
            Assert.Equal("Date/Time,Sender,Message", lines(0))
            Assert.EndsWith(",""0811111111"",""สวัสดี first""", lines(3))
            Assert.EndsWith(",""0811111111"",""second, with a comma""", lines(4))
            Ui.WaitFor(Function() Ui.Run(Function() main.ToolStripStatusLabel3.Text) = "", 10, "the status bar to clear")

            ' A package with an odd time is dropped. Two that come while the window is busy arrive
            ' in one chunk, and both are taken.
            modem.Tell("sms 0811111111" & ChrW(31) & "xx odd time")
            ' The window's thread sleeps two seconds, so third and fourth arrive while it is busy.
            Ui.Start(Sub() Threading.Thread.Sleep(2000))
            modem.Tell("sms 0811111111 third")
            modem.Tell("sms 0811111111 fourth")
            Ui.Finish()
            ' Six rows are the four before plus third and fourth, so the odd-time package added
            ' nothing.
            Ui.WaitFor(Function() Rows().Length = 6, 20, "the third and fourth messages")
            Assert.Equal({"0811111111", "fourth"}, Rows()(0))
            Assert.Equal({"0811111111", "third"}, Rows()(1))

            ' Disconnect while a message waits for the busy window.
            Ui.Start(Sub()
                         ' The click comes 1.5 seconds later, while the package below still waits
                         ' for the busy window.
                         Threading.Thread.Sleep(1500)
                         main.tsbCon.PerformClick()
                     End Sub)
            modem.Tell("sms 0811111111 at disconnect")
            Ui.Finish()
            Assert.Equal("InActive", Ui.Run(Function() main.lblAct.Text))
            Assert.Equal("Connect", Ui.Run(Function() main.tsbCon.Text))
            ' Past the 5 s receive timeout, nothing has read the closed port.
            Threading.Thread.Sleep(6000)
            ' No unhandled-exception dialog may appear from a read after the port closed.
            Assert.False(Ui.Run(Function() Application.OpenForms.OfType(Of ThreadExceptionDialog).Any()))
        End Using
    End Sub

    ''' <summary>
    ''' A SIM that is not READY and a modem that answers nothing each end Connect with their own
    ''' message.
    ''' </summary>
    <Theory>
    <InlineData("sim SIM PIN", "Connect Module - RalnoBex: SIM isn't Ready.")>
    <InlineData("silent on", "Connect Module - RalnoBex: Modem isn't found.")>
    Public Sub Connect_WithoutAReadySim_OrWithoutAModem_StaysInactive(ByVal state As String, ByVal message As String)
        Using modem As New ModemStandIn("serial")
            CloseSetup(Setup(True))
            ' The state changes only after setup, so only Connect meets it.
            modem.Tell(state)
            ' A fresh folder that exists passes the data-path checks, leaving the modem as the
            ' only cause of the message.
            Assert.Equal(message, Connect(DataFolder()))
            Assert.Equal("InActive", Ui.Run(Function() Ui.Main.lblAct.Text))
        End Using
    End Sub
End Class
