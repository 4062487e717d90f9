' Shows, edits and stores a note for one Outlook mail item. The caller sets selEmailItem and
' EmailNotesClass before the form loads. Load fills the header and loads either a blank note or
' the stored HTML and color, and the first Activated keeps a copy of the body in
' m_strNoteUnchanged. Save, Cancel and the Add/Remove button compare the live body with that copy
' and with IsBlankNote to decide whether to store, delete, confirm or just close. The Add path
' builds a paged menu of suggested notes, whose ItemClicked and Closing handlers work together
' through m_blnCloseAttachNotesMenu and m_intCurMaxCount.
Option Compare Text

#Region "IMPORTS"
Imports Microsoft.Office.Interop
#End Region

''' <summary>
''' Load reads objNote and m_objSelEmail straight away, so both write-only properties must be set
''' before the form is shown; otherwise Load ends in its error handler.
''' </summary>
Public Class frmEmailNote

#Region "VARIABLE DECLARATION"

    ''' <summary>
    ''' A sentinel for NoteColorChange: this value means "use the Color argument", and any other
    ''' value is read as an OLE color.
    ''' </summary>
    Private Const USE_COLOR_PARAMETER As Integer = -1

    Private m_objSelEmail As Outlook.MailItem

    Private objNote As EmailNotes.clsEmailNotes
    Private oImages As EmailNotes.clsMenuImage

    ''' <summary>
    ''' When True, the next Activated call takes the baseline copy of the body; ItemClicked sets it
    ''' back to True after linking a note so the new body becomes the baseline.
    ''' </summary>
    Private blnOnce As Boolean = True
    ''' <summary>
    ''' Baseline HTML body that Save and Cancel compare against to tell whether the user edited the
    ''' note.
    ''' </summary>
    Private m_strNoteUnchanged As String = ""

    ''' <summary>
    ''' Index at which the next "&lt;&lt; Show More &gt;&gt;" item goes. It grows by
    ''' NOTES_SUGGES_COUNT for each page and resets when the menu closes any other way. With a page
    ''' size of 8 and 20 suggestions, the menu shows items 0-7 plus Show More, then 8-15 plus Show
    ''' More, then 16-19 with none.
    ''' </summary>
    Private m_intCurMaxCount As Integer = NOTES_SUGGES_COUNT
    ''' <summary>
    ''' ItemClicked sets this to False only for Show More, so the Closing that follows the same
    ''' click cancels the close and adds the next page. Closing sets it back to True each time it
    ''' runs.
    ''' </summary>
    Private m_blnCloseAttachNotesMenu As Boolean = False

    ''' <summary>
    ''' Suggestions fetched when Add is pressed; Closing reads this same list again to add later
    ''' pages, so it must not be replaced while the menu is open.
    ''' </summary>
    Private alNotesList As System.Collections.ArrayList

    Private blnFrmEmailNoteFrm As Boolean = False
#End Region


    Public Property FrmEmailNoteForm() As Boolean
        Get
            FrmEmailNoteForm = blnFrmEmailNoteFrm
        End Get

        Set(ByVal value As Boolean)
            blnFrmEmailNoteFrm = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object but stored in a MailItem field, so a value that is not a MailItem fails at
    ''' this assignment.
    ''' </summary>
    Public WriteOnly Property selEmailItem() As Object
        Set(ByVal value As Object)
            m_objSelEmail = value
        End Set
    End Property

    Public WriteOnly Property EmailNotesClass() As clsEmailNotes
        Set(ByVal value As clsEmailNotes)
            objNote = value
        End Set
    End Property

    ''' <summary>
    ''' Has two modes. With USE_COLOR_PARAMETER it paints the tagged controls and the form with
    ''' ControlColor and leaves the editor alone. With any other value it converts the OLE value,
    ''' and also sets the editor's BG_Color and BackColor and refreshes. For example, an OLE value
    ''' of 255 (red in the low byte) gives red.
    ''' </summary>
    Private Sub NoteColorChange(ByVal lngColorValue As Long, Optional ByVal ControlColor As System.Drawing.Color = Nothing)

        Try
            logLineAdd("NoteColorChange", 0)

            If lngColorValue.Equals(USE_COLOR_PARAMETER) Then

                'If the background of the form is changed then changed background for each tagged control
                For Each Ctrl As Control In Me.Controls

                    ' Under Option Compare Text this test ignores case, so a Tag of "yes" matches
                    ' too; controls with other tags keep their color.
                    If Ctrl.Tag = "Yes" Then Ctrl.BackColor = ControlColor

                Next
                'Assign the color to the form
                Me.BackColor = ControlColor

            Else

                'If the background of the form is changed then changed background for each tagged control
                For Each Ctrl As Control In Me.Controls

                    ' CInt throws if the stored value is outside Integer range; the Catch below
                    ' reports it.
                    If Ctrl.Tag = "Yes" Then Ctrl.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(lngColorValue))

                Next
                'Assign the color to the form
                Me.BackColor = System.Drawing.ColorTranslator.FromOle(CInt(lngColorValue))

                ' Keeps the editor's own background in step with the form so the note area matches
                ' the chosen color.
                HtmlEmailNotes.BG_Color = Me.BackColor

                HtmlEmailNotes.BackColor = Me.BackColor

                Me.Refresh()

            End If

        Catch ex As Exception

            logLineAdd("NoteColorChange_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                            "frmEmailNote.NoteColorChange - " & g_AppTitle)

        End Try

    End Sub

    ''' <summary>
    ''' Decides on the current body and on whether a note already exists. An edited, non-blank body
    ''' is stored. An existing note with an unchanged body, or no note at all, just closes. The last
    ''' case, an existing note whose body is now blank, asks to delete it.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        Dim strColor As String = ""
        Dim intCountEmails As Integer = 0
        Dim blnErrorDuringDeleteOrDetach As Boolean = False

        Try

            logLineAdd("cmdSave_Click", 0)

            If TrialExpired() Then

                Me.Close()

            Else

                If HtmlEmailNotes.HTMLBody.ToString.Equals(m_strNoteUnchanged) = False AndAlso _
                                                        HtmlEmailNotes.IsBlankNote = False Then

                    ' ToOle returns an Integer, which is stored as text; Load later turns it back
                    ' into a color with CLng, so the two must stay in the same format.
                    strColor = System.Drawing.ColorTranslator.ToOle(Me.BackColor)

                    ' A new note is first linked to the mail, then given its color and body, and
                    ' Update writes it.
                    If objNote.Found = False Then objNote.EmailsAdd(m_objSelEmail)

                    objNote.Color = strColor

                    objNote.Notes = HtmlEmailNotes.HTMLBody

                    objNote.Update()

                    Me.Close()

                ElseIf objNote.Found = True AndAlso HtmlEmailNotes.HTMLBody.ToString.Equals(m_strNoteUnchanged) = True Then

                    Me.Close()

                ElseIf objNote.Found = False Then

                    Me.Close()

                Else

                    ' The email count only picks the wording of the prompt; both answers of Yes
                    ' call Delete.
                    intCountEmails = objNote.EmailsCount()

                    Dim msgRet As Object

                    If intCountEmails.Equals(1) Then

                        msgRet = MsgBox("Do you want to Delete this Note?" & vbNewLine & _
                                                                    vbNewLine & "Choose Yes to Delete Note OR No to go back to Note", _
                                                                    vbQuestion + vbYesNo + vbDefaultButton2 + vbMsgBoxSetForeground, _
                                                                    "Delete Previous Note - " & g_AppTitle)

                    ElseIf intCountEmails > 1 Then

                        msgRet = MsgBox("This note is linked to more than one email." & vbNewLine & vbNewLine & _
                                                                "Do you want to delete the note from all emails?" & vbNewLine & vbNewLine & _
                                                                "Click Yes to delete or No to go back to the Note.", _
                                                                vbQuestion + vbYesNo + vbDefaultButton2 + vbMsgBoxSetForeground, _
                                                                "Delete Previous Note - " & g_AppTitle)

                    End If

                    Select Case msgRet

                        Case MsgBoxResult.Yes

                            If intCountEmails = 1 Then

                                If objNote.Delete Then
                                    Me.Close()
                                Else
                                    blnErrorDuringDeleteOrDetach = True
                                End If

                            ElseIf intCountEmails > 1 Then

                                If objNote.Delete() Then
                                    Me.Close()
                                Else
                                    blnErrorDuringDeleteOrDetach = True
                                End If

                            End If

                        Case MsgBoxResult.No

                            ' Reloading reads objNote.Notes and its color again, so the blanked
                            ' body is replaced by the stored note and the form stays open.
                            frmEmailNote_Load()

                    End Select

                End If

            End If

        Catch ex As Exception

            logLineAdd("cmdSave_Click_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            ' This one error number gets a privileges message instead of the generic error box.
            If Errornumber = -2147024891 Then

                MsgBox("You do not have sufficient privelledges to this email.", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "Email Privileges - " & g_AppTitle)

            Else

                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                        "frmEmailNote.cmdSave_Click - " & g_AppTitle)

            End If

            Err.Clear()

        Finally

            ' The Finally block reports a failed Delete after any Catch has run. The count picks
            ' "Deleted" wording for one email and "Detached" wording for several.
            If blnErrorDuringDeleteOrDetach Then

                If intCountEmails = 1 Then

                    MsgBox("Note Could Not be Deleted", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Delete Unsuccessful - " & g_AppTitle)

                ElseIf intCountEmails > 1 Then

                    MsgBox("Note Could Not be Detached", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Detach Unsuccessful - " & g_AppTitle)

                End If

                Err.Clear()

            End If

        End Try

    End Sub

    ''' <summary>
    ''' Passes the editor's HTML and the mail item to Print only when the note is not blank.
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrint.Click

        Try

            If HtmlEmailNotes.IsBlankNote = False Then

                Print(HtmlEmailNotes.HTMLBody, m_objSelEmail)

            Else

                MessageBox4Word("There are no notes to print.", vbOKOnly + vbInformation, "Print - " & g_AppTitle)

            End If

        Catch ex As Exception

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                "frmEmailNote.cmdPrint_Click - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' When the trial has expired, this offers to open the order page instead of editing. Otherwise
    ''' it inserts the date and time into the editor, setting focus before and after so the
    ''' insertion lands in the note and the caret stays there.
    ''' </summary>
    Private Sub cmdAddDateTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddDateTime.Click

        Dim msgRet As MsgBoxResult

        Try

            If TrialExpired() = True Then

                msgRet = MsgBox("Your Email Notes for Outlook Trial has Expired!" & vbNewLine & _
                                 vbNewLine & "Would you like to go to our Website to register now?", vbInformation + vbYesNo, _
                                 "Trial Expired - " & g_AppTitle)

                If msgRet = MsgBoxResult.Yes Then

                    'Open the page for buying the status
                    OpenURL("http://www.vendor.example/order.asp")

                End If

            Else

                HtmlEmailNotes.Focus()
                HtmlEmailNotes.SetFocus = True

                HtmlEmailNotes.InsertDateTime()

                HtmlEmailNotes.Focus()
                HtmlEmailNotes.SetFocus = True

            End If

        Catch ex As Exception

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.cmdAddDateTime_Click - " & g_AppTitle)

            Err.Clear()

        End Try

        msgRet = Nothing

    End Sub


    ''' <summary>
    ''' The parameters are optional so ItemClicked can call this directly after linking a note.
    ''' </summary>
    Private Sub frmEmailNote_Activated(Optional ByVal sender As Object = Nothing, Optional ByVal e As System.EventArgs = Nothing) Handles Me.Activated

        Try
            logLineAdd("frmEmailNote_Activated", 0)

            ' Only the first activation after a load takes the baseline. Because Load has already
            ' put the blank template or stored note in the editor, an untouched note compares as
            ' unchanged.
            If blnOnce = True Then

                blnOnce = False

                If TrialExpired() Then

                    ' With an expired trial the note stays visible but cannot be edited.
                    HtmlEmailNotes.ReadOnlyHTML = True

                Else

                    HtmlEmailNotes.SetFocusOnNotes(True)

                End If

                '29-FEB
                m_strNoteUnchanged = HtmlEmailNotes.HTMLBody

            Else

                ' Later activations only re-apply the header font, so a font setting changed while
                ' the form was in the background takes effect.
                ChangeFontFaceHeader()

            End If

        Catch ex As Exception

            logLineAdd("frmEmailNote_Activated_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.frmEmailNote_Activated - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub


    ''' <summary>
    ''' Drops the form's references to the image helper, the mail item and the note object; the
    ''' objects themselves are not deleted.
    ''' </summary>
    Private Sub frmEmailNote_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            logLineAdd("frmEmailNote_FormClosing", 0)

            If Not oImages Is Nothing Then oImages = Nothing

            If Not m_objSelEmail Is Nothing Then m_objSelEmail = Nothing

            If Not objNote Is Nothing Then objNote = Nothing

        Catch ex As Exception

            logLineAdd("frmEmailNote_FormClosing_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                    "frmEmailNote.FormClosing - " & g_AppTitle)

        End Try

    End Sub

    ''' <summary>
    ''' The parameters are optional so the Save "No" path and ItemClicked can rerun it. It fills the
    ''' header from a wrapper object around the selected mail, then loads either a blank template
    ''' with the default color or the stored note with its color. The cleanup call runs both before
    ''' the wrapper is made and in Finally.
    ''' </summary>
    Private Sub frmEmailNote_Load(Optional ByVal sender As Object = Nothing, Optional ByVal e As System.EventArgs = Nothing) Handles Me.Load

        Dim intloc As Integer
        Dim lngColorValue As Long = Nothing
        Dim objMail As Object
        Dim strColor As String
        Dim strTime As String
        Dim arrRecipients() As String
        Dim strReceivedFrom As String

        Try

            logLineAdd("Form_Load", 0)

            'To make the HTMLTextBox editable otherwise it's readonly
            RedemptionCleanup()

            HtmlEmailNotes.ReadOnlyHTML = False

            ' Creates the wrapper by its ProgID and points it at the selected Outlook item; later
            ' header fields are read through it.
            objMail = CreateObject("enRedemption.enSafeMailItem", "")

            objMail.Item = m_objSelEmail

            ' A mail that is neither received nor sent is saved through both the wrapper and the
            ' Outlook item before any of its fields are read.
            If Not (IsReceivedMail(m_objSelEmail) Or IsSentMail(m_objSelEmail)) Then

                objMail.Save()
                m_objSelEmail.Save()

            End If

            ' For received mail the header shows the sender. A real display name gives "Name
            ' (address)", for example "Ann (ann@host)". An empty name, or the default Outlook
            ' sender name, gives the address alone.
            If IsReceivedMail(m_objSelEmail) Then

                lblEmailAddresses.Text = "Received From:"

                'This change is for the displaty email address on the form for Received Email
                txtToOrFrom.Left = 113 : txtToOrFrom.Width = 353
                txtToOrFrom.Text = ""

                'Additional code added to avoid displaying text like "Microsoft Office Outlook (i.e. ""SenderEmailAddress) on the form 
                'when name is Microsoft Office Outlook and it has no actual email address (Mostly when << You deleted this message >> case)
                'added Feb 26 2010
                If objMail.SenderName <> "" And objMail.SenderName <> "Microsoft Office Outlook" Then

                    txtToOrFrom.Text = txtToOrFrom.Text & objMail.SenderName & " (" & SenderEmail(m_objSelEmail, True) & ")"

                Else

                    txtToOrFrom.Text = txtToOrFrom.Text & SenderEmail(m_objSelEmail, True)
                    'End of change --------------------------------------


                End If

                strTime = objMail.ReceivedTime

            Else

                lblEmailAddresses.Text = "Sent To:"

                ' The left edge and width change with the label text so the box lines up after
                ' "Sent To:" rather than "Received From:".
                txtToOrFrom.Left = 74 : txtToOrFrom.Width = 392
                txtToOrFrom.Text = ""

                arrRecipients = AllRecipientsGet(m_objSelEmail)

                ' The loop starts at index 1, so element 0 of the returned array is not shown;
                ' each shown recipient is followed by "; ".
                For intloc = 1 To UBound(arrRecipients)
                    txtToOrFrom.Text = txtToOrFrom.Text & arrRecipients(intloc) & "; "
                Next

                strReceivedFrom = objMail.SentOn

            End If

            If objMail.Subject.Equals("") Then

                txtSubject.Text = ""

            Else

                txtSubject.Text = objMail.Subject

            End If

            'THIS FUNCTION IS FOR BEFORE AND AFTER OPEN
            ChangeFontFaceHeader()

            ' The button's Tag ("ADD" or "REMOVE") is what cmdNoteAddRemove_Click branches on, so
            ' it must match objNote.Found.
            If objNote.Found = False Then

                cmdNoteAddRemove.Tag = "ADD"

                cmdNoteAddRemove.Text = "          Add &Note"

                cmdNoteAddRemove.TextAlign = System.Drawing.ContentAlignment.MiddleLeft

                'Load image on the 'cmdNoteAddRemove'
                cmdNoteAddRemove.Image = My.Resources.add
                cmdNoteAddRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft

                HtmlEmailNotes.HTMLBody = GetEmptyHTMLNote(False)

                lngColorValue = CLng(GetDefaultFormColor())

            Else

                cmdNoteAddRemove.Tag = "REMOVE"

                cmdNoteAddRemove.Text = "Remove &Note"

                cmdNoteAddRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
                cmdNoteAddRemove.Image = My.Resources.delete
                cmdNoteAddRemove.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft

                HtmlEmailNotes.HTMLBody = objNote.Notes

                strColor = objNote.Color

                ' A stored note with no saved color falls back to the default form color, the same
                ' as a new note.
                If strColor.Equals("") Then
                    lngColorValue = CLng(GetDefaultFormColor())
                Else
                    lngColorValue = CLng(strColor)
                End If

            End If

            ' Passing an OLE value, not the sentinel, makes NoteColorChange also update the
            ' editor's background.
            NoteColorChange(lngColorValue)

        Catch ex As Exception

            logLineAdd("Form_Load_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            ' One specific permission message is swallowed silently; any other error is shown.
            If Not Err.Description = "You do not have sufficient permission to perform this operation on this object.  See the folder contact or your system administrator." Then

                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.Form_Load - " & g_AppTitle)

            End If


            Err.Clear()

        Finally

            ' Runs even when Load failed, so the wrapper is released and the cleanup runs on every
            ' path.
            objMail = Nothing

            RedemptionCleanup()

        End Try

    End Sub

    ''' <summary>
    ''' cmdCancel is the form's CancelButton, so Esc also runs this handler. It carries no
    ''' DialogResult (Mono closes a dialog as soon as such a button is clicked), so answering No
    ''' leaves the form open.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        Dim msgRet As Object
        Dim strColor As String = ""
        Dim strCurrentColor As String = ""

        Try

            logLineAdd("cmdCancel_Click", 0)
            strCurrentColor = System.Drawing.ColorTranslator.ToOle(Me.BackColor)

            ' An expired trial closes without a prompt, since the note could not be edited.
            If TrialExpired() Then
                Me.Close()
            Else
                ' The empty first branch is on purpose: an edited, non-blank body falls through to
                ' the prompt. An existing note whose body was blanked also falls through. Every
                ' other case closes at once and jumps past the prompt.
                If HtmlEmailNotes.HTMLBody.ToString.Equals(m_strNoteUnchanged) = False AndAlso HtmlEmailNotes.IsBlankNote = False Then

                ElseIf objNote.Found = True AndAlso HtmlEmailNotes.IsBlankNote = True Then

                Else

                    Me.Close()

                    GoTo SkipRest

                End If

                'This message is now displayed for all the times changes has been made
                msgRet = MsgBox("You have made changes to this note. Do you want to ignore the changes and close this screen?", _
                                                        vbQuestion + vbYesNo + vbDefaultButton2, "Close without Saving - " & g_AppTitle)

                Select Case msgRet
                    Case MsgBoxResult.Yes
                        Me.Close()
                    Case MsgBoxResult.No
                        Me.DialogResult = DialogResult.None
                End Select

            End If

SkipRest:

        Catch ex As Exception

            logLineAdd("cmdCancel_Click_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                     "frmEmailNote.cmdCancel_Click - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' REMOVE hands the work to NoteDetachOrDelete; any other Tag builds and shows the menu of
    ''' notes that can be attached.
    ''' </summary>
    Private Sub cmdNoteAddRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNoteAddRemove.Click

        Try

            If cmdNoteAddRemove.Tag = "REMOVE" Then

                NoteDetachOrDelete()

            Else 'NOW IT HAS TO BE "ADD" NOTE TO THIS EMAIL

                Dim tsMenuArchive As ToolStripItem
                Dim intIndex As Integer

                Me.Cursor = Cursors.WaitCursor

                Try

                    ' Any error while fetching or listing is swallowed here, so the wait cursor is
                    ' still reset and the menu still opens, perhaps only partly filled.
                    alNotesList = objNote.ListNotesSuggestionGet(m_objSelEmail, True, Nothing, Nothing, Nothing, False, "")

                    cmsAttachNotes.Items.Clear()

                    ' An empty or missing list gives a single placeholder tagged NO_NOTES, which
                    ' the Opening handler disables.
                    If alNotesList Is Nothing OrElse alNotesList.Count.Equals(0) Then

                        tsMenuArchive = cmsAttachNotes.Items.Add("No suitable notes found ")
                        tsMenuArchive.ToolTipText = ""
                        tsMenuArchive.Tag = "NO_NOTES"

                    Else
                        'Add the menu items to list
                        For intIndex = 0 To alNotesList.Count - 1

                            ' Stops at m_intCurMaxCount and adds a Show More item as the last
                            ' entry, which Closing relies on when it removes that item.
                            If m_intCurMaxCount.Equals(intIndex) Then

                                tsMenuArchive = cmsAttachNotes.Items.Add("<< Show More >>")
                                tsMenuArchive.ToolTipText = ""
                                tsMenuArchive.ToolTipText = "Load more suggestions"
                                tsMenuArchive.Tag = "SHOW_MORE"

                                tsMenuArchive = Nothing

                                Exit For

                            End If

                            tsMenuArchive = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList.Item(intIndex).NoteTopic.ToString))
                            tsMenuArchive.ToolTipText = ""
                            tsMenuArchive.ToolTipText = GetFixedToolTipSize(alNotesList.Item(intIndex).NoteContent.ToString)
                            ' The Tag holds the note's ID string, which ItemClicked passes to
                            ' AddLinkToNote.
                            tsMenuArchive.Tag = alNotesList.Item(intIndex).NoteEID.ToString

                            tsMenuArchive = Nothing

                        Next

                    End If


                Catch ex As Exception

                End Try

                Me.Cursor = Cursors.Default

                ' Opens the menu just below the button's bottom edge.
                cmsAttachNotes.Show(cmdNoteAddRemove, New Point(0, cmdNoteAddRemove.Height))

            End If

        Catch ex As Exception

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.cmdNoteAddRemove - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Maps NoteRemove's return code to what the user sees. Codes 1 and 3 close the form. Codes 2,
    ''' 4 and -1 show a message and keep the form open so the user can try again. Any other code
    ''' does nothing.
    ''' </summary>
    Private Sub NoteDetachOrDelete()

        Dim intReturnCode As Integer = 0

        Try

            intReturnCode = NoteRemove(objNote)

            Select Case intReturnCode

                Case 1

                    'Close the form
                    Me.Close()

                Case 2

                    'Possible error while deleting note, so use message box and 
                    'do not close the message box so the user is able to select this note again and remove it.

                    MsgBox("Delete Operation for Note could not be completed." & vbNewLine & _
                                                vbNewLine & "Please contact Support for further information", _
                                                vbExclamation + vbOKOnly _
                                                , "Delete Note Unsuccessful - " & g_AppTitle)

                Case 3

                    'Close the form
                    Me.Close()

                Case 4

                    'Possible error while detaching note, so use message box and 
                    'do not close the message box so the user is able to select this note again and remove it.
                    MsgBox("Note could not be detached from selected email." & vbNewLine & _
                                                vbNewLine & "Please contact Support for further information", _
                                                vbExclamation + vbOKOnly _
                                                , "Detach Note Unsuccessful - " & g_AppTitle)

                Case -1

                    'Possible error while detaching the Note so use message box and 
                    'do not close the message box so the user is able to select this note again and detach it.
                    MsgBox("Note could not be removed from selected email." & vbNewLine & _
                                                vbNewLine & "Please contact Support for further information", _
                                                vbExclamation + vbOKOnly _
                                                , "Note Removal Unsuccessful - " & g_AppTitle)


            End Select

        Catch ex As Exception

            logLineAdd("NoteDetachOrDelete_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.NoteDetachOrDelete - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' For a Show More click (flag False and reason ItemClicked), it cancels the close and removes
    ''' the last item, which is always the Show More entry. It then appends from the old limit up to
    ''' the new one, adding a fresh Show More if items remain. Example with a page size of 8 and 20
    ''' notes: the second page adds items 8-15 plus Show More; the third adds 16-19 and no Show
    ''' More.
    ''' </summary>
    Private Sub cmsAttachNotes_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles cmsAttachNotes.Closing

        Dim tsMenuArchive As ToolStripItem
        Dim intCumCountFirst As Integer = Me.m_intCurMaxCount
        Dim intIndex As Integer

        If Me.m_blnCloseAttachNotesMenu = False AndAlso e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then

            e.Cancel = True

            'Add 8 extra items to list if user falicates moved to another menu
            m_intCurMaxCount = m_intCurMaxCount + NOTES_SUGGES_COUNT

            'Remove the "Show More" item
            cmsAttachNotes.Items.RemoveAt(cmsAttachNotes.Items.Count - 1)

            For intIndex = intCumCountFirst To alNotesList.Count - 1

                If m_intCurMaxCount.Equals(intIndex) Then

                    tsMenuArchive = cmsAttachNotes.Items.Add("<< Show More >>")
                    tsMenuArchive.ToolTipText = ""
                    tsMenuArchive.ToolTipText = "Load more suggestions"
                    tsMenuArchive.Tag = "SHOW_MORE"

                    tsMenuArchive = Nothing

                    Exit For

                End If

                tsMenuArchive = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList.Item(intIndex).NoteTopic.ToString))
                tsMenuArchive.ToolTipText = ""
                tsMenuArchive.ToolTipText = GetFixedToolTipSize(alNotesList.Item(intIndex).NoteContent.ToString)
                tsMenuArchive.Tag = alNotesList.Item(intIndex).NoteEID.ToString

                tsMenuArchive = Nothing

            Next

        Else

            ' Any other close resets the page size, so the next time the menu opens it starts with
            ' one page again.
            m_intCurMaxCount = NOTES_SUGGES_COUNT

        End If

        ' Resets the flag so a later close, such as Esc or a click outside the menu, really closes
        ' it unless another Show More click clears the flag first.
        m_blnCloseAttachNotesMenu = True

    End Sub

    ''' <summary>
    ''' Runs before the Closing raised by the same click. Show More only clears the flag. A note
    ''' item links that note to the mail by its ID, refreshes objNote with Find, and reloads the
    ''' form. It then sets blnOnce and calls Activated so the newly linked body becomes the new
    ''' baseline.
    ''' </summary>
    Private Sub cmsAttachNotes_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsAttachNotes.ItemClicked

        Dim objNoteCls As clsEmailNotes

        Try

            If e.ClickedItem.Tag.ToString.Equals("SHOW_MORE") Then

                m_blnCloseAttachNotesMenu = False

            Else

                m_blnCloseAttachNotesMenu = True

                objNoteCls = New clsEmailNotes

                objNoteCls.AddLinkToNote(e.ClickedItem.Tag.ToString, m_objSelEmail)

                objNoteCls = Nothing

                ' Find must run before the reload so that objNote.Found and Notes describe the
                ' note just linked, and Load switches the button to REMOVE.
                objNote.Find(m_objSelEmail, False, False, "")
                frmEmailNote_Load()

                blnOnce = True
                frmEmailNote_Activated()

            End If

        Catch ex As Exception

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.cmsAttachNotes - " & g_AppTitle)

            Err.Clear()

        Finally

            objNoteCls = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' The editor reports its own color change, so the sentinel is used and the editor's colors are
    ''' not written back.
    ''' </summary>
    Private Sub HtmlEmailNotes_NoteColorChanged(ByVal myColor As System.Drawing.Color) Handles HtmlEmailNotes.NoteColorChanged

        Try

            NoteColorChange(USE_COLOR_PARAMETER, myColor)

        Catch ex As Exception

            logLineAdd("HtmlEmailNotes_NoteColorChanged_Error", 10000)

            Dim Errornumber As Integer

            Errornumber = Err.Number

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, _
                                        "frmEmailNote.HtmlEmailNotes_NoteColorChanged - " & g_AppTitle)

            Err.Clear()

        End Try

    End Sub

    ''' <summary>
    ''' Sets the four header controls to bold 9.75-point text in the configured font face. Errors
    ''' are ignored, so a font that cannot be created leaves the previous fonts in place.
    ''' </summary>
    Private Sub ChangeFontFaceHeader()

        Dim strFontFace As String = ""

        Try

            'Get Font Face
            strFontFace = GetFontFace()

            txtSubject.Font = New System.Drawing.Font(strFontFace, 9.75, System.Drawing.FontStyle.Bold)
            txtToOrFrom.Font = New System.Drawing.Font(strFontFace, 9.75, System.Drawing.FontStyle.Bold)
            lblSubject.Font = New System.Drawing.Font(strFontFace, 9.75, System.Drawing.FontStyle.Bold)
            lblEmailAddresses.Font = New System.Drawing.Font(strFontFace, 9.75, System.Drawing.FontStyle.Bold)

        Catch ex As Exception

            Err.Clear()

        End Try

    End Sub

    Private Sub cmsAttachNotes_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsAttachNotes.Opening

        ' Disables the lone NO_NOTES placeholder so it cannot be clicked and reach ItemClicked's
        ' linking path.
        If cmsAttachNotes.Items.Count = 1 AndAlso cmsAttachNotes.Items.Item(0).Tag.Equals("NO_NOTES") Then

            cmsAttachNotes.Items.Item(0).Enabled = False

        End If

    End Sub
End Class
