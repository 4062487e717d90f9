Option Compare Text

Public Class frmConfirmCheckUpdate

    ''' <summary>
    ''' Runs the check through frmCheckUpdate and tells its outcome: 1 offers the download that
    ''' clsAutoUpdate found, 2 the version is current, 3 the update server gave no answer.
    ''' </summary>
    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Dim frmCheck As New frmCheckUpdate

        Try
            LastCheckUpdateDateSave()

            frmCheck.LoadFunction()

            Select Case frmCheck.intUpdateStatus
                Case 1
                    objAutoUpdate.frmDownload.ShowDialog()
                Case 2
                    MsgBox("You have the latest version of EmailNotes.", MsgBoxStyle.Information, "Check for Updates - " & g_AppTitle)
                Case 3
                    MsgBox("The update server could not be reached. Please check your Internet connection and try again later.", MsgBoxStyle.Exclamation, "Check for Updates - " & g_AppTitle)
            End Select

        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Critical, "frmConfirmCheckUpdate.cmdYes_Click - " & g_AppTitle)
            Err.Clear()
        Finally
            frmCheck.Dispose()
        End Try

        Me.Close()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        If chkDoNotAskAgain.Checked Then LastCheckUpdateDateSave()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Stores the day of the check, or "DoNotCheck" when the user asked not to be asked again; Connect
    ''' and CheckUpdateInIntervals read it.
    ''' </summary>
    Private Sub LastCheckUpdateDateSave()
        SaveSetting("zenrono", "0x5419356251", "LastCheckUpdateDate", IIf(chkDoNotAskAgain.Checked, "DoNotCheck", FormatDateTime(Today, vbShortDate)))
    End Sub

End Class
