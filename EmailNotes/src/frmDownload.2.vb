''' <summary>
''' Asks whether to visit the download page for an update: callers set the public fields before
''' showing the form, because Load builds the prompt from strUpdatedMessage; Yes closes the form and
''' opens strDownload through OpenURL, while No only closes.
''' </summary>
Public Class frmDownload

#Region " Variables "

    Public strVersion As String

    Public strUpdatedMessage As String

    ''' <summary>
    ''' Address passed to OpenURL when Yes is clicked.
    ''' </summary>
    Public strDownload As String

#End Region

#Region " Button and Link Code "

    Private Sub cmdNo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNo.Click

        Dim AutoUpdate As New clsAutoUpdate

        AutoUpdate = Nothing

        Me.Close()

    End Sub

    Private Sub cmdYes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdYes.Click

        Dim AutoUpdate As New clsAutoUpdate

        AutoUpdate = Nothing

        Me.Close()

        ' Still runs after Me.Close(), because closing does not end this handler.
        OpenURL(strDownload)


    End Sub

#End Region

#Region " Form Code "
    Private Sub frmDownload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strAppTitle As String

        Dim AutoUpdate As New clsAutoUpdate
        strAppTitle = g_AppTitle

        Dim versionNotNotify As String
        Dim NotNotify As String

        versionNotNotify = AutoUpdate.VersionNotNotify
        NotNotify = AutoUpdate.NotNotify

        ' Two line breaks leave a blank line between the update message and the question.
        lblPromptDownload.Text = strUpdatedMessage & vbNewLine & vbNewLine & "Would you like to go to the download page."


        AutoUpdate = Nothing

    End Sub

#End Region

End Class
