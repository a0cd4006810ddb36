' Runs the main window of an SMS receiver. It opens a serial modem through frmConnect, checks the
' modem and SIM with AT commands, then turns incoming "+TEXTSMS: " packages into rows in dgvSMS
' and lines in a daily CSV file in the chosen folder. Serial chunks arrive off the UI thread and
' are marshalled back with BeginInvoke. They are buffered in mReceived and cut into packages that
' raise SMS_incomming, whose handler parses each one, lets Data accept it, adds it to the grid and
' saves it. Connect must create the two delegates before attaching the DataReceived handler, and
' Disconnect clears them after detaching it. Recipients in Data.Recps are edited, imported and
' exported here, and each change is saved through frmCon.SaveInitialFile.
Imports System.IO

Public Class frmMain


    ''' <summary>
    ''' Joined into every message box caption, balloon tip and tray tooltip this form shows.
    ''' </summary>
    Public ProgramName As String = "RalnoBex"
    ''' <summary>
    ''' Opened from the Help folder beside the executable by tsmiViewHelp_Click.
    ''' </summary>
    Private HelpFileName As String = "RalnoBex_Document.pdf"
    ''' <summary>
    ''' Name of the scratch copy that tsmiViewData_Click writes into the application folder and
    ''' deletes once the viewer closes.
    ''' </summary>
    Private DataTempFile As String = "DataTempFile.csv"
    ''' <summary>
    ''' Holds the data path and the recipient list. The path, recipient and SMS handlers read and
    ''' change it, and FormClosing refreshes DataPath from the text box before settings are saved.
    ''' </summary>
    Public Data As New clsData

    ''' <summary>
    ''' Created once in frmMain_Load and reused for the whole session. It owns SerialPort1, so every
    ''' handler that touches the port depends on Load having run first.
    ''' </summary>
    Private frmCon As frmConnect
    ''' <summary>
    ''' Receive timeout, restarted by each serial chunk. After 5000 ms with no complete package, its
    ''' Tick handler clears the buffer.
    ''' </summary>
    Private WithEvents tmrRecvTmOut As New Timer

#Region "Dim for Receive SMS"
    ''' <summary>
    ''' Set on Connect and cleared on Disconnect. The receive path treats its Nothing state as the
    ''' sign that the session has ended.
    ''' </summary>
    Private thdAddDgvSMSDelegate As AddDgvSMSDelegate
    Delegate Sub AddDgvSMSDelegate(ByVal NewSMS As clsSMS)
    Private thdRefreshDebugDelegate As RefreshDebugDelegate
    Delegate Sub RefreshDebugDelegate(ByVal Message As String)

    ''' <summary>
    ''' Raw serial text that has not yet formed a complete package. It may start with the tail left
    ''' over from an earlier chunk.
    ''' </summary>
    Private mReceived As String
    ''' <summary>
    ''' Time of the last chunk or timeout.
    ''' </summary>
    Private mLasttime As Date
    ''' <summary>
    ''' Last complete package cut from the buffer, with its header and without the closing CRLF.
    ''' </summary>
    Private mPackage As String

#End Region


    Private Sub tsmiSetComm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSetComm.Click
        frmCon.ShowDialog()
        ' Closing frmCon only hides it. Mono enables the forms that a modal dialog disabled only
        ' when the dialog is closed, so the window is enabled here again.
        Me.Enabled = True
    End Sub

    ''' <summary>
    ''' Folder of the running assembly. The alarm sound, the Help folder and the temporary CSV copy
    ''' are all built from it with a backslash.
    ''' </summary>
    Public Shared Function GetAppPath() As String
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
    End Function

    ''' <summary>
    ''' The two branches mirror each other. tsbCon.Text set here is what tsbCon_Click tests to
    ''' choose connect or disconnect, so this method is what flips the button's behaviour. While
    ''' active, the path and recipient panels, the port settings menu and import/export are
    ''' disabled, so they can't change mid-session.
    ''' </summary>
    Public Sub DspIsActive(ByVal bolStatus As Boolean)
        '####################################################
        ' Name  		:	DspIsActive
        ' Input    	:
        '				bolStatus - Boolean: - 
        ' Output   	:	None
        ' Details	:	-
        ' Status 	:	Complete
        ' Revision 	:	Initial 30 Dec 2550
        '####################################################
        If bolStatus = True Then
            tsbCon.Text = "Disconnect"
            tsbCon.Image = My.Resources.PngCon
            ptbAct.Visible = True
            ptbInAct.Visible = False
            lblAct.Text = "Active"
            pnlPath.Enabled = False
            pnlRecp.Enabled = False
            tsmiComm.Enabled = False
            tsmiImp.Enabled = False
            tsmiExp.Enabled = False
            tsbIm.Enabled = False
            tsbEx.Enabled = False
            ' The tray icon image swaps too, so the state still shows while the window is hidden.
            noico1.Icon = My.Resources.RalnoBex
            noico1.ShowBalloonTip(3000, "", ProgramName & " is active.", ToolTipIcon.Info)
            noico1.Text = ProgramName & vbCrLf & "Status : Active"

        Else
            tsbCon.Text = "Connect"
            tsbCon.Image = My.Resources.PngDiscon
            ptbAct.Visible = False
            ptbInAct.Visible = True
            lblAct.Text = "InActive"
            pnlPath.Enabled = True
            pnlRecp.Enabled = True
            tsmiComm.Enabled = True
            tsmiImp.Enabled = True
            tsmiExp.Enabled = True
            tsbIm.Enabled = True
            tsbEx.Enabled = True
            noico1.Icon = My.Resources.UnInstall
            noico1.ShowBalloonTip(3000, "", ProgramName & " is inactive.", ToolTipIcon.Warning)
            noico1.Text = ProgramName & vbCrLf & "Status : InActive"


        End If
    End Sub

