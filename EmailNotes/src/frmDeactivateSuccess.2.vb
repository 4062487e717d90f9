' Tells the user that the application was deactivated on this computer and shows a support contact
' label. The shared Hyperlink helpers style that label on hover, and OK closes the form.
Option Compare Text
Option Strict On
Option Explicit On

Public Class frmDeactivateSuccess

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmDeactivateSuccess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblInfo.Text = g_AppTitle & " has been successfully deactivated on this computer."
        lblUrl.Text = "support@vendor.example"
    End Sub

    ''' <summary>
    ''' This pairs with MouseLeave, so the hover styling is applied and then undone.
    ''' </summary>
    Private Sub lblUrl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUrl.MouseHover
        Hyperlink_MouseOver(lblUrl)
    End Sub

    Private Sub lblUrl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUrl.MouseLeave
        Hyperlink_MouseOut(lblUrl)
    End Sub
End Class
