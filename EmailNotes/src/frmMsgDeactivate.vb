''' <summary>
''' Asks how to go on after online deactivation failed: try online again, deactivate by e-mail, or
''' cancel. OK stores the choice in its own Tag as "ONL", "E" or "C" and hides the form rather than
''' closing it, which leaves the instance and its Tag in place. The explanatory message is shown
''' only for the e-mail option, and the Load and CheckedChanged handlers keep it in step with the
''' selection.
''' </summary>
Public Class frmMsgDeactivate

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' If no option is checked, Tag keeps whatever value it already had.
        If optOnlineDeactivate.Checked Then
            cmdOK.Tag = "ONL"
        ElseIf optEmailDeactivate.Checked Then
            cmdOK.Tag = "E"
        ElseIf optCancel.Checked Then
            cmdOK.Tag = "C"
        End If
        Me.Hide()
    End Sub

    Private Sub frmMsgDeactivate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblSoftware.Text = g_AppTitle & " could not contact our servers via the Internet in order to deactivate."
        ' Sets the message for the option selected when the form first loads.
        If optEmailDeactivate.Checked Then
            lblMsg.Text = "To complete the de-activation process, send the de-activation e-mail that will be displayed when you click OK."
            lblMsg.Visible = True
        Else
            lblMsg.Visible = False
        End If
    End Sub

    Private Sub optCancel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCancel.CheckedChanged
        lblMsg.Visible = False
    End Sub

    Private Sub optEmailDeactivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optEmailDeactivate.CheckedChanged
        lblMsg.Text = "To complete the de-activation process, send the de-activation e-mail that will be displayed when you click OK."
        lblMsg.Visible = True
    End Sub

    Private Sub optOnlineDeactivate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optOnlineDeactivate.CheckedChanged
        lblMsg.Visible = False
    End Sub

End Class