#Region "Form's Events"

    ''' <summary>
    ''' The command line is checked before InitializeComponent. An argument of the form /u=value
    ''' runs msiexec from the system folder with "/x value" and ends the process, so no window is
    ''' built. Arguments without "=" split into one part and match nothing.
    ''' </summary>
    Public Sub New()

        Dim a_cmds As String() = Environment.GetCommandLineArgs()
        For Each strParamater As String In a_cmds

            ' Element 0 is the text before the first "=", lowered, so "/U=x" matches as well.
            Select Case (strParamater.Split("=")(0).ToLower())
                Case "/u"
                    ' Element 1 is only the text between the first and second "=". For "/u=a=b"
                    ' the value passed is "a".
                    Dim path As String = strParamater.Split("=")(1)
                    Dim msiexecPath As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
                    Dim psi As New ProcessStartInfo(msiexecPath + "\msiexec.exe", "/x " + path)
                    Process.Start(psi)
                    Me.Close()
                    Windows.Forms.Application.Exit()
                    End
            End Select
        Next
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        dgvSMS.AllowUserToAddRows = False

    End Sub

    ''' <summary>
    ''' Whatever happens while closing the port, the Finally block still copies the text box path
    ''' into Data, saves settings through frmCon and hides the tray icon so it does not linger.
    ''' tsmiExit_Click calls this directly with Nothing arguments, which works because neither
    ''' argument is read.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If frmCon.SerialPort1.IsOpen Then frmCon.SerialPort1.Close()
        Catch exInvalidAccess As System.Exception When Err.Number = 57
            ' Error 57 is caught on its own, and the close is tried once more instead of showing a
            ' message box.
            frmCon.SerialPort1.Close()
        Catch ex As System.Exception
            MessageBox.Show(ex.Message, "Error! Port Close - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Data.DataPath = txtDesPath.Text
            frmCon.SaveInitialFile()
            noico1.Visible = False
        End Try
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Matches the five-second window described in SerialPort1_DataReceived.
        tmrRecvTmOut.Interval = 5000

        ' frmCon must exist before any handler uses it. The recipient grid and path box are then
        ' filled from Data.
        frmCon = New frmConnect
        UpdateDgvRecp()
        txtDesPath.Text = Data.DataPath


        ' Takes the tab page keyed "TabPage4" off tcn1 at startup.
        tcn1.TabPages.RemoveByKey("TabPage4")

        noico1.Text = ProgramName & vbCrLf & "Status : InActive"
    End Sub
    ''' <summary>
    ''' Called with False at the start of tsbCon_Click, tsmiImp_Click and tsmiExp_Click, and with
    ''' True in their Finally blocks. The menu, toolbar and base panel therefore come back even when
    ''' those handlers exit early or throw.
    ''' </summary>
    Private Sub EnableFrm(ByVal bolEnable As Boolean)
        If bolEnable = False Then
            msp1.Enabled = False
            tspTool.Enabled = False
            pnlBase.Enabled = False
        Else
            pnlBase.Enabled = True
            msp1.Enabled = True
            tspTool.Enabled = True

        End If
    End Sub

#End Region

#Region "Receive SMS"

    Private Sub SerialPort1_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)
        ' DataReceived fires off the UI thread, so the handler runs again on the UI thread, where
        ' the timers, the grid and the data path are. BeginInvoke does not wait for it, so a
        ' Disconnect that closes the port meanwhile can't deadlock with this thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New IO.Ports.SerialDataReceivedEventHandler(AddressOf SerialPort1_DataReceived), New Object() {sender, e})
            Exit Sub
        End If
        ' A call that was queued before Disconnect finds the port closed and the delegates gone.
        If thdRefreshDebugDelegate Is Nothing Then Exit Sub
        ' Turning the timer off and on restarts its 5 second count with every chunk. If no full
        ' package arrives in that time, tmrRecvTmOut_Tick empties the buffer.
        tmrRecvTmOut.Enabled = False
        tmrRecvTmOut.Enabled = True

        ' Positions in the buffer of the package header and of the CRLF that ends it.
        Dim startat As Integer
        Dim stopat As Integer
        ' Takes whatever the port holds right now, which may be part of a package, one package or
        ' several.
        Dim data_received As String = frmCon.SerialPort1.ReadExisting()
        mReceived = mReceived & data_received
        mLasttime = Now
        ' The delegate is set before this handler is attached in tsbCon_Click.
        Me.Invoke(thdRefreshDebugDelegate, New Object() {vbCrLf & "[" & mLasttime.TimeOfDay.ToString & "] " & data_received})
        ' Chunks build up in mReceived until a "+TEXTSMS: " header and a later CRLF are both
        ' present. Until then the handler returns and waits for more data. One chunk may hold
        ' several packages, so each is taken in turn.
        Do
            startat = mReceived.IndexOf("+TEXTSMS: ")
            If startat < 0 Then Exit Sub

            ' The search for CRLF begins just past the 10-character header. For a buffer
            ' "xx+TEXTSMS: A" CR LF "+TE": startat is 2, stopat is 13, the package is "+TEXTSMS:
            ' A", "+TE" is kept and the timer stays on.
            stopat = mReceived.IndexOf(vbCrLf, startat + 10)
            If stopat < 0 Then Exit Sub
            mPackage = mReceived.Substring(startat, stopat - startat)

            ' The package and what came before it are taken out of the buffer; what follows may
            ' begin the next package.
            mReceived = mReceived.Substring(stopat + 2)
            ' A complete package stops the timeout so the Tick handler does not clear the buffer,
            ' unless part of another package is still waiting.
            tmrRecvTmOut.Enabled = (mReceived <> "")
            ' The event handler runs synchronously on this UI thread before the loop looks for the
            ' next package.
            RaiseEvent SMS_incomming(mPackage)
        Loop

    End Sub

#End Region

#Region "Save & Load File"

    ''' <summary>
    ''' Writes one SMS to a per-day file named yyyy-MM-dd.csv in txtDesPath, using the windows-874
    ''' encoding, and returns True when the line was written. A failure opening the file reaches the
    ''' outer Catch and shows a message box. A failure while writing reaches an inner Catch and only
    ''' updates the status bar.
    ''' </summary>
    Private Function SaveDataFile(ByVal NewSMS As clsSMS) As Boolean
        Dim fileEncoding As Text.Encoding
        Dim xPath As String
        Dim xFile_Name As String
        Dim objWriter As IO.StreamWriter
        Try
            fileEncoding = System.Text.Encoding.GetEncoding("windows-874")
            ' The file name comes from the clock at save time, not from the SMS timestamp.
            xFile_Name = Now.Date.ToString("yyyy-MM-dd", clsFunc.f_Cul)
            xPath = txtDesPath.Text & "\" & xFile_Name & ".csv"

            If IO.File.Exists(xPath) Then
                ' Append to Exist File.
                objWriter = New IO.StreamWriter(New IO.FileStream(xPath, FileMode.Append), fileEncoding)
                Try
                    With NewSMS
                        ' Sender and message are wrapped in double quotes. A message containing
                        ' commas then splits into more than three fields when read, which
                        ' LoadDataFile handles in its second branch.
                        objWriter.WriteLine(.DateTime.ToString("yyyy/MM/dd HH:mm:ss", clsFunc.f_Cul) & ",""" & .Sender & """,""" & .Message & """")
                    End With
                    ShowTssl("Successful. Save File complete.")
                    Return True
                Catch ex As Exception
                    ShowTssl("Error! Func SaveFile : " & ex.ToString)
                    Return False
                Finally
                    objWriter.Close()
                End Try
            Else
                'Create New File.
                objWriter = New IO.StreamWriter(New IO.FileStream(xPath, FileMode.Create), fileEncoding)
                Try
                    ' Only new files get this header. Both LoadDataFile overloads skip the first
                    ' line as this header.
                    objWriter.WriteLine("Date/Time,Sender,Message")
                    With NewSMS
                        objWriter.WriteLine(.DateTime.ToString("yyyy/MM/dd HH:mm:ss", clsFunc.f_Cul) & ",""" & .Sender & """,""" & .Message & """")
                    End With

                    ShowTssl("Successful. Save File complete.")
                    Return True
                Catch ex As Exception
                    ShowTssl("Error! Func SaveFile : " & ex.ToString)
                    Return False
                Finally
                    objWriter.Close()
                End Try

            End If


        Catch ex As Exception
            MessageBox.Show("Error! Func SaveFile : " & ex.Message, "Error! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try


    End Function


#Region "Receive SMS Event"
    ''' <summary>
    ''' Raised from the receive loop once for each complete package. xpackage keeps the "+TEXTSMS: "
    ''' header and has no CRLF.
    ''' </summary>
    Private Event SMS_incomming(ByVal xpackage As String)

    ''' <summary>
    ''' Runs on the UI thread because it is raised from the marshalled DataReceived handler.
    ''' Me.Invoke below therefore calls AddDgvSMS directly.
    ''' </summary>
    Private Sub frmMain_SMS_incomming(ByVal xpackage As String) Handles Me.SMS_incomming
        Console.WriteLine("(" & Now.ToString & ") SMS Package: " & xpackage)

        Dim NewSMS As New clsSMS

        ' Drops the ten-character "+TEXTSMS: " prefix. The rest is split on ChrW(31) into sender,
        ' timestamp and message text, in that order. A package with fewer than three fields or an
        ' odd timestamp is logged and dropped.
        Try
            xpackage = xpackage.Substring(10)
            Dim xarr As String() = xpackage.Split(ChrW(31))
            ' Fields by position: 0 is the sender, 1 the timestamp and 2 the text. Any further
            ' fields are ignored.
            Dim msgtext As String = xarr(2)
            Dim d As String = xarr(1)
            ' A timestamp shaped yy/MM/dd,hh:mm:ss+zz splits into seven parts. The first six give
            ' year (plus 2000), month, day, hour, minute and second, and the rest are ignored. A
            ' part that won't parse, or an impossible date, throws into the Catch.
            Dim ddate As String() = d.Split(New Char() {"/"c, ","c, ":"c, "+"c})

            Dim xDateTime As New Date(2000 + Int32.Parse(ddate(0)), CInt(ddate(1)), CInt(ddate(2)), CInt(ddate(3)), CInt(ddate(4)), CInt(ddate(5)))
            ' Line breaks inside the message, CR LF or either alone, become spaces. This keeps each
            ' SMS on one CSV line, which both LoadDataFile overloads depend on.
            NewSMS.Message = clsFunc.DecodeUnicodeToAscii(msgtext).Replace(vbCrLf, " ").Replace(vbCr, " ").Replace(vbLf, " ")
            NewSMS.DateTime = xDateTime
            ' Leading plus signs are removed, so "+123" is stored as "123".
            NewSMS.Sender = xarr(0).TrimStart("+"c)
        Catch ex As Exception
            Console.WriteLine("(" & Now.ToString & ") Bad SMS Package: " & ex.Message)
            Exit Sub
        End Try

        ' Only SMS that Data.AcceptSMS returns True for are shown and saved. All others are
        ' dropped without a message.
        If Data.AcceptSMS(NewSMS) Then

            Me.Invoke(thdAddDgvSMSDelegate, New Object() {NewSMS})

            ' Please do not confuse, This subroutine must call after Invoke subroutine.

            SaveDataFile(NewSMS)


        End If

    End Sub
#End Region

#Region "Refresh DataGridView"
    ''' <summary>
    ''' Appends raw serial text to the txtRead debug box, which btnClear empties. Called off the UI
    ''' thread, it re-invokes itself through the delegate, which is set only while connected.
    ''' </summary>
    Private Sub RefreshDebug(ByVal Message As String)
        If Me.InvokeRequired Then 'The InvokeRequired property will return true if it is being executed from another thread, or false if it's the same thread.
            Me.Invoke(thdRefreshDebugDelegate, New Object() {Message})
            Exit Sub
        End If

        txtRead.Text += Message
        ' Repaints at once, so the text shows before the handler returns.
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Inserts at row 0 so the newest SMS is on top, the same order RefreshDgvSMS builds from the
    ''' file. The balloon and the sound follow the two toggle menu items.
    ''' </summary>
    Private Sub AddDgvSMS(ByVal NewSMS As clsSMS)
        If Me.InvokeRequired Then 'The InvokeRequired property will return true if it is being executed from another thread, or false if it's the same thread.

            Me.Invoke(thdAddDgvSMSDelegate, New Object() {NewSMS})
        Else
            With NewSMS
                dgvSMS.Rows.Insert(0, .DateTime.ToString, .Sender, .Message)

            End With
            Me.Refresh()

            If tsmiBall.Checked Then
                noico1.ShowBalloonTip(10000, "", "You have new messages.", ToolTipIcon.Info)
            End If
            If tsmiSound.Checked Then
                PlaySound()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Replaces the grid with the collection in reverse order, and Nothing just leaves it empty.
    ''' The Collection is 1-based, so row r gets item RowCount - r. With three items, row 0 shows
    ''' item 3 and row 2 shows item 1, putting the file's last line on top.
    ''' </summary>
    Private Sub RefreshDgvSMS(ByVal colSMSs As Collection)
        Dim RowSMS As DataGridViewRow
        dgvSMS.Rows.Clear()
        If colSMSs Is Nothing Then Exit Sub

        ' Setting RowCount creates all the empty rows first, and the loop then fills each one.
        dgvSMS.RowCount = colSMSs.Count

        Dim xSMS As clsSMS

        For Each RowSMS In dgvSMS.Rows
            xSMS = colSMSs(dgvSMS.RowCount - RowSMS.Index)
            RowSMS.Cells(0).Value = xSMS.DateTime.ToString
            RowSMS.Cells(1).Value = xSMS.Sender
            RowSMS.Cells(2).Value = xSMS.Message

        Next
    End Sub
#End Region

#End Region

#Region "Others"

    ''' <summary>
    ''' Fires after five quiet seconds with an unfinished package. Whatever still waits on the port
    ''' is read out to the console and the buffer is dropped, so the next package starts clean. The
    ''' timer stops itself until the next chunk restarts it.
    ''' </summary>
    Private Sub tmrRecvTmOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrRecvTmOut.Tick
        tmrRecvTmOut.Enabled = False
        Console.WriteLine("(" & Now.ToString & ") TimeOut: " & frmCon.SerialPort1.ReadExisting())
        mReceived = ""
        mLasttime = Now

    End Sub

    ''' <summary>
    ''' Loads today's file from txtDesPath for the grid at connect. It returns Nothing with a
    ''' warning when the folder is empty or missing, Nothing quietly when today's file does not
    ''' exist, and Nothing with a status message when any line fails. RefreshDgvSMS treats Nothing
    ''' as an empty grid.
    ''' </summary>
    Private Function LoadDataFile() As Collection
        Dim xcolSMSs As New Collection
        If txtDesPath.Text = "" Then
            MessageBox.Show("Please insert data path.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If
        If System.IO.Directory.Exists(txtDesPath.Text) = False Then
            MessageBox.Show("""" & txtDesPath.Text & """ is not a valid directory.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return Nothing
        End If

        Dim xPath As String
        Dim xFile_Name As String
        Dim fileEncoding As System.Text.Encoding
        Dim objReader As IO.StreamReader

        xFile_Name = Now.Date.ToString("yyyy-MM-dd", clsFunc.f_Cul)
        xPath = txtDesPath.Text & "\" & xFile_Name & ".csv"
        If IO.File.Exists(xPath) Then
            fileEncoding = System.Text.Encoding.GetEncoding("windows-874")
            objReader = New IO.StreamReader(New IO.FileStream(xPath, FileMode.Open), fileEncoding)
            Try
                objReader.ReadLine() ' Read Header

                Dim xFull As String = objReader.ReadToEnd
                ' A trailing newline leaves an empty last element. It splits into one field and,
                ' like any line with fewer than three fields, is skipped.
                Dim xLines As String() = xFull.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None) 'Read all data
                Dim xWords As String()
                Dim xLine As String
                For Each xLine In xLines
                    xWords = xLine.Split(","c)
                    If xWords.Length = 3 Then ' Normal Sentence
                        Dim xSMS As New clsSMS
                        With xSMS
                            ' Reads back with the same culture SaveDataFile wrote with. A line
                            ' that fails to parse throws, and the whole load returns Nothing.
                            .DateTime = Date.Parse(xWords(0), clsFunc.f_Cul)
                            ' Trim strips the quotes SaveDataFile put around the field.
                            .Sender = xWords(1).Trim(""""c)
                            .Message = xWords(2).Trim(""""c)

                        End With
                        xcolSMSs.Add(Item:=xSMS)

                    ElseIf xWords.Length > 3 Then ' Mistrake Words
                        Dim xSMS As New clsSMS
                        With xSMS
                            .DateTime = Date.Parse(xWords(0), clsFunc.f_Cul)
                            .Sender = xWords(1).Trim(""""c)
                            ' The message runs from where xWords(2) first appears in the line to
                            ' the line's end, then loses its quotes. A line D,"5","a,b" splits
                            ' into four fields, xWords(2) is a quote followed by a, and the
                            ' message becomes a,b.
                            .Message = xLine.Substring(xLine.IndexOf(xWords(2))).Trim(""""c)

                        End With
                        xcolSMSs.Add(Item:=xSMS)
                    End If
                Next
                ShowTssl("Successful. Load File complete.")
                Return xcolSMSs

            Catch ex As Exception
                ShowTssl("Error! Func LoadFile : " & ex.ToString)
                Return Nothing
            Finally
                objReader.Close()
            End Try
        Else
            Return Nothing
        End If
    End Function

#End Region

#Region "Toolstrip Click"

    ''' <summary>
    ''' The button text chooses connect or disconnect, and DspIsActive keeps that text in step.
    ''' Every Exit Sub, Return and GoTo path still leaves through the outer Finally, which
    ''' re-enables the form and resets the cursor.
    ''' </summary>
    Private Sub tsbCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCon.Click
        Try

            Me.Cursor = Cursors.WaitCursor
            EnableFrm(False)

            If tsbCon.Text = "Connect" Then

                If txtDesPath.Text = "" Then
                    MessageBox.Show("Please insert data path.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                If System.IO.Directory.Exists(txtDesPath.Text) = False Then
                    MessageBox.Show("""" & txtDesPath.Text & """ is not a valid directory.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Data.DataPath = txtDesPath.Text

                ' Today's file fills the grid before the port opens, so earlier messages of the
                ' day show even if the modem check then fails.
                RefreshDgvSMS(LoadDataFile)
                ' A port that won't open goes to LabelCloseAll, and the form stays inactive.
                If frmCon.OpenPort = False Then
                    ShowTssl("Can't Open Port.")
                    GoTo LabelCloseAll
                End If

                ' ****** Check Modem ****** '
                Dim xCmd As String
                Dim xReturn As String
                xCmd = "at"
                ' Sends "at" up to three times with 1000 passed as the wait, and a good reply must
                ' end with CRLF OK CRLF. Once one passes, the SIM check always leaves the loop by
                ' GoTo, so falling out after Next means no reply ended with OK.
                For i As Int16 = 1 To 3
                    xReturn = frmCon.SendCommand(xCmd, 1000)
                    If xReturn.EndsWith(vbCrLf + "OK" + vbCrLf) Then
                        ' Check SIM module
                        Dim sMsg As String = ""
                        xReturn = frmCon.SendCommand("AT+CPIN?", 1000)
                        ' An empty reply to AT+CPIN? means no answer came. A reply containing
                        ' READY counts as ready, and anything else is treated as not ready.
                        If xReturn.Length = 0 Then
                            sMsg = "Can't check SIM."
                            MessageBox.Show(sMsg, "Connect Module - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl(sMsg)
                            GoTo LabelCloseAll

                        ElseIf xReturn.Contains("READY") Then
                            GoTo LabelReady

                        Else
                            sMsg = "SIM isn't Ready."
                            MessageBox.Show(sMsg, "Connect Module - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ShowTssl(sMsg)
                            GoTo LabelCloseAll
                        End If

                    End If
                Next

                ' ****** Modem Not Found ****** '
                MessageBox.Show("Modem isn't found.", "Connect Module - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo LabelCloseAll

LabelReady:

                ' Reached only by GoTo after the SIM reports ready. The form is marked active
                ' first, and the delegates and the port handler are set up after.
                DspIsActive(True)

                thdRefreshDebugDelegate = New RefreshDebugDelegate(AddressOf RefreshDebug)
                thdAddDgvSMSDelegate = New AddDgvSMSDelegate(AddressOf AddDgvSMS)
                ' Attached last. Until this point nothing from the port reaches this form.
                AddHandler frmCon.SerialPort1.DataReceived, AddressOf SerialPort1_DataReceived

            ElseIf tsbCon.Text = "Disconnect" Then
                frmCon.ClosePort()
                DspIsActive(False)

                '' Delete the DataReceived event handler.
                RemoveHandler frmCon.SerialPort1.DataReceived, AddressOf SerialPort1_DataReceived

                thdAddDgvSMSDelegate = Nothing
                thdRefreshDebugDelegate = Nothing
                ' The port is closed, so the timeout has nothing left to read.
                tmrRecvTmOut.Enabled = False


            End If
            ' Skips LabelCloseAll, which is reached only by GoTo from a failed check.
            Return

LabelCloseAll:
            ' Closes the port after any failed check. DspIsActive(True) was never called, so the
            ' form still shows inactive.
            frmCon.ClosePort()
            Return


        Catch ex As System.Exception
            ' On any exception, the port is closed directly, with one retry for error 57. The
            ' Finally block then marks the form inactive and reports the original error in a box
            ' and the status bar.
            Try
                If frmCon.SerialPort1.IsOpen Then frmCon.SerialPort1.Close()
            Catch exInvalidAccess As System.Exception When Err.Number = 57
                frmCon.SerialPort1.Close()
            Catch exClose As System.Exception
                MessageBox.Show(exClose.Message, "Error! Port Close - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                DspIsActive(False)
                MessageBox.Show(ex.Message, "Error! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                ShowTssl(ex.Message)
            End Try
        Finally
            EnableFrm(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Shows a status message. tmrClr is restarted so each message gets the full interval before
    ''' tmrClr_Tick blanks it.
    ''' </summary>
    Public Sub ShowTssl(ByVal strDisplay As String)
        ' Display StatusStrip
        tmrClr.Enabled = False
        ToolStripStatusLabel3.Text = strDisplay
        tmrClr.Enabled = True

    End Sub

    ''' <summary>
    ''' One-shot: it clears the label and stops until ShowTssl starts it again.
    ''' </summary>
    Private Sub tmrClr_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrClr.Tick
        ToolStripStatusLabel3.Text = ""
        tmrClr.Enabled = False
    End Sub

    ''' <summary>
    ''' The Returns inside Try still pass through Finally. On a successful import, recipients are
    ''' saved and the grid is rebuilt.
    ''' </summary>
    Private Sub tsmiImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiImp.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            EnableFrm(False)
            ofdImp.Filter = "Recipient Files ( *.xml )|*.xml"
            If ofdImp.ShowDialog() = DialogResult.OK Then
                Try

                    If Data.ImportRecpFile(ofdImp.FileName) Then
                        frmCon.SaveInitialFile()
                        UpdateDgvRecp()

                        MessageBox.Show("Import Recipient Complete.", "Information - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Return
                    Else
                        MessageBox.Show("Can't Import Recipient.", "Error - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Return
                    End If
                Catch ex As Exception
                    ShowTssl("Error! Sub tsmiImp_Click : " & ex.ToString)
                End Try
            Else
                ShowTssl("Cancel by user")
            End If

        Catch ex As Exception
            ShowTssl("Error! Sub tsmiImp_Click : " & ex.ToString)
        Finally
            EnableFrm(True)
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' The chosen folder goes into the text box and Data at once. Cancelling changes nothing.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        If fbdFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.Cursor = Cursors.WaitCursor
            pnlBase.Enabled = False


            txtDesPath.Text = fbdFile.SelectedPath
            Data.DataPath = txtDesPath.Text
            pnlBase.Enabled = True
            Me.Cursor = Cursors.Default
        End If
    End Sub
#Region "DataGridView"
    ''' <summary>
    ''' Rebuilds the recipient grid from Data.Recps. Column 0 holds the 1-based position (row 0
    ''' shows 1) and column 1 the number. That position matches the Collection index, which
    ''' dgvRecp_CellContentClick relies on when removing.
    ''' </summary>
    Private Sub UpdateDgvRecp()
        dgvRecp.RowCount = 0
        Dim xint As UInteger = 0
        Dim x As String

        For Each x In Data.Recps

            dgvRecp.Rows.Add()
            dgvRecp.Rows(xint).Cells(0).Value = xint + 1
            dgvRecp.Rows(xint).Cells(1).Value = x

            xint += 1
        Next
        dgvRecp.Invalidate()

    End Sub

    ''' <summary>
    ''' Rejects an empty entry or an exact duplicate with a warning. String.Compare here is
    ''' case-sensitive. A new number is appended, saved and shown last in the rebuilt grid.
    ''' </summary>
    Private Sub btnAddRecp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddRecp.Click

        If txtRecp.Text = "" Then
            MessageBox.Show("Please Insert Recipient Number.", "Warning - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim x As String


        For Each x In Data.Recps
            If String.Compare(x, txtRecp.Text) = 0 Then
                MessageBox.Show("Recipient """ & x & """ is added already.", "Warning - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

        Next

        Data.Recps.Add(Item:=txtRecp.Text)
        frmCon.SaveInitialFile()
        UpdateDgvRecp()


    End Sub ' Add Recipient

    Private Sub dgvRecp_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRecp.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        Select Case e.ColumnIndex
            ' cRemove is the Remove button column. Recps is a 1-based Collection, so row index 0
            ' removes item 1.
            Case cRemove.Index
                Data.Recps.Remove(Index:=e.RowIndex + 1)
                frmCon.SaveInitialFile()
                UpdateDgvRecp()
        End Select
    End Sub


#End Region

    ''' <summary>
    ''' Cancelling the dialog does nothing visible. The Boolean from ExportRecpFile chooses which
    ''' message is shown.
    ''' </summary>
    Private Sub tsmiExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExp.Click
        Me.Cursor = Cursors.WaitCursor
        EnableFrm(False)

        Try
            sfdExp.Filter = "Recipient Files ( *.xml )|*.xml"
            If sfdExp.ShowDialog() = DialogResult.OK Then
                If Data.ExportRecpFile(sfdExp.FileName) Then
                    MessageBox.Show("Export Recipient Successfully.", "Information - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ShowTssl("Export Recipient Successfully.")
                Else
                    MessageBox.Show("Can't Export Recipient. Please Try Again.", "Information - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ShowTssl("Can't Export Recipient. Please Try Again.")
                End If
            End If

        Catch ex As Exception
            ShowTssl("Error! Sub tsmiExp_Click : " & ex.Message)
        Finally
            EnableFrm(True)
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' End stops the process at once without raising FormClosing, so the closing work runs by hand
    ''' first. The tray Exit item also comes through here.
    ''' </summary>
    Private Sub tsmiExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiExit.Click
        frmMain_FormClosing(Nothing, Nothing)
        End
    End Sub

    ''' <summary>
    ''' Assigning URL hands alarm.wav from the application folder to the axwmp1 player control.
    ''' </summary>
    Private Sub PlaySound()
        axwmp1.URL = GetAppPath() & "\alarm.wav"
    End Sub

#Region "Help / About"
    ''' <summary>
    ''' Shown modally, and a new instance is made each time.
    ''' </summary>
    Private Sub tsmiAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiAbout.Click
        Dim xAbout As New frmAbout
        xAbout.ShowDialog()

    End Sub
#End Region


    ''' <summary>
    ''' Parses any given CSV the same way as the parameterless overload, but sender and message keep
    ''' their quotes, and the folder is not checked first. It returns Nothing for a missing file or
    ''' a line that fails.
    ''' </summary>
    Friend Function LoadDataFile(ByVal path As String) As Collection
        Dim xcolSMSs As New Collection
        If System.IO.File.Exists(path) Then
            Dim fileEncoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("windows-874")

            Dim objReader As IO.StreamReader = New IO.StreamReader(New IO.FileStream(path, FileMode.Open), fileEncoding)
            Try
                objReader.ReadLine() ' Read Header
                Dim xFull As String = objReader.ReadToEnd
                Dim xLines As String() = xFull.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None) 'Read all data
                Dim xWords As String()
                Dim xLine As String
                For Each xLine In xLines
                    xWords = xLine.Split(","c)
                    If xWords.Length = 3 Then ' Normal Sentence
                        Dim xSMS As New clsSMS
                        With xSMS
                            .DateTime = Date.Parse(xWords(0), clsFunc.f_Cul)
                            .Sender = xWords(1)
                            .Message = xWords(2)
                        End With
                        xcolSMSs.Add(Item:=xSMS)

                    ElseIf xWords.Length > 3 Then ' Mistrake Words
                        Dim xSMS As New clsSMS
                        With xSMS
                            .DateTime = Date.Parse(xWords(0), clsFunc.f_Cul)
                            .Sender = xWords(1)
                            .Message = xLine.Substring(xLine.IndexOf(xWords(2)))
                        End With
                        xcolSMSs.Add(Item:=xSMS)

                    End If
                Next
                ShowTssl("Successful. Load File complete.")
                Return xcolSMSs

            Catch ex As Exception
                ShowTssl("Error! Func LoadFile : " & ex.ToString)
                Return Nothing
            Finally
                objReader.Close()
            End Try
        Else
            Return Nothing
        End If
    End Function


    ''' <summary>
    ''' The chosen CSV is copied over DataTempFile in the application folder. frmViewData is opened
    ''' modally on that copy, and the copy is deleted when the dialog closes. Every exit, including
    ''' the Exit Subs inside Try, goes through Finally, which re-enables pnlBase and resets the
    ''' cursor.
    ''' </summary>
    Private Sub tsmiViewData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiViewData.Click

        Dim a_Path As String()

        Dim DataTempFile_Path As String
        Dim xmsg As String

        Try
            Me.Cursor = Cursors.WaitCursor
            pnlBase.Enabled = False

            ofdl1.Filter = "Data Files ( *.csv )|*.csv"
            ofdl1.Multiselect = False

            If ofdl1.ShowDialog() = DialogResult.OK Then


                If My.Computer.FileSystem.FileExists(ofdl1.FileName) = False Then
                    xmsg = "The Data file '{0}' was not found."
                    MessageBox.Show(String.Format(xmsg, ofdl1.FileName), "Error - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                ' Split on the directory separator. Fewer than two parts means a bare file name.
                a_Path = ofdl1.FileName.Split(IO.Path.DirectorySeparatorChar)


                ' A path with no directory separator returns quietly.
                If a_Path.Length < 2 Then Exit Sub

                DataTempFile_Path = GetAppPath() & "\" & DataTempFile
                If CopyFile(ofdl1.FileName, DataTempFile_Path) Then
                    ' ----- Copy file complete. ------- '
                    Dim xView As New frmViewData(DataTempFile_Path)
                    xView.ShowDialog()
                    IO.File.Delete(DataTempFile_Path)
                Else
                    MessageBox.Show("Can't copy data file.", "Warning! - " & ProgramName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If

            Else
                ShowTssl("Cancel by user")
                Exit Sub
            End If

        Catch ex As Exception
            ShowTssl("Error! Func tsmiOpen_Click : " & ex.ToString)
            Exit Sub
        Finally
            pnlBase.Enabled = True
            Me.Cursor = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Deletes any old copy and then copies with overwrite. File.Delete does not throw for a
    ''' missing file, so a False result comes from a real delete or copy failure. The console lines
    ''' have no effect on the result.
    ''' </summary>
    Private Function CopyFile(ByVal FullPath As String, ByVal DesPath As String) As Boolean
        Try
            File.Delete(DesPath)
            File.Copy(FullPath, DesPath, True)
            Console.WriteLine("The second Copy operation succeeded, which was expected.")
            Return True
        Catch
            Console.WriteLine("Double copying is not allowed, which was not expected.")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Starts the help PDF through Process, which on .NET Framework goes through the shell and its
    ''' default viewer. Any failure, such as a missing file, shows an error box.
    ''' </summary>
    Private Sub tsmiViewHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiViewHelp.Click
        Try
            Dim xcmd As New Process
            xcmd.StartInfo.FileName = GetAppPath() & "\Help\" & HelpFileName

            xcmd.Start()
        Catch ex As Exception
            MessageBox.Show("Can't open Help File.", ProgramName & " - Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    ''' <summary>
    ''' Toolbar buttons reuse the menu handlers, passing Nothing because none of them reads sender
    ''' or e.
    ''' </summary>
    Private Sub tsbView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbView.Click
        tsmiViewData_Click(Nothing, Nothing)
    End Sub
    Private Sub tsbIm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbIm.Click
        tsmiImp_Click(Nothing, Nothing)
    End Sub
    Private Sub tsbEx_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEx.Click
        tsmiExp_Click(Nothing, Nothing)
    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        txtRead.Text = ""
    End Sub

#Region " System Tray "

    ''' <summary>
    ''' The tray menu's Exit takes the same path as the main Exit item.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        tsmiExit_Click(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles visibility. Showing also sets Normal, because a minimized window is hidden by
    ''' frmMain_SizeChanged.
    ''' </summary>
    Private Sub ShowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowToolStripMenuItem.Click
        If Me.Visible = True Then
            Me.Hide()
        Else
            Me.Show()
            Me.WindowState = FormWindowState.Normal
        End If


    End Sub

    ''' <summary>
    ''' Only the left button toggles the window. Other buttons do nothing here.
    ''' </summary>
    Private Sub noico1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles noico1.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ShowToolStripMenuItem_Click(Nothing, Nothing)
        End If
    End Sub



#End Region

    ''' <summary>
    ''' AddDgvSMS reads this check state for each new SMS.
    ''' </summary>
    Private Sub tsmiSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiSound.Click
        tsmiSound.Checked = Not tsmiSound.Checked
    End Sub

    Private Sub tsmiBall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmiBall.Click
        tsmiBall.Checked = Not tsmiBall.Checked
    End Sub

    ''' <summary>
    ''' Minimizing hides the form to the tray with a one-second balloon. The tray icon brings it
    ''' back.
    ''' </summary>
    Private Sub frmMain_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            noico1.ShowBalloonTip(1000, "", ProgramName & " is hidden.", ToolTipIcon.Info)
            Me.Hide()
        End If
    End Sub
#End Region
End Class
