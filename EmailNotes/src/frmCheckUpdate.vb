''' <summary>
''' When loaded, this form stores a new clsAutoUpdate in the shared objAutoUpdate, processes pending
''' window messages with DoEvents, then passes its activation timer and itself to checkUpdate. Each
''' tick hands that timer, the form and the assigned frmCheckingUpdatesTimer to timerActivate.
''' Cancel only closes the form.
''' </summary>
Public Class frmCheckUpdate

    Public intUpdateStatus As Integer
    Public frmCheckingUpdatesTimer As frmCheckingUpdatesTimer

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub tmrActivate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrActivate.Tick
        timerActivate(Me.tmrActivate, Me, Me.frmCheckingUpdatesTimer)
    End Sub

    Private Sub frmCheckUpdate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadFunction()
    End Sub

    Public Sub LoadFunction()
        ' Create a new instance of the auto update class.
        objAutoUpdate = New clsAutoUpdate

        Application.DoEvents()

        checkUpdate(Me.tmrActivate, Me)

    End Sub

End Class
