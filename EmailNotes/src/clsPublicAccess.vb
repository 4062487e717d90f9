Option Compare Text

Imports Microsoft.Office.Interop

Public Class clsPublicAccess
    ''' <summary>
    ''' Finds the Notes record of a mail item, adds the mail item to it and
    ''' optionally flags it as a deleted item.
    ''' </summary>
    ''' <param name="objMailItem">The mail item being saved.</param>
    ''' <param name="FlagDeletedItem">True to flag the Notes record as a deleted item.</param>

    Public Sub UpdateInNotesEmailEID(ByVal objMailItem As Object, ByVal FlagDeletedItem As Boolean)

        ' Any error, including a cast failure when objMailItem is not a MailItem, is logged,
        ' shown, then resumed at the cleanup label.
        On Error GoTo UpdateInNotesEmailEID_Error

        Dim Notes As New clsEmailNotes

        Notes.Find(CType(objMailItem, Outlook.MailItem), False, False, "")

        ' When no Notes record is found, nothing is changed.
        If Notes.Found Then
            Notes.EmailsAdd(CType(objMailItem, Outlook.MailItem))
            ' DeletedItem is only ever set here, never cleared.
            If FlagDeletedItem.Equals(True) Then
                Notes.DeletedItem = True
            End If
            Notes.Update()
        End If

UpdateInNotesEmailEID_Finally:
        On Error GoTo 0
        Notes = Nothing

        Exit Sub

UpdateInNotesEmailEID_Error:
        logLineAdd("UpdateInNotesEmailEID_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, 16 + 0, "clsPublicAccess.UpdateInNotesEmailEID - " & g_AppTitle)
        End Select
        Err.Clear()
        ' Resume clears the error state and falls through the cleanup before exiting.
        Resume UpdateInNotesEmailEID_Finally
    End Sub

End Class
