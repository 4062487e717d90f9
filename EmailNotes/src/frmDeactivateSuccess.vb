' Shows a notice that the app was deactivated on this computer, with a support email link.
' Clicking the link closes the form, sets the deactivation flag on a new frmUnregister instance
' and opens a pre-addressed Outlook message titled with the app name.
Option Compare Text

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmDeactivateSuccess

    Private Sub lblUrl_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblUrl.LinkClicked

        'open new email
        Me.Close()
        ' From here on, any failed step is skipped and the remaining lines still run.
        On Error Resume Next
        Dim objUnregisterReg As New frmUnregister
        objUnregisterReg.Close()
        objUnregisterReg.blnEmailDeactivate = True

        Dim objNewMail As Outlook.MailItem
        objNewMail = golApp.CreateItem(Outlook.OlItemType.olMailItem)
        objNewMail.To = "support@veldebex.com"
        objNewMail.Subject = g_AppTitle + " Deactivated"
        ' Only shows the draft, so the user still edits and sends it.
        objNewMail.Display()
        objNewMail = Nothing

        objUnregisterReg = Nothing

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub frmDeactivateSuccess_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'set text
        lblInfo.Text = g_AppTitle + " has been successfully deactivated on this computer."

        'set text for email label
        lblUrl.Text = "support@veldebex.com"

    End Sub

    Private Sub lblUrl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUrl.MouseHover

        ' Hover and leave hand the label to shared helpers that change its look.
        Call Hyperlink_MouseOver(lblUrl)

    End Sub

    Private Sub lblUrl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUrl.MouseLeave

        Call Hyperlink_MouseOut(lblUrl)

    End Sub

End Class
