Public Class frmChkSignal

    Dim picSgns() As PictureBox '//Define for loop data

    '//Show Signal Level function
    Public Sub ShowSignalLevel(ByVal level As Integer)
        Dim pic As PictureBox

        ' Hide every bar first so a lower level after a higher one leaves no stale bars lit.
        For Each pic In picSgns
            pic.Visible = False
        Next

        Select Case level
            Case Is <= 0
                'blank
            Case 1 To 20
                picSgns(0).Visible = True
            Case 21 To 40
                picSgns(0).Visible = True
                picSgns(1).Visible = True
            Case 41 To 60
                picSgns(0).Visible = True
                picSgns(1).Visible = True
                picSgns(2).Visible = True
            Case 61 To 80
                picSgns(0).Visible = True
                picSgns(1).Visible = True
                picSgns(2).Visible = True
                picSgns(3).Visible = True
            ' Also catches values above 100, which light all five bars.
            Case Else
                picSgns(0).Visible = True
                picSgns(1).Visible = True
                picSgns(2).Visible = True
                picSgns(3).Visible = True
                picSgns(4).Visible = True
        End Select

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        '//Create list of PictureBox.
        picSgns = New PictureBox() {picSgn1, picSgn2, picSgn3, picSgn4, picSgn5}
        ' Runs only after picSgns is filled; earlier, the loop would meet Nothing.
        ShowSignalLevel(0)

    End Sub
End Class
