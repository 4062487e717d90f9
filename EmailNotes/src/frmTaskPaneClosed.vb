''' <summary>
''' Shows itself off-screen and closes itself about 100 ms after it is first activated. It is never
''' visible to the user. The Load handler moves it out of view, the Activated handler starts the
''' timer, and the first tick stops the timer and closes the form.
''' </summary>
Public Class frmTaskPaneClosed

    Private Sub frmTaskPaneClosed_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Timer1.Interval = 100
        Timer1.Start()
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        Me.Close()
    End Sub

    Private Sub frmTaskPaneClosed_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Places the form far above the screen so its brief activation is never seen.
        Me.Location = New Point(0, -10000)
    End Sub

End Class
