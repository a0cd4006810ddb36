Imports System.Linq
Imports System.Reflection
Imports System.Threading

''' <summary>
''' Runs the program's forms on a thread of their own, as the program does, with the main form as
''' MyApplication makes it. The test's thread acts as the user: it starts a click, waits for the
''' dialog that the click opens, reads it and answers it.
''' </summary>
Public Module Ui
    Private ReadOnly Host As Control = StartHost()

    Private Function StartHost() As Control
        Dim ready As New ManualResetEvent(False)
        Dim created As Control = Nothing
        Dim forms As New Thread(Sub()
                                    created = New Control
                                    created.CreateControl()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
        forms.IsBackground = True
        forms.SetApartmentState(ApartmentState.STA)
        forms.Start()
        ready.WaitOne()
        Return created
    End Function

    ''' <summary>The main form, shown, as MyApplication makes it.</summary>
    Public ReadOnly Property Main As RalnoBex.frmMain
        Get
            Return Run(Function()
                           Dim form As RalnoBex.frmMain = RalnoBex.My.MyProject.Forms.frmMain
                           If Not form.Visible Then
                               form.WindowState = FormWindowState.Normal
                               form.Show()
                           End If
                           Return form
                       End Function)
        End Get
    End Property

    ''' <summary>Runs on the forms' thread and waits for the end.</summary>
    Public Sub Run(ByVal action As Action)
        Host.Invoke(action)
    End Sub

    Public Function Run(Of T)(ByVal getter As Func(Of T)) As T
        Return CType(Host.Invoke(getter), T)
    End Function

    ''' <summary>A job started on the forms' thread: done when it ended, with what it threw.</summary>
    Private Class Job
        Public Done As Boolean
        Public Failure As Exception
    End Class

    Private ReadOnly Jobs As New Stack(Of Job)

    ''' <summary>Starts on the forms' thread and returns at once, for a click that opens a dialog.</summary>
    Public Sub Start(ByVal action As Action)
        Dim started As New Job
        Jobs.Push(started)
        Host.BeginInvoke(New Action(Sub()
                                        Try
                                            action()
                                        Catch ex As Exception
                                            started.Failure = ex
                                        Finally
                                            Threading.Volatile.Write(started.Done, True)
                                        End Try
                                    End Sub))
    End Sub

    Private Function Ended() As Boolean
        Return Threading.Volatile.Read(Jobs.Peek().Done)
    End Function

    ''' <summary>Waits until the newest job that Start began has ended, and rethrows what it threw.</summary>
    Public Sub Finish(Optional ByVal seconds As Integer = 60)
        WaitFor(AddressOf Ended, seconds, "the job to end")
        Dim ex As Exception = Jobs.Pop().Failure
        If ex IsNot Nothing Then Throw New Exception("The job threw.", ex)
    End Sub

    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Integer, ByVal what As String)
        Dim limit As Date = Now.AddSeconds(seconds)
        Do Until condition()
            If Now > limit Then Throw New TimeoutException("Waited " & seconds & " s for " & what & ".")
            Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>Waits for a shown modal form of that type, the newest first.</summary>
    Public Function Dialog(Of T As Form)(Optional ByVal seconds As Integer = 60) As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Run(Function() Application.OpenForms.OfType(Of T).LastOrDefault(Function(f) f.Visible AndAlso f.Modal))
                    Return found IsNot Nothing
                End Function, seconds, GetType(T).Name)
        Return found
    End Function

    ''' <summary>Waits for a message box, answers it, and gives "caption: text".</summary>
    Public Function Message(Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal seconds As Integer = 60) As String
        Dim box As Form = Nothing
        WaitFor(Function()
                    box = Run(Function() Application.OpenForms.OfType(Of Form).LastOrDefault(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"))
                    Return box IsNot Nothing
                End Function, seconds, "a message box")
        Return Run(Function()
                       Dim text As Object = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                       box.DialogResult = answer
                       Return box.Text & ": " & text.ToString()
                   End Function)
    End Function

    ''' <summary>Types the file's name into the open or save dialog and presses its button.</summary>
    Public Sub ChooseFile(ByVal file As String)
        Dim chooser As Form = Dialog(Of Form)()
        Run(Sub()
                Dim all As New List(Of Control)
                Dim pending As New Queue(Of Control)({chooser})
                Do While pending.Count > 0
                    Dim item As Control = pending.Dequeue()
                    all.Add(item)
                    For Each child As Control In item.Controls
                        pending.Enqueue(child)
                    Next
                Loop
                all.OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Open" Or b.Text.Replace("&", "") = "Save").PerformClick()
            End Sub)
    End Sub

    ''' <summary>Answers with OK each message box that shows until the job ends, and gives them, " | " between.</summary>
    Public Function MessagesUntilDone(Optional ByVal seconds As Integer = 60) As String
        Dim shown As New List(Of String)
        Dim isBox As Func(Of Boolean) = Function() Run(Function() Application.OpenForms.OfType(Of Form).Any(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm"))
        Do
            WaitFor(Function() Ended() OrElse isBox(), seconds, "the job to end")
            If Not isBox() Then Exit Do
            shown.Add(Message())
        Loop
        Finish()
        Return String.Join(" | ", shown)
    End Function

    ''' <summary>Answers a modal dialog with a result, after the setting the user makes in it.</summary>
    Public Sub Answer(ByVal form As Form, ByVal result As DialogResult, Optional ByVal setting As Action = Nothing)
        Run(Sub()
                If setting IsNot Nothing Then setting()
                form.DialogResult = result
            End Sub)
    End Sub
End Module
