Option Compare Text
Public Class frmRegistrationInfo

    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' On load, the label text is replaced before the registry read, so the label's designer text
    ''' never shows, whatever key is stored.
    ''' </summary>
    Private Sub frmRegistrationInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblLicenceType.Text = "Email the deactivation code to the authors (support@vendor.example) to complete the de-activation process"
        Dim strRegKey As String = ""
        ' A missing value returns "", which keeps the designer's placeholder text in the box.
        strRegKey = GetSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
        ' Only a non-empty stored key overwrites the box text; Option Compare Text makes this
        ' comparison case-insensitive.
        If strRegKey <> "" Then
            txtUnregister.Text = strRegKey
        End If
    End Sub
End Class
