' Cancel hides this form, closes the linked download form when flagged, then closes itself.
Option Compare Text
Public Class frmCheckingUpdatesTimer

    Public strCancelConnection As String
    Public frmDownload As frmDownload

    Private Sub cmdCancelCheckUpdate_Click()
        Me.Hide()
        ' Case-insensitive under Option Compare Text.
        If strCancelConnection = "frmDownload" Then
            Me.frmDownload.Close()
        End If
        Me.Close()
    End Sub

End Class
