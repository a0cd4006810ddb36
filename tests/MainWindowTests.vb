Imports System.Linq
Imports System.Reflection

''' <summary>The jobs of the main window that need no modem.</summary>
<Collection("Forms")>
Public Class MainWindowTests

    ''' <summary>
    ''' Each call makes a new GUID-named folder, so files from one test never meet another's.
    ''' </summary>
    Private Shared Function TempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "RalnoBex-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function Recipients() As String()
        Return Ui.Run(Function() Ui.Main.Data.Recps.Cast(Of String).ToArray())
    End Function

    ''' <summary>
    ''' Fills Data.Recps directly, without the Add button or its warnings, so each test starts from
    ''' a known list.
    ''' </summary>
    Private Shared Sub SetRecipients(ParamArray numbers As String())
        Ui.Run(Sub()
                   Ui.Main.Data.Recps.Clear()
                   For Each number As String In numbers
                       Ui.Main.Data.Recps.Add(number)
                   Next
               End Sub)
    End Sub

    <Fact>
    Public Sub Window_ShowsItsMenusButtonsPathAndTabs()
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Run(Sub()
                   ' The menu texts keep their & mnemonic markers, just as the items hold them.
                   Assert.Equal({"&File", "Communication", "Alarm", "&Help"}, main.msp1.Items.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray())
                   ' OfType keeps only the buttons, so other kinds of tool strip item are left
                   ' out.
                   Assert.Equal({"Import", "Export", "View Data", "Connect"}, main.tspTool.Items.OfType(Of ToolStripButton).Select(Function(i) i.Text).ToArray())
                   Assert.True(main.txtDesPath.Visible)
                   ' Tab 0 is Message and tab 1 is Recipient; the recipient tests below select
                   ' index 1.
                   Assert.Equal({"Message", "Recipient"}, main.tcn1.TabPages.Cast(Of TabPage).Select(Function(p) p.Text).ToArray())
                   Assert.Equal("InActive", main.lblAct.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub HelpAbout_OpensTheAboutBox()
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Start(Sub() main.tsmiAbout.PerformClick())
        Dim about As RalnoBex.frmAbout = Ui.Dialog(Of RalnoBex.frmAbout)()
        Assert.Equal("About RalnoBex", Ui.Run(Function() about.Text))
        Ui.Answer(about, DialogResult.OK)
        Ui.Finish()
    End Sub

    <Fact>
    Public Sub AlarmItems_Toggle()
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Run(Sub()
                   ' The starting states are read first, since earlier tests may leave either item
                   ' checked; each click flips Checked, so two clicks bring it back.
                   Dim sound As Boolean = main.tsmiSound.Checked, ball As Boolean = main.tsmiBall.Checked
                   main.tsmiSound.PerformClick()
                   main.tsmiBall.PerformClick()
                   Assert.Equal(Not sound, main.tsmiSound.Checked)
                   Assert.Equal(Not ball, main.tsmiBall.Checked)
                   main.tsmiSound.PerformClick()
                   main.tsmiBall.PerformClick()
                   Assert.Equal(sound, main.tsmiSound.Checked)
               End Sub)
    End Sub

    <Fact>
    Public Sub Browse_SetsTheDataPath()
        Dim main As RalnoBex.frmMain = Ui.Main
        Dim folder As String = TempFolder()
        Ui.Start(Sub() main.btnBrowse.PerformClick())
        ' The browse dialog is answered OK with fbdFile's SelectedPath set to the new folder,
        ' which must then reach both the text box and Data.DataPath.
        Ui.Answer(Ui.Dialog(Of Form)(), DialogResult.OK, Sub() main.fbdFile.SelectedPath = folder)
        Ui.Finish()
        Assert.Equal(folder, Ui.Run(Function() main.txtDesPath.Text))
        Assert.Equal(folder, Ui.Run(Function() main.Data.DataPath))
    End Sub

    <Fact>
    Public Sub AddRecipient_AddsAndWarnsOnEmptyOrListed_RemoveTakesItOff()
        Dim main As RalnoBex.frmMain = Ui.Main
        ' Starting from one known number makes the second add land in row 1.
        SetRecipients("0811111111")
        Ui.Start(Sub()
                     main.tcn1.SelectedIndex = 1
                     main.txtRecp.Text = ""
                     main.btnAddRecp.PerformClick()
                 End Sub)
        ' An empty number warns and adds nothing.
        Assert.Equal("Warning - RalnoBex: Please Insert Recipient Number.", Ui.Message())
        Ui.Finish()

        Ui.Run(Sub()
                   main.txtRecp.Text = "0822222222"
                   main.btnAddRecp.PerformClick()
               End Sub)
        Assert.Equal({"0811111111", "0822222222"}, Recipients())
        ' Cell 1 of a row holds the number, and row 1 is the second entry.
        Assert.Equal("0822222222", Ui.Run(Function() main.dgvRecp.Rows(1).Cells(1).Value))

        ' The text box still holds 0822222222, so this add is a duplicate: it warns, and the list
        ' keeps two numbers.
        Ui.Start(Sub() main.btnAddRecp.PerformClick())
        Assert.Equal("Warning - RalnoBex: Recipient ""0822222222"" is added already.", Ui.Message())
        Ui.Finish()
        Assert.Equal(2, Recipients().Length)

        ' The Remove button of the first row.
        Ui.Run(Sub() GetType(DataGridView).GetMethod("OnCellContentClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.dgvRecp, {New DataGridViewCellEventArgs(2, 0)}))
        Assert.Equal({"0822222222"}, Recipients())
        Assert.Equal(1, Ui.Run(Function() main.dgvRecp.RowCount))
        ' Cell 0 holds the row's ordinal: once row 0 is gone, the remaining row is numbered 1
        ' again.
        Assert.Equal(1, Ui.Run(Function() main.dgvRecp.Rows(0).Cells(0).Value))
    End Sub

    ''' <summary>
    ''' Export goes through the file dialog and must end in the success message.
    ''' </summary>
    Private Shared Sub ExportTo(ByVal file As String)
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Start(Sub() main.tsmiExp.PerformClick())
        Ui.ChooseFile(file)
        Assert.Equal("Information - RalnoBex: Export Recipient Successfully.", Ui.Message())
        Ui.Finish()
    End Sub

    ''' <summary>Imports the file, in the culture if one is named, and gives the messages shown, in order.</summary>
    Private Shared Function ImportFrom(ByVal file As String, ByVal messages As Integer, Optional ByVal culture As String = Nothing) As String()
        Dim main As RalnoBex.frmMain = Ui.Main
        Ui.Start(Sub()
                     ' The culture is changed only on the thread that clicks Import, and Finally
                     ' restores it, so later tests keep the culture they started with.
                     Dim before As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                     If culture IsNot Nothing Then Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo(culture)
                     Try
                         main.tsmiImp.PerformClick()
                     Finally
                         Threading.Thread.CurrentThread.CurrentCulture = before
                     End Try
                 End Sub)
        Ui.ChooseFile(file)
        Dim shown As New List(Of String)
        ' Exactly this many message boxes are collected, in the order they come up.
        For i As Integer = 1 To messages
            shown.Add(Ui.Message())
        Next
        Ui.Finish()
        Return shown.ToArray()
    End Function

    <Fact>
    Public Sub ExportThenImport_BringsTheListBack()
        Dim file As String = Path.Combine(TempFolder(), "list.xml")
        SetRecipients("0811111111", "0833333333")
        ExportTo(file)
        SetRecipients("0899999999")
        ' Import replaces the list rather than adding to it: 0899999999 is gone, and the grid
        ' shows two rows.
        Assert.Equal({"Information - RalnoBex: Import Recipient Complete."}, ImportFrom(file, 1))
        Assert.Equal({"0811111111", "0833333333"}, Recipients())
        Assert.Equal(2, Ui.Run(Function() Ui.Main.dgvRecp.RowCount))

        ' Where the decimal separator is a comma, the file's version reads the same.
        SetRecipients("0899999999")
        Assert.Equal({"Information - RalnoBex: Import Recipient Complete."}, ImportFrom(file, 1, "de-DE"))
        Assert.Equal({"0811111111", "0833333333"}, Recipients())
    End Sub

    ''' <summary>
    ''' Each file fails one check further on than the one before: not XML, another root, another
    ''' product, another file type, then version 2.0.
    ''' </summary>
    <Theory>
    <InlineData("not a list", "Warning - RalnoBex: Invalid XML File: ")>
    <InlineData("<OTHER/>", "Warning - RalnoBex: This file isn't Zaldedor File.")>
    <InlineData("<ZALDEDOR><HeaderFile><Product>Other</Product></HeaderFile></ZALDEDOR>", "Warning - RalnoBex: This file isn't compatible with RalnoBex.")>
    <InlineData("<ZALDEDOR><HeaderFile><Product>RalnoBex</Product><FileType>Initial</FileType></HeaderFile></ZALDEDOR>", "Warning - RalnoBex: This file isn't Recipient Phone Number file.")>
    <InlineData("<ZALDEDOR><HeaderFile><Product>RalnoBex</Product><FileType>Recipient_Phone_Number</FileType><Version>2.0</Version></HeaderFile></ZALDEDOR>", "Warning - RalnoBex: This program isn't support version 2.")>
    Public Sub Import_WarnsOnAFileThatIsNotAList(ByVal content As String, ByVal warning As String)
        Dim file As String = Path.Combine(TempFolder(), "other.xml")
        IO.File.WriteAllText(file, content)
        SetRecipients("0811111111")
        ' Two messages come up: first the warning for the failed check, then the general error.
        Dim shown As String() = ImportFrom(file, 2)
        Assert.StartsWith(warning, shown(0))
        Assert.Equal("Error - RalnoBex: Can't Import Recipient.", shown(1))
        ' A failed import leaves the list as it was.
        Assert.Equal({"0811111111"}, Recipients())
    End Sub

    ''' <summary>
    ''' Under Mono a window hidden while minimized is shown minimized again, and so hidden again, by
    ''' the first Show; that click leaves it in the normal state, and the next one shows it.
    ''' </summary>
    Private Shared Sub ClickUntilShown(ByVal main As RalnoBex.frmMain, ByVal click As Action)
        ' Two tries, each waiting up to three seconds for the window to become visible, before the
        ' test fails.
        For i As Integer = 1 To 2
            Ui.Run(click)
            Dim limit As Date = Now.AddSeconds(3)
            Do Until Now > limit
                If Ui.Run(Function() main.Visible) Then Return
                Threading.Thread.Sleep(100)
            Loop
        Next
        Throw New Exception("The window did not come back.")
    End Sub

    <Fact>
    Public Sub Minimize_HidesToTheTray_IconAndShowHideBringItBack()
        Dim main As RalnoBex.frmMain = Ui.Main
        Dim hidden As Func(Of Boolean) = Function() Not Ui.Run(Function() main.Visible)
        ' Minimizing must hide the window; the test waits up to ten seconds for Visible to turn
        ' false.
        Ui.Run(Sub() main.WindowState = FormWindowState.Minimized)
        Ui.WaitFor(hidden, 10, "the window to hide")
        ClickUntilShown(main, Sub() main.ShowToolStripMenuItem.PerformClick())
        ' Show must also leave the window in the normal state, not minimized.
        Assert.Equal(FormWindowState.Normal, Ui.Run(Function() main.WindowState))

        Ui.Run(Sub() main.WindowState = FormWindowState.Minimized)
        Ui.WaitFor(hidden, 10, "the window to hide")
        ' NotifyIcon's OnMouseClick is protected, so a left click on the tray icon is raised
        ' through reflection, and it must bring the window back as the Show item did.
        ClickUntilShown(main, Sub() GetType(NotifyIcon).GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(main.noico1, {New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)}))
    End Sub
End Class
