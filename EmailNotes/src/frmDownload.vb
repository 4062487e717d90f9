''' <summary>
''' Asks the user whether to go to a download page for an update. Callers must set strUpdatedMessage
''' before the form loads, because Load places it above a fixed question in lblPromptDownload, with
''' a blank line between them. strDownload must be set before the user clicks Yes: that handler
''' closes the form and then passes strDownload to OpenURL. No only closes the form.
''' </summary>
Public Class frmDownload

#Region " Variables "

    Public strVersion As String
    Public strUpdatedMessage As String
    Public strDownload As String

#End Region

#Region " User Buttons "

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Dim sApplication As New clsAutoUpdate

        sApplication = Nothing

        '// Close form
        Me.Close()
    End Sub

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Dim sApplication As New clsAutoUpdate

        sApplication = Nothing

        '// Close form
        Me.Close()

        '// Open URL to download file
        OpenURL(strDownload)
    End Sub

#End Region

    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim sApplication As New clsAutoUpdate
        Dim strApptitle As String
        Dim strNoNotify As String
        Dim strVersionNoNotify As String

        strApptitle = g_AppTitle

        strVersionNoNotify = sApplication.VersionNotNotify
        strNoNotify = sApplication.NotNotify

        '// Update prompt message
        lblPromptDownload.Text = strUpdatedMessage & vbNewLine & vbNewLine & "Would you like to go to the download page."

        sApplication = Nothing
    End Sub

End Class
