' Asks what to do with a note linked to several emails. The answer goes in intOKClicked, 1 for OK
' and 0 for Cancel. The form is then hidden, not closed, so the value stays readable.
Option Compare Text
Option Strict On
Option Explicit On

Public Class frmDeleteDetach

    ''' <summary>
    ''' This starts at 0. Dismissing the form without either button leaves the earlier value
    ''' unchanged.
    ''' </summary>
    Public intOKClicked As Integer

    Private Sub blnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blnOK.Click
        intOKClicked = 1
        Me.Hide()
    End Sub

    Private Sub blnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles blnCancel.Click
        intOKClicked = 0
        Me.Hide()
    End Sub

    Private Sub frmDeleteDetach_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblQuestion.Text = "This note is linked to more than one email." & vbCrLf & vbCrLf & _
            "What do you wish to do?"
    End Sub

End Class
