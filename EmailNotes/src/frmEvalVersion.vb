' Shows the trial and registration window. Load fills the labels from clsArmCopy's expiry and
' days-left values. Once the trial has expired, Load relabels the Try button to Close and shows a
' money-back message box. Register hides this form and opens frmActivate modally, then closes or
' re-shows this form according to frmActivate's blnCloseCallingForm. blnTryClicked links Try with
' FormClosing, so dismissing the window while unregistered still runs the Try path, and both
' buttons end by calling CopyMsgToInbox.
Option Compare Text
Option Explicit On

Public Class frmEvalVersion

    ''' <summary>
    ''' Set before the form closes through Try, so that FormClosing does not click Try a second
    ''' time; Load resets it.
    ''' </summary>
    Dim blnTryClicked As Boolean

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        ShowHelp(cmdHelp, "Getting%20Started/Introduction.htm")
    End Sub

    Private Sub cmdOrder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOrder.Click
        OpenURL("http://www.veldebex.com/sr/en2/order.asp")
    End Sub

    Private Sub cmdRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRegister.Click
        Dim frmActivateScreen As New frmActivate
        Const cblnCloseCallingForm = True

        Me.Hide()
        frmActivateScreen.ShowDialog(Me)

        ' Closing here fires FormClosing, which still runs the Try path if clsArmCopy reports the
        ' copy as unregistered.
        If frmActivateScreen.blnCloseCallingForm = cblnCloseCallingForm Then
            frmActivateScreen.Close()
            Me.Close()
        Else
            Me.Show()
        End If

        frmActivateScreen = Nothing

        CopyMsgToInbox()

    End Sub

    Private Sub cmdTry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTry.Click

        ' Load relabels this button to Close only when the trial has expired, so the demo flags
        ' are set only while a trial is running; Option Compare Text makes this comparison
        ' case-insensitive.
        If cmdTry.Text <> "Close" Then
            gLicenced = True
            gDemo = True
        End If

        ' Must be set before Me.Close, otherwise FormClosing would call PerformClick and re-enter
        ' this handler.
        blnTryClicked = True

        Me.Close()

        CopyMsgToInbox()

    End Sub

    Private Sub frmEvalVersion_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If Not clsArmCopy.IsRegistered And Not blnTryClicked Then
            Call cmdTry.PerformClick()
        End If
    End Sub

    Private Sub frmEvalVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        blnTryClicked = False
        lblEval.Text = "* Registration Screens displayed at Outlook startup" & vbCrLf & "* The evaluation version will work for " & 30 & " days only."
        Me.Text = "Register " & g_AppTitle & " online NOW!"
        lblVersion.Text = "Version " & App_Major() & "." & App_Minor() & "." & App_Revision()
        lblCopyRightNotice.Text = "Copyright © 2013 Veldebex (South Pacific) Limited"

        If clsArmCopy.Expired = True Then
            cmdTry.Text = "Close"
            lblDemo.Text = "Your Trial has expired!"

            Call MsgBox("UNCONDITIONAL 30 DAY MONEY BACK GUARANTEE" & vbNewLine & vbNewLine & "The " & g_AppTitle & " Demo Period has Expired!" & vbNewLine & "Purchase an unlock code to continue using " & g_AppTitle & "." & vbNewLine & "Your purchase is RISK FREE." & vbNewLine & vbNewLine & "If, for any reason, you decide that you are not satisfied with " & g_AppTitle & " within 30 DAYS of purchase, we will refund your money." & vbNewLine & "No questions asked!", MsgBoxStyle.Exclamation Or MsgBoxStyle.ApplicationModal, "The " & g_AppTitle & " Unconditional Money Back Guarantee ")
        Else
            If CInt(clsArmCopy.DaysLeft).Equals(0) Then
                lblDemo.Text = "Today is the last day of your trial!"
            Else
                ' Str puts a leading space before non-negative numbers, which Trim$ removes, so 5
                ' days left gives "Demo Version: 5 Trial Days Remaining".
                lblDemo.Text = "Demo Version: " & Trim$(Str(clsArmCopy.DaysLeft)) & " Trial Days Remaining"
            End If
        End If

    End Sub

End Class
