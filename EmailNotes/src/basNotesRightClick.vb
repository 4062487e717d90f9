' Supplies the note window's context-menu actions: clipboard copy, cut and paste, select-all and
' date/time insertion on the note TextBox, plus font, color, settings and print handling. The
' editing actions rebuild tb.Text from the substrings before and after the selection with Mid,
' converting the 0-based SelectionStart into Mid's 1-based index, then restore the caret because
' assigning Text resets it. OpenSettingsScreen calls SetFontValues after the dialog closes, so new
' font settings reach the open note at once. Each action catches its own errors and reports them
' to the user instead of letting them escape to the caller.
Option Compare Text
Option Explicit On
Option Strict Off

Imports Microsoft.Office.Interop.Outlook

Module basNotesRightClick

    ''' <summary>
    ''' Copies the whole note. An empty note is skipped because Clipboard.SetText throws on an empty
    ''' string.
    ''' </summary>
    Public Sub CopyNoteToClipBoard(ByVal tb As System.Windows.Forms.TextBox)
        'Copy note content to clipboard
        Try
            If tb.Text.ToString.Length > 0 Then
                Clipboard.Clear()
                Clipboard.SetText(tb.Text.ToString, TextDataFormat.Text)
            End If
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error in copying note to Clipboard - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Copies only the selection. SelectionLength.Equals(Nothing) compares against 0, the default
    ''' Integer, so the copy runs only when something is selected, which also keeps SetText away
    ''' from an empty string.
    ''' </summary>
    Public Sub CopySeletedNoteContent(ByVal tb As System.Windows.Forms.TextBox)
        'Copy selected text in Notes to clipboard
        Try
            If Not tb.SelectionLength.Equals(Nothing) Then
                Clipboard.Clear()
                Clipboard.SetText(tb.SelectedText.ToString, TextDataFormat.Text)
            End If
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error in copying text to Clipboard - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Public Sub CutNoteContentToClipBoard(ByVal tb As System.Windows.Forms.TextBox)
        'Cut selected note content to clipboard
        Dim strLeft As String 'Before deleting
        Dim strRight As String 'After deleting
        Try
            ' This runs only when some text is selected.
            If tb.SelectionLength > 0 Then
                Clipboard.Clear()
                Clipboard.SetText(tb.SelectedText, TextDataFormat.Text)
                ' For "abcdef" with "cd" selected (start 2, length 2), strLeft is Mid(text, 1, 2)
                ' = "ab", strRight is Mid(text, 5) = "ef", so the box becomes "abef".
                strLeft = Mid(tb.Text, 1, tb.SelectionStart)
                strRight = Mid(tb.Text, tb.SelectionStart + tb.SelectionLength + 1)
                tb.Text = strLeft & strRight
                ' The caret goes back to where the removed text began, 2 in the example above.
                tb.SelectionStart = Len(strLeft)
            End If
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error occurred in performing the action - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the clipboard text at the caret, replacing any selected text.
    ''' </summary>
    Public Sub PasteClipBoardContent(ByVal tb As System.Windows.Forms.TextBox)
        Dim strLeft As String 'Before deleting
        Dim strRight As String 'After deleting
        Dim Buffer As String
        Try
            ' With a selection, strRight starts after it so the selected text is dropped. With
            ' none it starts at the caret: "hello" with the caret at 5 gives strLeft "hello" and
            ' strRight Mid(text, 6) = "".
            strLeft = Mid(tb.Text, 1, tb.SelectionStart)
            If tb.SelectionLength > 0 Then
                'some text need to be replaced
                strRight = Mid(tb.Text, tb.SelectionStart + tb.SelectionLength + 1)
            Else
                strRight = Mid(tb.Text, tb.SelectionStart + 1)
            End If
            ' A clipboard with no text gives an empty Buffer, so the text is rebuilt unchanged.
            Buffer = Clipboard.GetText(TextDataFormat.Text)
            tb.Text = strLeft & Buffer & strRight
            ' Puts the caret directly after the pasted text.
            tb.SelectionStart = Len(strLeft & Buffer)
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error occurred during pasting the text - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Public Sub SelectAll(ByVal tb As System.Windows.Forms.TextBox)
        'Select all text content
        Try
            ' Length.Equals(Nothing) is False only for length 0, so an empty box is left alone.
            If Not tb.Text.ToString.Length.Equals(Nothing) Then
                tb.SelectionStart = 0
                tb.SelectionLength = Len(tb.Text)
            End If
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error occurred in performing the action - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the settings modally, then reapplies the font settings to tb. Finally disposes the
    ''' form even when either step fails.
    ''' </summary>
    Public Sub OpenSettingsScreen(ByVal tb As System.Windows.Forms.TextBox)
        Dim frmSettingScreen As New frmSettings
        Try
            frmSettingScreen.ShowDialog()
            SetFontValues(tb)
        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error occurred in performing the action - " & g_AppTitle)
            Err.Clear()
        Finally
            frmSettingScreen.Dispose()
            frmSettingScreen = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies the stored font face and size to tb. It falls back to Comic Sans MS when the face is
    ''' empty, and to 8 points when the size is empty or "0".
    ''' </summary>
    Public Sub SetFontValues(ByVal tb As System.Windows.Forms.TextBox)
        'Initialize the Font Face and Font Size values

        logLineAdd("SetFontValues", 0)
        On Error GoTo SetFontValues_Error

        Dim strFontFace As String
        Dim strFontSize As String

        strFontFace = GetFontFace()
        strFontSize = GetFontSize()

        If Not strFontFace = "" Then
            strFontFace = strFontFace
        Else
            strFontFace = "Comic Sans MS"
        End If

        If Not strFontSize = "0" And Not strFontSize = "" Then
            strFontSize = strFontSize
        Else
            strFontSize = "8"
        End If

        ' The Font constructor raises an error for a face with no regular style. Resume Next keeps
        ' that from jumping to the handler, and the same face and size are retried in italic.
        On Error Resume Next
        tb.Font = New System.Drawing.Font(strFontFace, Convert.ToSingle(strFontSize))
        If Err.Number <> 0 Then
            Err.Clear()
            tb.Font = New System.Drawing.Font(strFontFace, Convert.ToSingle(strFontSize), System.Drawing.FontStyle.Italic)
        End If

