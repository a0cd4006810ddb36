' Stand-in for two parts of the framework's SerialPort that Mono lacks: Mono never raises
' DataReceived, and its ReadExisting waits for data when none waits, where the framework's returns
' at once. While the port is open, a background poll raises DataReceived whenever bytes wait to be
' read, and ReadExisting gives "" when nothing waits.
Imports System.ComponentModel
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

Public Class PolledSerialPort
    Inherits SerialPort

    Public Shadows Event DataReceived As SerialDataReceivedEventHandler

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal container As IContainer)
        MyBase.New(container)
    End Sub

    Public Shadows Sub Open()
        MyBase.Open()
        Dim poll As New Thread(AddressOf PollWhileOpen)
        poll.IsBackground = True
        poll.Start()
    End Sub

    Public Shadows Function ReadExisting() As String
        If BytesToRead = 0 Then Return ""
        Return MyBase.ReadExisting()
    End Function

    Private Sub PollWhileOpen()
        Dim args As SerialDataReceivedEventArgs = CType(Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {SerialData.Chars}, Nothing), SerialDataReceivedEventArgs)
        Try
            While IsOpen
                If BytesToRead > 0 Then RaiseEvent DataReceived(Me, args)
                Thread.Sleep(50)
            End While
        Catch ex As Exception
            ' The port was closed under the poll: there is nothing more to read.
        End Try
    End Sub
End Class
