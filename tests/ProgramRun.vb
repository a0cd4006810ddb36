''' <summary>
''' The tests run as a program of their own, for the jobs that end the process: it shows the main
''' window as MyApplication makes it, types the data path, and clicks one item.
''' mono RalnoBex.Tests.exe tsmiExit|ExitToolStripMenuItem &lt;data path&gt;
''' Without an item it prints the data path and the recipients that the window started with.
''' </summary>
Public Module ProgramRun
    Public Function Main(ByVal args As String()) As Integer
        Dim window As RalnoBex.frmMain = RalnoBex.My.MyProject.Forms.frmMain
        window.Show()
        If args.Length = 0 Then
            Console.WriteLine(window.txtDesPath.Text)
            For Each number As String In window.Data.Recps
                Console.WriteLine(number)
            Next
            Return 0
        End If
        window.txtDesPath.Text = args(1)
        Dim item As ToolStripItem = If(args(0) = "tsmiExit", window.tsmiExit, window.ExitToolStripMenuItem)
        window.BeginInvoke(New Action(Sub() item.PerformClick()))
        Application.Run(window)
        Return 1
    End Function
End Module
