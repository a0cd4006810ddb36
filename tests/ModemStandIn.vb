Imports System.Collections.Concurrent

''' <summary>
''' Starts the modem stand-in (stubs/Modem) on its pseudo-terminals in the folder the tests run in,
''' tells it what to do, and gives the commands it was sent.
''' </summary>
Public Class ModemStandIn
    Implements IDisposable

    Private ReadOnly Modem As Process
    Private ReadOnly Lines As New BlockingCollection(Of String)
    Public ReadOnly Commands As New ConcurrentQueue(Of String)

    Public Sub New(ByVal kind As String)
        ForgetRegistry()
        Dim start As New ProcessStartInfo("mono", Path.Combine(RalnoBex.frmMain.GetAppPath(), "Modem.exe") & " " & Environment.CurrentDirectory & " " & kind)
        start.UseShellExecute = False
        start.RedirectStandardInput = True
        start.RedirectStandardOutput = True
        Modem = Process.Start(start)
        AddHandler Modem.OutputDataReceived, Sub(sender, e)
                                                 If e.Data Is Nothing Then Return
                                                 If e.Data.StartsWith("<< ") Then Commands.Enqueue(e.Data.Substring(3)) Else Lines.Add(e.Data)
                                             End Sub
        Modem.BeginOutputReadLine()
        Expect("ready")
    End Sub

    ''' <summary>
    ''' Mono keeps each registry key it has read for as long as the process runs; forgetting them
    ''' makes the program read the ports as they are now, as a program started now would.
    ''' </summary>
    Private Shared Sub ForgetRegistry()
        Dim handlers As Type = GetType(Microsoft.Win32.Registry).Assembly.GetType("Microsoft.Win32.KeyHandler")
        For Each name As String In {"key_to_handler", "dir_to_handler"}
            CType(handlers.GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), Hashtable).Clear()
        Next
    End Sub

    Private Sub Expect(ByVal line As String)
        Dim got As String = Nothing
        Assert.True(Lines.TryTake(got, 30000), "The modem stand-in did not answer.")
        Assert.Equal(line, got)
    End Sub

    ''' <summary>One line of the stand-in's input: answer, sim, signal, silent or sms.</summary>
    Public Sub Tell(ByVal line As String)
        Modem.StandardInput.WriteLine(line)
        Expect("ok")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Modem.StandardInput.Close()
        Modem.WaitForExit(10000)
        ForgetRegistry()
    End Sub
End Class
