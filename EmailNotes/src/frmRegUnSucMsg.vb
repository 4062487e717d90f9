''' <summary>
''' Dialog for a failed registration: on load it builds its caption and two labels from g_AppTitle
''' and App_Major, App_Minor and App_Revision, closes on OK, and opens a download page from its link
''' label, which it passes to Hyperlink_MouseOver and Hyperlink_MouseOut on hover and leave.
''' </summary>
Public Class frmRegUnSucMsg

    Private Sub frmRegUnSucMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = "Registration Unsuccessful - " & g_AppTitle
        ' Shows the full three-part version, so 2, 1 and 5 give "Version: 2.1.5.".
        lblAppTitle.Text = "Did you install the correct addin. The screen you are using is for: " & g_AppTitle & _
            "  Version: " & App_Major() & "." & App_Minor() & "." & App_Revision() & "."
        ' Only the major number appears here, followed by ".x", so the prompt covers every minor
        ' and revision under that major.
        lblVer.Text = "Please check your receipt to make sure that your unlock code is also for " & g_AppTitle & _
            "  Version: " & App_Major() & ".x"

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.Close()
    End Sub

    Private Sub lblDownload_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDownload.LinkClicked
        OpenURL("http://www.vendor.example/sr/en2/download_process.asp")
    End Sub
    Private Sub lblDownload_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDownload.MouseHover
        Call Hyperlink_MouseOver(lblDownload)
    End Sub
    Private Sub lblDownload_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDownload.MouseLeave
        Call Hyperlink_MouseOut(lblDownload)
    End Sub
End Class
