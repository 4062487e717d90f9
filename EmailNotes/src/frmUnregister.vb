Option Compare Text

Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmUnregister

    ''' <summary>
    ''' The calling form's close flag is set on this instance: true when the dialog opens, false on
    ''' any cancel path.
    ''' </summary>
    Public frmActivate As New frmActivate
    ''' <summary>
    ''' Set by CouldNotContact when the user chose to deactivate by e-mail; cmdOK_Click treats it as
    ''' success and then clears it.
    ''' </summary>
    Public blnEmailDeactivate As Boolean

    Private Sub frmUnregister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        frmActivate.blnCloseCallingForm = True

        Me.Label1.Text = "Do you want to de-activate " & g_AppTitle & " from this computer? " & _
                                vbNewLine & vbNewLine & "If you wish to deactivate the software then Type OK in the box below and Click OK."
        Me.Text = "De-activate " & g_AppTitle & "?"
    End Sub

    ''' <summary>
    ''' Returns True only after the server answers "OK", or through the fallback dialog. For other
    ''' license types or unrecognised replies it returns the Boolean default, False.
    ''' </summary>
    Private Function InternetDeactivate() As Boolean

        Dim strNameforDeact As String
        Dim strDeactivate As String
        Dim strMessage As String
        Dim strProvideDeactMsg As String
        Dim strCannotDeactMsg As String

        If clsArmCopy.LicenseType = "SINGLE USER" Then

            strNameforDeact = clsArmCopy.UserName
            ' Escapes the ampersand so a name containing one cannot split the query string into
            ' extra parameters.
            strNameforDeact = Replace(strNameforDeact, "&", "%26")

            strDeactivate = "http://203.0.113.10/services/deactivate.asp?name=" & strNameforDeact & _
                                "&hardware=" & clsArmCopy.HardwareFingerPrint & _
                                "&unlockcode=" & clsArmCopy.UserKey & _
                                "&deactivatecode=" & clsArmCopy.UninstallKey

            ' Enabled only around the request; if it ticks in that time, its handler opens the
            ' could-not-contact dialog.
            tmrDeactivate.Enabled = True

            strMessage = zOpenURL(strDeactivate)

            tmrDeactivate.Enabled = False

            strProvideDeactMsg = "*Error:*"

            ' The pattern matches any reply containing "Error:"; Option Compare Text makes the
            ' match case-insensitive.
            If strMessage Like strProvideDeactMsg Then
                MsgBox("The program could not be deactivated." & vbNewLine & _
                         "The following error was returned from the Deactivation Server. " & _
                         vbNewLine & vbNewLine & strMessage, vbCritical, "Deactivation Unsuccessful - " & g_AppTitle)
                InternetDeactivate = False
            ElseIf strMessage = "" Then
                ' An empty reply is treated as no contact, and the user's choice in the fallback
                ' dialog decides the result.
                InternetDeactivate = CouldNotContact()
            ElseIf strMessage = "OK" Then
                Dim frm As New frmDeactivateSuccess
                frm.ShowDialog()

                InternetDeactivate = True

                frm = Nothing

            End If
        End If

    End Function

    ''' <summary>
    ''' Opens a pre-filled draft in the shared Outlook session for the user to review and send;
    ''' nothing is sent automatically.
    ''' </summary>
    Public Sub CreateDeactivationEmail(ByVal strRegisteredName As String, ByVal strUnlockCode As String, ByVal strDeactivateCode As String)

        Dim OutApp As Outlook.Application
        Dim OutMail As Outlook.MailItem
        Dim MIEMail As String
        Dim MIEAppName As String
        Dim strBody As String

        On Error GoTo DisplayError

        OutApp = golApp
        OutMail = OutApp.CreateItem(Outlook.OlItemType.olMailItem)

        MIEMail = "support@vendor.example"
        MIEAppName = g_AppTitle

        With OutMail
            .To = MIEMail
            .Subject = MIEAppName & " Deactivated"

            strBody = "[Enter your comments to our support team below]" & vbNewLine & vbNewLine & _
                        vbNewLine & "The following software was deactivated successfully:" & _
                        vbNewLine & vbNewLine & _
                        "Software: " & g_AppTitle & vbNewLine & _
                        "Name: " & strRegisteredName & vbNewLine & _
                        "Unlock Code: " & strUnlockCode & vbNewLine & _
                        "Deactivation Code:" & strDeactivateCode & vbNewLine & vbNewLine & _
                        "To complete the deactivation process, send us this e-mail."

            .Body = strBody
            .Display()
        End With