SetFontValues_Enditit:
        On Error GoTo 0
        Exit Sub

' Logs and reports any earlier failure, such as reading the settings, then resumes at the exit
' label so the sub returns normally.
SetFontValues_Error:
        logLineAdd("SetFontValues_Error", 10000)

        Select Case Err.Number

        End Select
        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, MessageBoxIcon.Error, "frmEmailNote.SetFontValues - " & g_AppTitle)
        Resume SetFontValues_Enditit
    End Sub

    ''' <summary>
    ''' Recolors only the form's direct child controls whose Tag is "Yes". Under Option Compare Text
    ''' the match ignores case. Controls nested inside containers are not visited.
    ''' </summary>
    Public Sub ChangeNoteColor(ByVal lngColorValue As Long, ByVal objForm As Object)
        'Change the note color

        logLineAdd("ChangeNoteColor", 0)
        On Error GoTo ChangeNoteColor_Error

        Dim ctrl As System.Windows.Forms.Control
        For Each ctrl In objForm.Controls()
            If ctrl.Tag = "Yes" Then
                ' lngColorValue is read as an OLE BGR value, so &HFF gives red and &HFF0000 gives
                ' blue. A value outside the Int32 range raises an overflow, which the handler
                ' reports.
                ctrl.BackColor = System.Drawing.ColorTranslator.FromOle(Convert.ToInt32(lngColorValue))
            End If
        Next ctrl

ChangeNoteColor_Enditit:
        On Error GoTo 0
        Exit Sub

