Imports System.Linq

''' <summary>File > Exit and the tray's Exit, each in a program of its own, and the start after.</summary>
<Collection("Forms")>
Public Class ExitTests

    ''' <summary>
    ''' Runs the test assembly again in a separate mono process with the given arguments and returns
    ''' its standard output; the test fails unless that process ends within 60 seconds with exit
    ''' code 0.
    ''' </summary>
    Private Shared Function RunProgram(ByVal arguments As String) As String
        Dim start As New ProcessStartInfo("mono", Path.Combine(RalnoBex.frmMain.GetAppPath(), "RalnoBex.Tests.exe") & " " & arguments)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        Using program As Process = Process.Start(start)
            Dim output As String = program.StandardOutput.ReadToEnd()
            Assert.True(program.WaitForExit(60000), "The program did not end.")
            Assert.Equal(0, program.ExitCode)
            Return output
        End Using
    End Function

    <Theory>
    <InlineData("tsmiExit")>
    <InlineData("ExitToolStripMenuItem")>
    Public Sub Exit_EndsTheProgramAfterSaving_AndTheNextStartReadsItBack(ByVal item As String)
        Dim folder As String = Path.Combine(Path.GetTempPath(), "RalnoBex-" & item)
        Directory.CreateDirectory(folder)
        Ui.Run(Sub()
                   Ui.Main.tcn1.SelectedIndex = 1
                   ' Mod binds tighter than &, so the number is 08 followed by the last eight
                   ' digits of the ticks, without leading zeros: ticks ending in 0012345678 give
                   ' 0812345678.
                   Ui.Main.txtRecp.Text = "08" & Now.Ticks Mod 100000000
                   Ui.Main.btnAddRecp.PerformClick()
               End Sub)
        Dim numbers As String() = Ui.Run(Function() Ui.Main.Data.Recps.Cast(Of String).ToArray())

        RunProgram(item & " " & folder)
        ' The second run's output is split on line feeds: its first line must be the folder, and
        ' the rest must be the recipients.
        Dim restarted As String() = RunProgram("").Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(folder, restarted(0))
        Assert.Equal(numbers, restarted.Skip(1).ToArray())
    End Sub
End Class
