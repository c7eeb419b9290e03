''' <summary>
''' Shows a topmost countdown window whose images follow the shared CaptureControl.time counter;
''' capture starts when the counter reaches zero, and the window closes itself on the following
''' tick.
''' </summary>
Public Class CountDown

    Private Sub CountDown_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Call Main.SetWindowPos(Me.Handle, Main.HWND_TOPMOST, 0, 0, 0, 0, Main.TOPMOST_FLAGS)
        Me.Text = StringManager.getString("CountDownTitle")

    End Sub

    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        ' Each tick reads time and then decrements it: starting from 3, the ticks show 3, 2, 1 and
        ' 0, starting capture on 0, and the tick at -1 closes the form.
        If CaptureControl.time = -1 Then
            Timer1.Stop()
            Me.Close()

        End If
        If CaptureControl.time = 3 Then
            CountPicture.Image = My.Resources._3
            CountPicture.Show()
        ElseIf CaptureControl.time = 2 Then
            CountPicture.Image = My.Resources._2
            CountPicture.Refresh()
        ElseIf CaptureControl.time = 1 Then
            CountPicture.Image = My.Resources._1
            CountPicture.Refresh()
        ElseIf CaptureControl.time = 0 Then
            CountPicture.Image = My.Resources._0
            CountPicture.Show()
            Call CaptureControl.StartCapture()
        End If
        CaptureControl.time = CaptureControl.time - 1


    End Sub


End Class