ChangeNoteColor_Error:
        logLineAdd("ChangeNoteColor_Error", 10000)

        Select Case Err.Number

        End Select

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, MessageBoxIcon.Error, "Error occurred when changing note color - " & g_AppTitle)
        Resume ChangeNoteColor_Enditit
    End Sub

    ''' <summary>
    ''' Replaces any selection with the current time, formatted as dd-MMM-yyyy hh:mm tt (12-hour
    ''' clock with AM/PM) and padded by one space on each side.
    ''' </summary>
    Public Sub InsertDateTime(ByVal tb As System.Windows.Forms.TextBox)
        'Insert current timestamp at cursor point
        Dim strLeft As String 'Before inserting
        Dim strRight As String 'After inserting
        Try
            strLeft = Mid(tb.Text, 1, tb.SelectionStart)
            strRight = Mid(tb.Text, tb.SelectionStart + tb.SelectionLength + 1)

            tb.Text = strLeft & " " & Format(Now, "dd-MMM-yyyy hh:mm tt") & " " & strRight
            ' Focus is set before the caret moves, so the caret lands after the stamp and its
            ' trailing space with nothing selected.
            tb.Focus()
            tb.SelectionStart = Len(strLeft & " " & Format(Now, "dd-MMM-yyyy hh:mm tt") & " ")
            tb.SelectionLength = 0

        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Critical, "Error occurred in inserting date/time - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Gathers header details for the printout and passes them, with the HTML notes and the mail
    ''' item, to frmPrintChoice. When there are no notes it only informs the user.
    ''' </summary>
    Public Sub Print(ByVal strHTMLNotes As String, ByVal m_oMail As MailItem)
        'Print the current open notes
        Dim iL As Integer
        Dim objSenderItem As Object
        Dim strSender As String
        Dim strReceivedTime As String
        Dim strSentOn As String
        Dim strRecipents() As String
        Dim strListOfRec As String
        Dim strSubject As String
        Dim strFromDate As String
        Dim frmPrintScreen As frmPrintChoice

        logLineAdd("cmdPrint_Click", 0)

        Try
            ' Appending "" makes a Nothing string compare as empty.
            If (strHTMLNotes & "") <> "" Then

                RedemptionCleanup()
                objSenderItem = CreateObject("enRedemption.enSafeMailItem")
                objSenderItem.Item = m_oMail
                If IsReceivedMail(m_oMail) Then
                    ' For received mail the sender is printed. A blank name or the generic
                    ' "Microsoft Office Outlook" name falls back to the address alone.
                    If objSenderItem.SenderName <> "" And objSenderItem.SenderName <> "Microsoft Office Outlook" Then
                        strSender = strSender & objSenderItem.SenderName & " (" & SenderEmail(m_oMail, True) & ")"
                    Else
                        strSender = strSender & SenderEmail(m_oMail, True)
                    End If
                    strReceivedTime = objSenderItem.ReceivedTime
                Else
                    ' For other mail the recipients are printed, each followed by "; ".
                    strRecipents = AllRecipientsGet(m_oMail)
                    For iL = 1 To UBound(strRecipents)
                        strListOfRec = strListOfRec & strRecipents(iL) & "; "
                    Next iL
                    strSentOn = objSenderItem.SentOn
                End If
                If objSenderItem.Subject = "" Then
                    strSubject = ""
                Else
                    strSubject = objSenderItem.Subject
                End If

                ' The printed date defaults to today and is replaced by the received time when
                ' present. The sent-on time wins when both are set.
                strFromDate = Format(Now, "dd MMM yyyy")
                If (strReceivedTime & "") <> "" Then
                    strFromDate = Format(CDate(strReceivedTime), "dd MMM yyyy")
                End If
                If (strSentOn & "") <> "" Then
                    strFromDate = Format(CDate(strSentOn), "dd MMM yyyy")
                End If

                frmPrintScreen = New frmPrintChoice
                frmPrintScreen.SetPrintProperties(strHTMLNotes, strSender, strListOfRec, strSubject, strFromDate, m_oMail)
                frmPrintScreen.ShowDialog()
                frmPrintScreen.Dispose()
                frmPrintScreen = Nothing
            Else
                MessageBox.Show("There are no notes to print.", "Print Notes - " & g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "Error occurred in printing - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

End Module
