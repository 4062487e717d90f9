' Shows the stored deactivation code beside an instruction label and closes on request.
Option Compare Text

Public Class frmRegistrationInfo

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub frmRegistrationInfo_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim strUnregisterKey As String
        lblLicenceType.Text = "Email the deactivation code to the authors (support@vendor.example) to complete the de-activation process"

        'Get registry value
        strUnregisterKey = GetSetting("zenrono", "0x5419356251", "UnRegisterKey", "")

        ' An empty value, which is also the default when the setting is missing, leaves the text
        ' box as designed.
        If (strUnregisterKey <> "") Then
            txtUnregister.Text = strUnregisterKey
        End If
    End Sub
End Class
