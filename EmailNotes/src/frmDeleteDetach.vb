Option Compare Text

Public Class frmDeleteDetach

    ''' <summary>
    ''' 1 after OK, 0 after Cancel or Escape; closing a dialog keeps the form so callers can also
    ''' read the option buttons (Mono, unlike Windows, leaves the windows under a hidden dialog
    ''' disabled).
    ''' </summary>
    Public intOKClicked As Integer

    Private Sub blnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles blnOK.Click

        intOKClicked = 1
        Me.Close()

    End Sub

    Private Sub blnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles blnCancel.Click

        intOKClicked = 0
        Me.Close()

    End Sub

    Private Sub frmDeleteDetach_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