EndRoutine:

        OutMail = Nothing

        Exit Sub

DisplayError:

        If Err.Description.Contains("") Then
            ' Appends a pipe-separated record holding the flag "Yes", the recipient, the subject
            ' and the body, so the message can be produced later.
            g_strNoInternetDeactEmail = g_strNoInternetDeactEmail & "Yes" & "|" & MIEMail & "|" & g_AppTitle & " Deactivated|" & strBody
        Else
            MsgBox("Error " & Err.Number & " : " & Err.Description, vbExclamation, g_AppTitle)
        End If

        Err.Clear()
        GoTo EndRoutine

    End Sub

    Public Function CouldNotContact() As Boolean

        ' Hidden while the choice dialog is modal, then shown again on the retry and e-mail paths.
        Me.Hide()

        Dim frm2 As New frmMsgDeactivate

        frm2.ShowDialog()

        If frm2.cmdOK.Tag Is "ONL" Then
            blnEmailDeactivate = False
            frm2.Close()
            Me.Show()
            ' Retrying calls back into InternetDeactivate, so repeated failures nest one level
            ' deeper for each retry.
            CouldNotContact = InternetDeactivate()
        ElseIf frm2.cmdOK.Tag Is "E" Then
            blnEmailDeactivate = True
            frm2.Close()
            CouldNotContact = True
            ' The result is set to True before the e-mail is built, so an Outlook failure does not
            ' undo the deactivation.
            CreateDeactivationEmail(clsArmCopy.UserName, clsArmCopy.UserKey, clsArmCopy.UninstallKey)
            Me.Show()
        ElseIf frm2.cmdOK.Tag Is "C" Then
            frmActivate.blnCloseCallingForm = False
            blnEmailDeactivate = False
            frm2.Close()
            CouldNotContact = False
        End If

        frm2 = Nothing

    End Function

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        frmActivate.blnCloseCallingForm = False
        Me.Close()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim intYesNo As Integer
        Dim strAskConfirm As String
        Dim strNoDeactivateKey As String

        ' String.Equals with CurrentCulture is case-sensitive regardless of Option Compare Text,
        ' which is why the prompt asks for capital letters.
        If String.Equals(txtOK.Text, "OK", StringComparison.CurrentCulture) Then

            strAskConfirm = "Are you sure you want to de-activate this product?"

            intYesNo = MsgBox(strAskConfirm, vbQuestion + vbYesNo, "Confirm De-activate - " & g_AppTitle)

            If intYesNo = vbYes Then

                cmdOK.Enabled = False
                cmdCancel.Enabled = False

                If clsArmCopy.LicenseType = "SINGLE USER" Then

                    Cursor.Current = System.Windows.Forms.Cursors.WaitCursor

                    ' Read before the key is expired, so the value saved afterwards is the one
                    ' that belonged to the active license.
                    strNoDeactivateKey = clsArmCopy.UninstallKey

                    ' InternetDeactivate runs before the flag is read, so an e-mail choice made
                    ' inside it is seen here.
                    If InternetDeactivate() Or blnEmailDeactivate Then

                        gDemo = True
                        gLicenced = False
                        clsArmCopy.ExpireCurrentKey()
                        LicenseLoad()
                        ' Reloading may still find a valid license; only then is licensed status
                        ' restored.
                        If Not clsArmCopy.Expired Then
                            gLicenced = True
                        End If

                        ' Stored through the VB per-user settings store under fixed application
                        ' and section names.
                        SaveSetting("zenrono", "0x5419356251", "UnRegisterKey", strNoDeactivateKey)
                    End If

                    Cursor.Current = System.Windows.Forms.Cursors.Default

                    Me.Close()

                    blnEmailDeactivate = False

                Else

                    ' Other license types skip the server and are expired and reloaded locally.
                    gDemo = True
                    gLicenced = False
                    clsArmCopy.ExpireCurrentKey()
                    clsArmCopy.Load()

                    MsgBox(g_AppTitle & " De-activated successfully", vbInformation, g_AppTitle)

                    Me.Close()

                End If

            End If

        Else
            MsgBox("Please type OK in CAPITAL LETTERS in the box provided.", vbExclamation, "Confirm Error! - " & g_AppTitle)
        End If

    End Sub

    Private Sub tmrDeactivate_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrDeactivate.Tick
        ' Its Boolean result is discarded; the choice reaches cmdOK_Click only through
        ' blnEmailDeactivate.
        CouldNotContact()
    End Sub
End Class
