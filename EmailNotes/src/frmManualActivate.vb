''' <summary>
''' Lets the user activate the product either by retrying online activation or by typing an
''' activation code obtained for this machine's installation code. The caller fills the public
''' fields and frmActivate before showing the form, and Activated copies them into the boxes. Both
''' buttons pass the trimmed box contents to ActivateOnline, and on success the form hides and sets
''' blnCloseCallingForm for the caller to read.
''' </summary>
Public Class frmManualActivate

    Public blnCloseCallingForm As Boolean
    Public strUserName As String
    Public strProductVersion As String
    Public strUnlockCode As String
    Private strActivateURL As String

    Public frmActivate As frmActivate

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdRetryAutoAct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRetryAutoAct.Click
        Cursor.Current = Cursors.WaitCursor
        ' Online mode sends empty activation and installation codes and passes the calling
        ' frmActivate, whereas cmdOK sends "Manual", the typed codes and Nothing.
        If ActivateOnline(Trim(txtRegisterName.Text), Trim(txtSerialNum.Text), "Online", "", "", False, Me.frmActivate) Then
            Cursor.Current = Cursors.Default
            ' Hiding rather than closing keeps this instance, and so blnCloseCallingForm, readable
            ' by the code that showed it.
            Me.Hide()
            blnCloseCallingForm = True
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub frmManualActivate_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' This runs every time the form regains focus, so edits to these boxes and any typed
        ' activation code are overwritten.
        txtRegisterName.Text = strUserName
        txtSerialNum.Text = strUnlockCode
        txtInstallationCode.Text = clsArmCopy.HardwareFingerPrint
        lblProductVersion.Text = strProductVersion
        txtActivationCode.Text = ""

    End Sub


    Public Sub frmManualActivate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Reset here so a cancelled or failed session leaves the flag False.
        blnCloseCallingForm = False
        strActivateURL = "http://www.activation-vendor.example/activate.asp"
        lblActivateUrl.Text = strActivateURL

    End Sub

    Private Sub lblActivateUrl_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblActivateUrl.LinkClicked
            ' Opens the address stored in Load, which is also the label's text.
            OpenURL(strActivateURL)

    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Cursor.Current = Cursors.WaitCursor
        If ActivateOnline(Trim(txtRegisterName.Text), Trim(txtSerialNum.Text), "Manual", Trim(txtActivationCode.Text), Trim(txtInstallationCode.Text), False, Nothing) Then
            Cursor.Current = Cursors.Default
            Me.Hide()
            blnCloseCallingForm = True
        Else
            Cursor.Current = Cursors.Default
        End If
    End Sub

    Private Sub lblActivateUrl_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblActivateUrl.MouseHover
        Hyperlink_MouseOver(lblActivateUrl)
    End Sub

    Private Sub lblActivateUrl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblActivateUrl.MouseLeave
        Hyperlink_MouseOut(lblActivateUrl)
    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub
End Class
