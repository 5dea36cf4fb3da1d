''' <summary>
''' Shows the caller's message, set in the message field before loading, under the application's
''' name, and blinks the OK button meanwhile. It closes when TimeOut fires or OK is clicked; Closing
''' stops both timers and disposes the form.
''' </summary>
Public Class frmMsgBox
    Public message As String
    Private i As Integer = 0


    Private Sub frmMsgBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Application.ProductName
        msg.Text = message
        TimeOut.Start()
        TimerBlink.Start()
    End Sub

    Private Sub TimeOut_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimeOut.Tick
        TimeOut.Stop()
        TimerBlink.Stop()
        Me.Close()
    End Sub

    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        TimeOut.Stop()
        TimerBlink.Stop()
        Me.Close()
    End Sub

    Private Sub frmMsgBox_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        TimeOut.Stop()
        TimerBlink.Stop()
        MyBase.Dispose()
    End Sub

    Private Sub TimerBlink_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerBlink.Tick

        If ButtonOK.BackColor <> Color.MediumSeaGreen Then
            ButtonOK.BackColor = Color.MediumSeaGreen
        Else
            ButtonOK.BackColor = Control.DefaultBackColor
        End If

        ' On the fifth tick i is 4, so after five toggles the button stays green, the form turns
        ' green and blinking stops.
        If i > 3 Then
            Me.BackColor = Color.MediumSeaGreen
            TimerBlink.Stop()
        End If
        i += 1
    End Sub

End Class
