' The form lets a user enter a registration name and unlock code and activate the program online.
' When a license is already active, it shows the registered details read-only, with links to
' deactivate or to register with a different code. Load resets the public flags and picks a layout
' from clsArmCopy's state. OKClick sends the trimmed fields to basActivation.ActivateOnline and,
' on failure, may open frmManualActivate, which gets a reference to this form and can ask it to
' hide. Option Compare Text makes string comparisons here case-insensitive, including the license
' type check and the deactivate label text test.
Option Compare Text

Public Class frmActivate
    ''' <summary>
    ''' Built on load as major.minor.revision; for example 3, 1 and 12 give "3.1.12". It feeds the
    ''' version label.
    ''' </summary>
    Dim strProductVersion As String

    ''' <summary>
    ''' Set True after a successful activation or when a child dialog reports it should close; the
    ''' hide decisions in OKClick and the deactivate link depend on it.
    ''' </summary>
    Public blnCloseCallingForm As Boolean
    Public blnShowManualForm As Boolean
    ''' <summary>
    ''' When True, a successful activation leaves the form visible and a failed one offers no manual
    ''' activation. Load resets all four flags to False, so values assigned before the first Load
    ''' are overwritten.
    ''' </summary>
    Public blnCalledfromStartUpScreen As Boolean

    Public blnActivate As Boolean

    ''' <summary>
    ''' Text placed on lblDeactivate when a stored deactivation code exists; the link handler
    ''' compares against it to choose which dialog to open.
    ''' </summary>
    Private Const DEACTIVATECODE As String = "Deactivation Code"

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Call basGlobals.ShowHelp(cmdHelp, "Getting%20Started/Introduction.htm")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.OKClick()
    End Sub

    Private Sub OKClick()
        ' The buttons stay disabled during the blocking online call so OK or Cancel cannot be
        ' clicked again mid-activation; every branch below falls through to EnableAllButtons.
        Me.DiableAllButtons()

        Cursor.Current = Cursors.WaitCursor
        ' Both fields are trimmed again here, so stray spaces are removed even if a field never
        ' lost focus.
        If basActivation.ActivateOnline(Trim$(txtRegisterName.Text), Trim$(txtSerialNum.Text), "Online", "", "", Me.blnCalledfromStartUpScreen, Me) = True Then
            blnActivate = True
            blnCloseCallingForm = True
            ' From the startup screen, success leaves the form shown and the cursor is not reset
            ' here.
            If blnCalledfromStartUpScreen = False Then
                Cursor.Current = Cursors.Default
                Me.Hide()
            End If
        Else
            blnActivate = False

            Cursor.Current = Cursors.Default

            ' Manual activation needs both conditions: not started from the startup screen, and
            ' blnShowManualForm set True after Load.
            If Me.blnCalledfromStartUpScreen = False Then
                If Me.blnShowManualForm = True Then
                    Dim frmManualActivateTemp As New frmManualActivate

                    frmManualActivateTemp.strUserName = Trim$(txtRegisterName.Text)
                    frmManualActivateTemp.strUnlockCode = Trim$(txtSerialNum.Text)
                    ' The manual form receives the label text as displayed, for example g_AppTitle
                    ' & " Version 3.1.12".
                    frmManualActivateTemp.strProductVersion = lblProductVersion.Text
                    frmManualActivateTemp.frmActivate = Me

                    frmManualActivateTemp.ShowDialog()
                    ' The manual form sets its own flag; this form hides and passes the flag on to
                    ' its caller.
                    If frmManualActivateTemp.blnCloseCallingForm = True Then
                        Me.Hide()
                        Me.blnCloseCallingForm = True
                    End If

                    frmManualActivateTemp = Nothing
                End If
            End If
        End If

        Me.EnableAllButtons()

    End Sub

    Private Sub frmActivate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.frmActivateLoad()
    End Sub

    Public Sub frmActivateLoad()
        blnCloseCallingForm = False
        blnShowManualForm = False
        blnCalledfromStartUpScreen = False

        blnActivate = False

        strProductVersion = App_Major() & "." & App_Minor() & "." & App_Revision()

        ' Three cases: registered but "SINGLE USER - NOT ACTIVATED" gives the editable layout
        ' prefilled with the stored name and key; any other registered type gives the read-only
        ' layout; not registered gives blank editable fields.
        If clsArmCopy.IsRegistered Then
            If clsArmCopy.LicenseType = "SINGLE USER - NOT ACTIVATED" Then
                Call Me.LoadFormInfoInUnregisteredMode(True)
            Else
                Call Me.LoadFormInfoInRegisteredMode()
            End If
        Else
            Call Me.LoadFormInfoInUnregisteredMode()
        End If
    End Sub

    Public Sub LoadFormInfoInUnregisteredMode(Optional ByVal blnSignleUserNotActivated As Boolean = False)
        lblTopTitle.Text = "Enter Registration Name and Unlock Code EXACTLY as shown in your receipt and click OK."
        txtRegisterName.ReadOnly = False
        txtSerialNum.ReadOnly = False
        txtRegisterName.BackColor = Color.White
        txtSerialNum.BackColor = Color.White
        txtRegisterName.Text = ""
        txtSerialNum.Text = ""

        lblRegisterWithDiffCode.Visible = False
        lblDeactivate.Visible = False
        lblRetrieveCode.Visible = True

        lblProductVersion.Text = g_AppTitle & " Version " & strProductVersion

        Dim strDeactivateCode As String

        ' Reads the stored deactivation code from the application settings, with an empty default
        ' when none exists.
        strDeactivateCode = GetSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
        ' With a code present, the deactivate link is reused to show registration info and moved
        ' below the serial box. Otherwise an empty value is written under the same key.
        If strDeactivateCode <> "" Then
            lblDeactivate.Text = DEACTIVATECODE
            lblDeactivate.Visible = True
            ' For example, a serial box at top 120 with height 20 places the link at 150.
            lblDeactivate.Top = Me.txtSerialNum.Top + Me.txtSerialNum.DisplayRectangle.Height + 10
        Else
            SaveSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
        End If

        cmdOK.Visible = True
        cmdCancel.Text = "&Cancel"
        Tip.SetToolTip(cmdCancel, "Activate Later")

        ' Prefilling comes after the blanking above, so the stored name and key replace the empty
        ' fields.
        If blnSignleUserNotActivated = True Then
            txtRegisterName.Text = clsArmCopy.UserName
            txtSerialNum.Text = clsArmCopy.UserKey
        End If
    End Sub

    Public Sub LoadFormInfoInRegisteredMode()
        ' Fields become grey and read-only, OK is hidden and Cancel becomes Close, so the user
        ' cannot resubmit an active license.
        lblTopTitle.Text = clsArmCopy.VersionKeyWorksIn & " is currently registered and activated on this computer using the following information."
        txtRegisterName.ReadOnly = True
        txtSerialNum.ReadOnly = True
        txtRegisterName.BackColor = Color.LightGray
        txtSerialNum.BackColor = Color.LightGray
        txtRegisterName.Text = clsArmCopy.UserName
        txtSerialNum.Text = clsArmCopy.UserKey

        lblRegisterWithDiffCode.Visible = True
        lblDeactivate.Visible = True
        lblRetrieveCode.Visible = False

        lblProductVersion.Text = clsArmCopy.VersionKeyWorksIn & " Version " & strProductVersion

        cmdOK.Visible = False
        cmdCancel.Text = "&Close"
        Tip.SetToolTip(cmdCancel, "Close")
    End Sub

    Private Sub lblDeactivate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDeactivate.LinkClicked
        ' The label text chooses the dialog: DEACTIVATECODE opens frmRegistrationInfo, and any
        ' other text opens frmUnregister.
        If lblDeactivate.Text = DEACTIVATECODE Then
            Dim frmRegistrationInfoTemp As New frmRegistrationInfo
            frmRegistrationInfoTemp.ShowDialog(Me)
            frmRegistrationInfoTemp = Nothing
        Else
            ' The form is hidden while frmUnregister runs. Afterwards it stays hidden if that
            ' dialog set blnCloseCallingForm; otherwise it is shown again.
            Me.Hide()

            Dim frmUnregisterTemp As New frmUnregister
            frmUnregisterTemp.frmActivate = Me
            frmUnregisterTemp.ShowDialog(Me)
            frmUnregisterTemp = Nothing

            If Me.blnCloseCallingForm = True Then
                Me.Hide()
            Else
                Me.Show()
            End If
        End If
    End Sub

    Private Sub lblPurchaseNew_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblPurchaseNew.LinkClicked
        OpenURL("http://www.orders.example/sr/en2/order.asp")
    End Sub

    Private Sub lblRegisterWithDiffCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRegisterWithDiffCode.LinkClicked
        ' Only the layout changes to blank editable fields; the current registration stays
        ' untouched until OK succeeds.
        Me.LoadFormInfoInUnregisteredMode()
    End Sub

    Private Sub lblRetrieveCode_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblRetrieveCode.LinkClicked
        OpenURL("http://www.codes.example/getcodes.asp")
    End Sub

    ''' <summary>
    ''' Each tick asks whether to retry online activation. Yes calls InternetActivate, and only No
    ''' disables the timer here.
    ''' </summary>
    Private Sub tmrActivate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrActivate.Tick
        Dim intResponse As Integer
        Dim strMessage As String = "Activation could not be completed because the program was " & vbNewLine & _
                                    "unable to connect to the Activation Server via the Internet." & vbNewLine & vbNewLine & _
                                    "The most likely reason for this is no (or a very slow) Internet connection." & vbNewLine & vbNewLine & _
                                    "Would you like to try to Auto-Activate through the Internet again?"

        intResponse = MsgBox(strMessage, vbQuestion + vbYesNo, "Activation Unsuccessful - " & g_AppTitle)

        If intResponse = vbYes Then
            Call basActivation.InternetActivate(False, Nothing)
        Else
            tmrActivate.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Runs the same path as pressing OK, using whatever is already in the two fields.
    ''' </summary>
    Public Sub ActivateAutomatically()
        Call Me.OKClick()
    End Sub

    Private Sub txtRegisterName_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegisterName.LostFocus
        ' Trimming on focus loss shows the user the exact value that will be sent.
        txtRegisterName.Text = Trim$(txtRegisterName.Text)
    End Sub

    Private Sub txtSerialNum_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSerialNum.LostFocus
        txtSerialNum.Text = Trim$(txtSerialNum.Text)
    End Sub

    ''' <summary>
    ''' Paired with EnableAllButtons, which OKClick calls on every path after activation.
    ''' </summary>
    Public Sub DiableAllButtons()
        cmdHelp.Enabled = False
        cmdOK.Enabled = False
        cmdCancel.Enabled = False
    End Sub

    Public Sub EnableAllButtons()
        cmdHelp.Enabled = True
        cmdOK.Enabled = True
        cmdCancel.Enabled = True
    End Sub

    Private Sub lblRegisterWithDiffCode_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRegisterWithDiffCode.MouseHover
        Call basGlobals.Hyperlink_MouseOver(lblRegisterWithDiffCode)
    End Sub

    Private Sub lblRegisterWithDiffCode_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRegisterWithDiffCode.MouseLeave
        Call basGlobals.Hyperlink_MouseOut(lblRegisterWithDiffCode)
    End Sub

    Private Sub lblDeactivate_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeactivate.MouseHover
        Call basGlobals.Hyperlink_MouseOver(lblDeactivate)
    End Sub

    Private Sub lblDeactivate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDeactivate.MouseLeave
        Call basGlobals.Hyperlink_MouseOut(lblDeactivate)
    End Sub

    Private Sub lblPurchaseNew_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPurchaseNew.MouseHover
        Call basGlobals.Hyperlink_MouseOver(lblPurchaseNew)
    End Sub

    Private Sub lblPurchaseNew_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPurchaseNew.MouseLeave
        Call basGlobals.Hyperlink_MouseOut(lblPurchaseNew)
    End Sub

    Private Sub lblRetrieveCode_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRetrieveCode.MouseHover
        Call basGlobals.Hyperlink_MouseOver(lblRetrieveCode)
    End Sub

    Private Sub lblRetrieveCode_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblRetrieveCode.MouseLeave
        Call basGlobals.Hyperlink_MouseOut(lblRetrieveCode)
    End Sub

    Private Sub txtSerialNum_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSerialNum.TextChanged

    End Sub
End Class
