' Hosts the note editor shown beside an Outlook mail item, in either an explorer or an inspector
' window. Init and ReLoad share one path: they find the note linked to the mail through
' clsEmailNotes, switch the add/delete button and bottom panel between linked and new-note modes,
' and load the note's HTML and colour through InitializeControls. They then restore the stored
' pane width by raising ExpandToSize or ContractClicked for the host to act on. Edits are written
' back when the editor loses focus or its colour changes. Linking an existing note goes through a
' paged context menu, where cmdDeleteAttach_MouseDown and cmsAttachNotes_Closing share alNotesList
' and m_intCurMaxCount.
Option Compare Text
Option Explicit On
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop

Partial Public Class TaskPane

    ''' <summary>
    ''' The mail whose note is shown. Init and ReLoad set it and ReleaseMail clears it. Save and
    ''' TaskPane_SizeChanged do nothing while it is Nothing.
    ''' </summary>
    Dim m_oMail As Outlook.MailItem
    Dim m_ID As String
    Dim m_boolReadOnly As Boolean
    ''' <summary>
    ''' Assigned in InitializeControls and EmptyNoteReplace. After each assignment it is read back
    ''' from the editor, so it holds the editor's own form of the markup rather than the string
    ''' passed in.
    ''' </summary>
    Dim strOriginalNotes As String
    ''' <summary>
    ''' Replaced by a fresh instance before each Find in Init and ReLoad, so Found and Notes
    ''' describe only the latest lookup.
    ''' </summary>
    Dim objNote As New clsEmailNotes
    ''' <summary>
    ''' True when the pane sits in an inspector. It selects the InspectorTPSize or ExplorerTPSize
    ''' setting and changes what NotesPaneLostFocus does after a first save.
    ''' </summary>
    Dim blnInspectorWindow As Boolean
    ''' <summary>
    ''' Set through MailItemSending. While True, NotesPaneLostFocus does not re-run Init after
    ''' saving a new note.
    ''' </summary>
    Dim m_blnSendingMode As Boolean = False
    ''' <summary>
    ''' Height in pixels of the bottom panel in its normal layout. The trial layout adds this same
    ''' amount, so a panel exactly this high marks the normal layout.
    ''' </summary>
    Const NOTESPANE_BOTTOMPNL_SIZEVAL = 26

    Public Event ExpandClicked()
    Public Event ContractClicked()
    Public Event DeleteClicked()
    ''' <summary>
    ''' lngSize is the requested pane width. Init and ReLoad raise it with the stored width, adding
    ''' 10 when g_OutlookVersion is 15, and with 74 just before collapsing.
    ''' </summary>
    Public Event ExpandToSize(ByVal lngSize As Long)

    ''' <summary>
    ''' Stays False until a mail has been loaded, so TaskPane_SizeChanged does not write widths
    ''' produced while the pane is still being built.
    ''' </summary>
    Private blnPaneSizeInitialized As Boolean = False

    ''' <summary>
    ''' Suggestions fetched in cmdDeleteAttach_MouseDown. They are kept so the Closing handler can
    ''' append further entries after "Show More" without fetching again.
    ''' </summary>
    Dim alNotesList As ArrayList
    ''' <summary>
    ''' Index at which the "Show More" entry is placed. It grows by NOTES_SUGGES_COUNT on each "Show
    ''' More" and is reset when the menu really closes.
    ''' </summary>
    Dim m_intCurMaxCount As Integer = NOTES_SUGGES_COUNT
    ''' <summary>
    ''' ItemClicked sets this False when "Show More" was chosen, so the Closing handler cancels the
    ''' close and extends the list. Every Closing sets it back to True.
    ''' </summary>
    Dim m_blnCloseAttachNotesMenu As Boolean = True
    ''' <summary>
    ''' True when the host reports the mail's entry ID cannot be read. The editor then stays hidden
    ''' and the buttons disabled, and TaskPane_Resize keeps the editor hidden.
    ''' </summary>
    Dim blnMS2013BugState As Boolean = False


    ''' <summary>
    ''' True while the editor shows the placeholder that GetNote supplies for a mail without a note.
    ''' Save and NotesPaneLostFocus then skip, and EmptyNoteReplace swaps in an empty note and
    ''' clears it.
    ''' </summary>
    Private m_blnNoNotes As Boolean = False

    Public Sub Init(ByVal oMailItem As Outlook.MailItem, Optional ByVal blnInspector As Boolean = False)

        Dim strSize As String
        Dim lngSize As Long

        Try
            ' Returns without touching the pane while the editor reports another form open.
            If htmlEmailNotes.IsOtherFormsOpen Then
                Exit Sub
            End If

            blnInspectorWindow = blnInspector
            m_blnNoNotes = False

            ' A new instance is created so nothing from the previous mail's lookup survives into
            ' this one.
            objNote = Nothing
            objNote = New clsEmailNotes

            pnlxEmails.Visible = True

            m_oMail = oMailItem

            objNote.Find(m_oMail, False, False, "")

            ' Linked mode. The DELETE tag is read by cmdDeleteAttach_MouseDown to choose unlinking
            ' over listing suggestions.
            If (objNote.Found) Then
                cmdDeleteAttach.Tag = "DELETE"
                cmdDeleteAttach.Image = imglstButtonImages.Images("deletenote")
                ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Unlink/Delete Note")
                ' Respond is offered only for received or sent mail.
                If (IsReceivedMail(m_oMail) Or IsSentMail(m_oMail)) Then
                    cmdRespond.Enabled = True
                Else
                    cmdRespond.Enabled = False
                End If
                cmdPrint.Enabled = True

                pctCreateNote.Visible = False
                pctViewNotes.Visible = True

                lblNotesLinked.Text = "Note linked to:"

                lnklblxEmails.Visible = True
                ' The bottom panel switches to linked layout only when the note lists at least one
                ' email. With zero emails it keeps its previous layout.
                If objNote.EmailsCount > 0 Then
                    NotesPaneBottomPanelDisplay(False)
                End If

            Else
                cmdDeleteAttach.Tag = "ADD"
                cmdDeleteAttach.Image = imglstButtonImages.Images("addnote")
                ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Link to existing note")
                cmdRespond.Enabled = False
                cmdPrint.Enabled = False
                pctCreateNote.Visible = True
                pctViewNotes.Visible = False

                NotesPaneBottomPanelDisplay(True)
            End If

            ' Runs after the mode switch. GetNote inside it relies on objNote having just been
            ' found.
            InitializeControls()

            ' Width restore. A stored "0" means collapsed, and 300 is used when nothing is stored.
            ' Example: stored "300" with the pane 250 wide raises ExpandToSize(300), or 310 when
            ' g_OutlookVersion is 15. A non-numeric value makes CInt throw, and the Catch ends the
            ' method.
            strSize = "0"
            If (Not oMailItem Is Nothing) Then
                If (blnInspectorWindow) Then
                    strSize = GetSetting("zenrono", "0x5419356251", "InspectorTPSize", 300)
                Else
                    strSize = GetSetting("zenrono", "0x5419356251", "ExplorerTPSize", 300)
                End If

                blnPaneSizeInitialized = True

                If (strSize.Equals("0")) Then
                    ' Collapses when the pane is currently expanded (pnlExpand hidden), or in an
                    ' inspector whose width is not 68. It first requests width 74, then raises
                    ' ContractClicked.
                    If (pnlExpand.Visible.Equals(False) Or (blnInspectorWindow And Not (Me.Width = 68))) Then
                        lngSize = 74
                        RaiseEvent ExpandToSize(lngSize)
                        RaiseEvent ContractClicked()
                    End If
                Else
                    If (Not Me.Width.Equals(CInt(strSize))) Then
                        If g_OutlookVersion = 15 Then
                            RaiseEvent ExpandToSize(CLng(strSize) + 10)
                        Else
                            RaiseEvent ExpandToSize(CLng(strSize))
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception ends Init silently. Controls already changed keep their new state.
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Writes the editor HTML into the note only when it differs from the stored text, is not blank
    ''' and contains a closing HTML tag. Returns early while another form is open or while the
    ''' placeholder is shown for a mail without a note.
    ''' </summary>
    Public Sub Save()
        Dim strColor As String

        If (htmlEmailNotes.IsOtherFormsOpen) Then Exit Sub
        If (objNote Is Nothing) Then Exit Sub

        If (m_blnNoNotes) Then
            If objNote.Found.Equals(False) Then
                Exit Sub
            End If
        End If

        strColor = ""

        If (Not m_oMail Is Nothing) Then
            ' The colour is stored as an OLE colour integer in text form; GetNote reads it back
            ' with CLng.
            strColor = ColorTranslator.ToOle(htmlEmailNotes.BG_Color).ToString

            If (Not htmlEmailNotes.HTMLBody.ToString.Equals(objNote.Notes) And Not htmlEmailNotes.IsBlankNote) Then
                ' The ToUpper check makes the tag test case-insensitive, so a body without a
                ' closing tag is not stored.
                If (htmlEmailNotes.HTMLBody.ToUpper.Contains("</HTML>")) Then

                    ' An empty stored text means a new note, so the current mail is added to its
                    ' email list before the first Update.
                    If objNote.Notes.Equals("") Then
                        objNote.EmailsAdd(m_oMail)
                    End If

                    objNote.Color = strColor
                    objNote.Notes = htmlEmailNotes.HTMLBody
                    objNote.Update()
                    m_blnNoNotes = False
                End If
            ElseIf htmlEmailNotes.IsBlankNote Then
                If objNote.Notes.Equals("") Then
                    'dont save anything
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns the stored HTML and colour when a note was found. Otherwise it returns a
    ''' placeholder, sets lngColor to 0 (which InitializeControls treats as the default colour) and
    ''' sets m_blnNoNotes.
    ''' </summary>
    Private Function GetNote(ByRef lngColor As Long) As String
        Dim strNote As String

        strNote = ""

        If (objNote.Found) Then
            lngColor = CLng(objNote.Color)
            strNote = objNote.Notes
        Else
            lngColor = 0
            strNote = GetEmptyHTMLNote(True)
            m_blnNoNotes = True
        End If

        Return strNote
    End Function

    Private Sub InitializeControls()
        Dim lngColor As Long

        Try
            strOriginalNotes = GetNote(lngColor)
            htmlEmailNotes.HTMLBody = strOriginalNotes
            ' Reading the body back stores the editor's form of the markup rather than the string
            ' assigned.
            strOriginalNotes = htmlEmailNotes.HTMLBody

            ' IIf evaluates both arms, so GetDefaultFormColor runs even when the note has a
            ' colour. The chosen value is parsed to Int32 and converted from OLE to a Color.
            htmlEmailNotes.BG_Color = ColorTranslator.FromOle(Convert.ToInt32(IIf(lngColor.Equals(0), GetDefaultFormColor(), lngColor.ToString)))
            htmlEmailNotes.BackColor = htmlEmailNotes.BG_Color

            ' An expired trial makes the editor read-only. Otherwise, for a mail without a note,
            ' focus is not placed in the editor.
            If (TrialExpired()) Then
                htmlEmailNotes.ReadOnlyHTML = True
            Else
                htmlEmailNotes.ReadOnlyHTML = False
                If (objNote.Found.Equals(False)) Then
                    htmlEmailNotes.SetFocusOnNotes(False)
                End If
            End If

            Me.BackColor = htmlEmailNotes.BG_Color
            pnlButtons.BackColor = Me.BackColor
            pnlButtons.Refresh()
            pnlxEmails.BackColor = Me.BackColor
            pnlxEmails.Refresh()

        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Like Init, but does nothing when given the mail already shown, unless the previous call left
    ''' the pane in the bug state. It also takes the host's report that the entry ID cannot be read.
    ''' </summary>
    Public Sub ReLoad(ByVal oMailItem As Outlook.MailItem, Optional ByVal blnCannotRetrieveEntryID As Boolean = False)
        Dim strSize As String
        Dim lngSize As Long

        If (htmlEmailNotes.IsOtherFormsOpen) Then Exit Sub

        ' The previous bug state is kept, so a mail first shown in that state is reloaded even if
        ' the same instance arrives again.
        Dim blnWasBugState As Boolean = blnMS2013BugState
        blnMS2013BugState = blnCannotRetrieveEntryID

        ' In the bug state the placeholder is loaded, the editor hidden and the buttons disabled.
        ' m_oMail and objNote are left unchanged.
        If (blnMS2013BugState) Then
            lblMS2013BugState.Visible = True
            htmlEmailNotes.HTMLBody = GetEmptyHTMLNote(False)
            htmlEmailNotes.Visible = False
            pnlButtons.Enabled = False
            Exit Sub
        Else
            lblMS2013BugState.Visible = False
            htmlEmailNotes.Visible = True
            pnlButtons.Enabled = True
        End If

        ' Same mail instance: the note is not reloaded unless the previous call left the pane in
        ' the bug state. The bug-state display above is still updated.
        If (oMailItem Is m_oMail) AndAlso Not blnWasBugState Then
            Exit Sub
        End If

        m_oMail = oMailItem
        objNote = Nothing
        objNote = New clsEmailNotes

        objNote.Find(m_oMail, False, False, "")
        pnlxEmails.Visible = True

        m_blnNoNotes = False

        If (objNote.Found) Then
            cmdDeleteAttach.Tag = "DELETE"
            cmdDeleteAttach.Image = imglstButtonImages.Images("deletenote")
            ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Unlink/Delete Note")
            If (IsReceivedMail(m_oMail) Or IsSentMail(m_oMail)) Then
                cmdRespond.Enabled = True
            Else
                cmdRespond.Enabled = False
            End If
            cmdPrint.Enabled = True

            pctCreateNote.Visible = False
            pctViewNotes.Visible = True

            lnklblxEmails.Visible = True
            lblNotesLinked.Text = "Note linked to:"

            If objNote.EmailsCount > 0 Then
                NotesPaneBottomPanelDisplay(False)
            End If

        Else
            cmdDeleteAttach.Tag = "ADD"
            cmdDeleteAttach.Image = imglstButtonImages.Images("addnote")
            ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Link to existing note")
            pctCreateNote.Visible = True
            pctViewNotes.Visible = False
            NotesPaneBottomPanelDisplay(True)
            cmdRespond.Enabled = False
            cmdPrint.Enabled = False
        End If

        InitializeControls()

        ' Same width restore as Init, except that collapsing depends only on pnlExpand being
        ' hidden, with no inspector width check.
        strSize = "0"
        If (Not oMailItem Is Nothing) Then
            If (blnInspectorWindow) Then
                strSize = GetSetting("zenrono", "0x5419356251", "InspectorTPSize", 300)
            Else
                strSize = GetSetting("zenrono", "0x5419356251", "ExplorerTPSize", 300)
            End If

            blnPaneSizeInitialized = True

            If (strSize.Equals("0")) Then
                If (pnlExpand.Visible.Equals(False)) Then
                    lngSize = 74
                    RaiseEvent ExpandToSize(lngSize)
                    RaiseEvent ContractClicked()
                End If
            Else
                If (Not Me.Width.Equals(CInt(strSize))) Then
                    If g_OutlookVersion = 15 Then
                        RaiseEvent ExpandToSize(CLng(strSize) + 10)
                    Else
                        RaiseEvent ExpandToSize(CLng(strSize))
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub TaskPane_Load(sender As Object, e As EventArgs) Handles Me.Load
        cmdDate.Image = imglstButtonImages.Images("datetime")
        cmdPrint.Image = imglstButtonImages.Images("print")

        ' This text is shown in place of the editor while ReLoad has the pane in the bug state.
        lblMS2013BugState.Text = "The note cannot be displayed here due to a bug in Outlook." & vbCrLf & vbCrLf & "Please open the email if you wish to view or edit the attached note."

    End Sub

    Private Sub TaskPane_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Dim blnExpand As Boolean

        Try

            ' A width at or below pnlExpand's width counts as collapsed. Collapsed shows pnlExpand
            ' and the expand label, and hides the editor, buttons and linked-emails panel.
            If Me.Width <= pnlExpand.Width Then blnExpand = False Else blnExpand = True

            lblContract.Visible = blnExpand
            lblExpand1.Visible = Not (blnExpand)

            ' For versions above 14 the visible label is also raised in z-order and the hidden one
            ' sent back.
            If (g_OutlookVersion > 14) Then
                If (lblExpand1.Visible) Then
                    lblExpand1.BringToFront()
                Else
                    lblExpand1.SendToBack()
                End If

                If (lblContract.Visible) Then
                    lblContract.BringToFront()
                Else
                    lblContract.SendToBack()
                End If
            End If
            htmlEmailNotes.Visible = blnExpand
            pnlExpand.Visible = Not (blnExpand)
            ' The linked-emails panel follows the expand state only when a note was found.
            If (objNote.Found) Then
                pnlxEmails.Visible = blnExpand
            End If

            pnlButtons.Visible = blnExpand

            ' Overrides the assignment above: the editor's visibility ends up depending only on
            ' the bug state.
            htmlEmailNotes.Visible = (Not (blnMS2013BugState))
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub lblExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ExpandClicked()
    End Sub

    Private Sub lblContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblContract.Click
        RaiseEvent ContractClicked()
    End Sub

    Private Sub lblExpand1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExpand1.Click
        RaiseEvent ExpandClicked()
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        blnPaneSizeInitialized = False

        ' Add any initialization after the InitializeComponent() call.
        On Error Resume Next
        Dim myColor As Color

        myColor = ColorTranslator.FromOle(CInt(GetDefaultFormColor()))
        htmlEmailNotes.BG_Color = myColor
        htmlEmailNotes.BackColor = myColor
        Me.BackColor = myColor
        htmlEmailNotes.HTMLBody = GetEmptyHTMLNote(False)
        pnlButtons.BackColor = Me.BackColor
        pnlxEmails.BackColor = Me.BackColor
        ' Starts hidden until the host shows it.
        Me.Visible = False

        Err.Clear()
    End Sub

    Private Sub cmdDeleteAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAttach.Click

    End Sub

    '****************************************************************
    'Procedure:    cmdDeleteAttach_MouseDown()
    'Parameters:   ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs
    'Description:  Unlinks/deletes the current note, or lists existing notes that can be linked
    '****************************************************************
    Private Sub cmdDeleteAttach_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDeleteAttach.MouseDown
        Dim objItem As ToolStripItem
        Dim i As Integer

        ' In DELETE mode the note is unlinked or deleted, and Init then re-runs to switch the pane
        ' into ADD mode.
        If (cmdDeleteAttach.Tag.Equals("DELETE")) Then
            DetachOrDelete()
            Init(m_oMail, blnInspectorWindow)

        Else
            ' ADD mode: lists notes suggested for this mail in cmsAttachNotes, shown below the
            ' button.
            Me.Cursor = Cursors.WaitCursor
            Try

                Try
                    ' If this call throws, the Clear below is skipped and the menu shows the items
                    ' it already held.
                    alNotesList = objNote.ListNotesSuggestionGet(m_oMail, True, Nothing, Nothing, Nothing, False, "")

                    cmsAttachNotes.Items.Clear()
                    'only display the first 8 or 16..20 notes
                    If alNotesList Is Nothing OrElse alNotesList.Count.Equals(0) Then
                        objItem = cmsAttachNotes.Items.Add("No suitable notes found ")
                        objItem.ToolTipText = ""
                        objItem.Tag = "NO_NOTES"

                    Else
                        ' Example: with m_intCurMaxCount at N and more than N suggestions, entries
                        ' 0 to N-1 are added, then "Show More" at index N. With N or fewer
                        ' suggestions, all are added with no "Show More". Each entry's Tag holds
                        ' the note's entry ID for ItemClicked.
                        For i = 0 To alNotesList.Count - 1
                            If m_intCurMaxCount.Equals(i) Then
                                objItem = cmsAttachNotes.Items.Add("<< Show More >>")
                                objItem.ToolTipText = ""
                                objItem.ToolTipText = "Load more suggestions"
                                objItem.Tag = "SHOW_MORE"
                                objItem = Nothing

                                Exit For
                            Else
                                objItem = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList(i).NoteTopic.ToString))
                                objItem.ToolTipText = ""
                                objItem.ToolTipText = GetFixedToolTipSize(alNotesList(i).NoteContent.ToString)
                                objItem.Tag = alNotesList(i).NoteEID.ToString
                                objItem = Nothing
                            End If
                        Next
                    End If


                Catch ex As Exception

                End Try
            Finally
                objItem = Nothing
            End Try

            Me.Cursor = Cursors.Default
            cmsAttachNotes.Show(cmdDeleteAttach, New System.Drawing.Point(0, cmdDeleteAttach.Height))

        End If


    End Sub


    '****************************************************************
    'Procedure:    cmsAttachNotes_Closing()
    'Parameters:   ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs
    'Description:  handles showing more items when <show more> item is clicked and 
    '              decides on closing the current context menu strip or not.
    '****************************************************************
    Private Sub cmsAttachNotes_Closing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles cmsAttachNotes.Closing
        Dim objItem As ToolStripItem
        ' Captured before the increment, so appended entries start where the previous page
        ' stopped.
        Dim iStartForMoreItems As Integer = m_intCurMaxCount

        'if we arent closing it then no point doing extra code
        'so if the close flag is true, then just do the normal functionality   
        'but if the close flag is false, then do the add more item functionality
        If Not m_blnCloseAttachNotesMenu Then
            'to prevent the context menu strip from closing
            e.Cancel = True

            'increase the number of items to be displayed   (note if the menu is closed down, this will revert to 8 automatically before this point
            m_intCurMaxCount += NOTES_SUGGES_COUNT

            'remove the show more item (otherwise we get an IndexOutOfBounds Exception because of FlowDirection.BottomUp)
            cmsAttachNotes.Items.RemoveAt(cmsAttachNotes.Items.Count - 1)

            'reload any items from current max count to the next 8 or whatever
            'same code as normal reload menu;  just starting from the iStartForMoreItems rather than 0 and no need to do any clearing of items etc
            For i As Integer = iStartForMoreItems To alNotesList.Count - 1
                ' Example: with a page size of 8 and 20 suggestions, the first "Show More" raises
                ' the limit to 16, removes the old last item, adds entries 8 to 15, then adds a
                ' new "Show More" at index 16. The removal relies on "Show More" being the last
                ' item.
                If m_intCurMaxCount.Equals(i) Then
                    objItem = cmsAttachNotes.Items.Add("<< Show More >>")
                    objItem.ToolTipText = ""
                    objItem.ToolTipText = "Load more suggestions"
                    objItem.Tag = "SHOW_MORE"
                    objItem = Nothing

                    Exit For
                Else
                    objItem = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList(i).NoteTopic.ToString))
                    objItem.ToolTipText = ""
                    objItem.ToolTipText = GetFixedToolTipSize(alNotesList(i).NoteContent.ToString)
                    objItem.Tag = alNotesList(i).NoteEID.ToString
                    objItem = Nothing
                End If
            Next
        Else
            ' A real close resets the page size, so the next opening starts with one page.
            m_intCurMaxCount = NOTES_SUGGES_COUNT
        End If

        'return to the default state
        m_blnCloseAttachNotesMenu = True
    End Sub

    '****************************************************************
    'Procedure:    cmsAttachNotes_ItemClicked()
    'Parameters:   ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs
    'Description:  links an existing note to current email
    '****************************************************************
    Private Sub cmsAttachNotes_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsAttachNotes.ItemClicked
        ' A local instance that hides the field. The field is refreshed by the Init call after
        ' linking.
        Dim objNote As clsEmailNotes

        Try
            ' "Show More" only sets the flag. Closing, which follows this handler, cancels the
            ' close and appends entries.
            If e.ClickedItem.Tag.ToString.Equals("SHOW_MORE") Then
                m_blnCloseAttachNotesMenu = False
            Else
                m_blnCloseAttachNotesMenu = True

                objNote = New clsEmailNotes
                ' The Tag holds the note entry ID set when the menu was built.
                objNote.AddLinkToNote(e.ClickedItem.Tag.ToString, m_oMail)
                objNote = Nothing

                Init(m_oMail, blnInspectorWindow)
            End If
        Catch ex As Exception

        Finally
            objNote = Nothing
        End Try

    End Sub

    Private Sub objBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objBlue.Click
        ' ChangeNoteColor receives this pane together with the colour. ChangeHeaderFooterColor
        ' then copies whatever BG_Color the editor holds onto the surrounding panels. The other
        ' colour handlers below follow the same pattern.
        ChangeNoteColor(RGB(208, 247, 244), Me)
        ChangeHeaderFooterColor()
    End Sub

    Private Sub objGreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objGreen.Click
        ChangeNoteColor(RGB(209, 251, 203), Me)
        ChangeHeaderFooterColor()
    End Sub

    Private Sub objPink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objPink.Click
        ChangeNoteColor(RGB(253, 208, 251), Me)
        ChangeHeaderFooterColor()
    End Sub

    Private Sub objPurple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objPurple.Click
        ChangeNoteColor(RGB(219, 210, 239), Me)
        ChangeHeaderFooterColor()
    End Sub

    Private Sub objWhite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objWhite.Click
        ChangeNoteColor(RGB(253, 253, 253), Me)
        ChangeHeaderFooterColor()
    End Sub

    Private Sub objYellow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objYellow.Click
        ChangeNoteColor(RGB(255, 255, 128), Me)
        ChangeHeaderFooterColor()
    End Sub

    ''' <summary>
    ''' Makes the pane, button panel, linked-emails panel and editor background match the editor's
    ''' current BG_Color.
    ''' </summary>
    Private Sub ChangeHeaderFooterColor()
        Me.BackColor = htmlEmailNotes.BG_Color
        pnlButtons.BackColor = Me.BackColor
        pnlxEmails.BackColor = Me.BackColor
        htmlEmailNotes.BackColor = Me.BackColor
    End Sub

    '****************************************************************
    'Procedure:    cmdDate_Click()
    'Parameters:   ByVal sender As Object, ByVal e As System.EventArgs
    'Description:  inserts the date and time
    '****************************************************************
    Private Sub cmdDate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDate.Click
        Dim msgAns As MsgBoxResult
        Try
            If (Not TrialExpired()) Then
                ' The placeholder is replaced first, so the date and time go into an empty note
                ' rather than the placeholder text.
                EmptyNoteReplace()
                htmlEmailNotes.Focus()
                htmlEmailNotes.SetFocus = True
                htmlEmailNotes.InsertDateTime()
                htmlEmailNotes.Focus()
                htmlEmailNotes.SetFocus = True
            Else
                ' With an expired trial, a Yes answer opens the registration page instead.
                msgAns = MsgBox("Your Email Notes for Outlook Trial has Expired!" & vbCrLf & vbCrLf & "Would you like to go to our Website to register now?", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Trial Expired - " & g_AppTitle)
                If (msgAns = MsgBoxResult.Yes) Then
                    OpenURL("http://www.notes-vendor.example/sr/en2/order.asp")
                End If
            End If

        Catch ex As Exception
            Err.Clear()
        End Try
        msgAns = Nothing
    End Sub

    Private Sub cmdPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrint.Click
        ' Prints the editor's current HTML together with the mail, including edits not yet saved.
        basNotesRightClick.Print(htmlEmailNotes.HTMLBody, m_oMail)
    End Sub

    Private Sub cmdRespond_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdRespond.Click

    End Sub

    Private Sub cmdRespond_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cmdRespond.MouseDown
        ' The respond menu opens on mouse down, directly below the button.
        ctxmnuRespond.Show(cmdRespond, New System.Drawing.Point(0, cmdRespond.Height))
        cmdRespond_MouseUp(sender, e)
    End Sub

    Private Sub cmdRespond_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cmdRespond.MouseUp
    End Sub

    Private Sub mnuReply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReply.Click
        ' Responds to the current mail with mode 1 for the Reply item. Reply All uses 2 and
        ' Forward uses 3 below.
        RespondUsingNotes(m_oMail, 1)
    End Sub

    Private Sub mnuReplyAll_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuReplyAll.Click
        RespondUsingNotes(m_oMail, 2)
    End Sub

    Private Sub mnuForward_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuForward.Click
        RespondUsingNotes(m_oMail, 3)
    End Sub

    Private Sub lblContract_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles lblContract.MouseHover
        ' On hover the plain label is swapped for its _BG twin. The MouseLeave handlers below swap
        ' them back, and clicks on the twin route to the same action.
        If (lblContract.Visible) Then
            lblContract.Visible = False
            lblContract_BG.Visible = True
        End If
    End Sub

    Private Sub lblContract_BG_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblContract_BG.Click
        lblContract_Click(sender, e)
    End Sub

    Private Sub lblContract_BG_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblContract_BG.MouseLeave
        lblContract.Visible = True
        lblContract_BG.Visible = False
    End Sub

    Private Sub lblExpand1_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles lblExpand1.MouseHover
        If (lblExpand1.Visible) Then
            lblExpand1.Visible = False
            lblExpand1_BG.Visible = True
        End If
    End Sub

    Private Sub lblExpand1_BG_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lblExpand1_BG.Click
        lblExpand1_Click(sender, e)
    End Sub

    Private Sub lblExpand1_BG_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lblExpand1_BG.MouseLeave
        lblExpand1.Visible = True
        lblExpand1_BG.Visible = False
    End Sub


    Private Sub lnklblxEmails_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnklblxEmails.Click
        ' Opens the search screen for the note's entry ID, then re-runs Init, since the note's
        ' links may have changed there.
        If (Not objNote Is Nothing) Then
            If (objNote.Found) Then
                If (Not objNote.NoteEntryID & "" = "") Then
                    OpenSearchScreen(objNote.NoteEntryID)
                    Init(m_oMail, blnInspectorWindow)
                End If
            End If
        End If
    End Sub

    Private Sub cmdUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        htmlEmailNotes.Undo()
    End Sub

    Private Sub cmdRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRedo.Click
        htmlEmailNotes.Redo()
    End Sub

    ''' <summary>
    ''' Replaces the placeholder with an empty note the first time the user acts on a mail without a
    ''' note. m_blnNoNotes is cleared, so later focus loss can save.
    ''' </summary>
    Private Sub EmptyNoteReplace()
        If (m_blnNoNotes) Then
            If objNote.Found.Equals(False) Then
                m_blnNoNotes = False
                strOriginalNotes = GetEmptyHTMLNote(False)
                htmlEmailNotes.HTMLBody = strOriginalNotes
                strOriginalNotes = htmlEmailNotes.HTMLBody
            End If
        End If
    End Sub

    Private Sub htmlEmailNotes_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles htmlEmailNotes.MouseDown
        ' Clearing the placeholder comes first, so typing starts in an empty note.
        EmptyNoteReplace()
        If Not htmlEmailNotes.wbHTMLTextBox.Focused Then
            htmlEmailNotes.Focus()
            htmlEmailNotes.SetFocus = True
            htmlEmailNotes.SetFocusOnNotes(True)
            htmlEmailNotes.wbHTMLTextBox.Focus()
            htmlEmailNotes.Focus()

        Else
            htmlEmailNotes.SetFocus = True
            htmlEmailNotes.SetFocusOnNotes(True)

        End If

    End Sub


    Private Sub pnlExpand_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pnlExpand.Click
        ' Clicks anywhere on the collapsed strip raise ExpandClicked through the expand label's
        ' handler.
        lblExpand1_BG_Click(sender, e)
    End Sub

    Private Sub pctEmailNotesLogo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pctEmailNotesLogo.Click
        lblExpand1_BG_Click(sender, e)
    End Sub

    Private Sub pctViewNotes_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pctViewNotes.Click
        lblExpand1_BG_Click(sender, e)
    End Sub

    Private Sub pctCreateNote_Click(ByVal sender As Object, ByVal e As EventArgs) Handles pctCreateNote.Click
        lblExpand1_BG_Click(sender, e)
    End Sub


    Private Sub pnlExpand_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles pnlExpand.MouseHover
        Dim note As String = ""
        Try
            ' Shows the note's plain text as a tooltip on the collapsed strip. Text over 100
            ' characters is cut to 96 plus "...", so a 150-character note shows 99 characters.
            note = htmlEmailNotes.wbHTMLTextBox.Document.Body.InnerText.ToString
            If note.Length > 100 Then
                note = note.Substring(0, 96) + "..."
            End If

            ToolTipforTaskPane.Show(note, sender)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctEmailNotesLogo_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles pctEmailNotesLogo.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub

    Private Sub pctViewNotes_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles pctViewNotes.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub

    Private Sub pctCreateNote_MouseHover(ByVal sender As Object, ByVal e As EventArgs) Handles pctCreateNote.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub

    Private Sub cmsAttachNotes_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsAttachNotes.Opening
        ' A lone "no notes" entry is disabled, so clicking it cannot try to link a note.
        If cmsAttachNotes.Items.Count.Equals(1) Then
            If cmsAttachNotes.Items(0).Tag.Equals("NO_NOTES") Then
                cmsAttachNotes.Items(0).Enabled = False
            End If
        End If
    End Sub

    Private Sub TaskPane_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Ignored until a mail has been loaded.
        If (Not blnPaneSizeInitialized) Then Exit Sub
        If (Not m_oMail Is Nothing) Then
            If (Me.Width <= pnlExpand.Width) Then
                ' Collapsed is stored as 0. Otherwise the width plus 6 is stored, so a pane 294
                ' wide stores 300, which Init and ReLoad later request through ExpandToSize.
                SaveSetting("zenrono", "0x5419356251", IIf(blnInspectorWindow, "InspectorTPSize", "ExplorerTPSize"), 0)
            Else
                SaveSetting("zenrono", "0x5419356251", IIf(blnInspectorWindow, "InspectorTPSize", "ExplorerTPSize"), Me.Width + 6)
            End If
        End If
    End Sub

    Private Sub DetachOrDelete()

        Try
            ' A mail not yet saved has no entry ID. It is saved and added to the note's emails
            ' before the note is removed.
            If m_oMail.EntryID Is Nothing Then
                m_oMail.Save()
                objNote.EmailsAdd(m_oMail)
            End If

            NoteRemove(objNote)

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the bottom panel text for new-note or linked mode. With a demo or expired trial it
    ''' grows the panel by NOTESPANE_BOTTOMPNL_SIZEVAL and shrinks the editor by the same amount to
    ''' show the register link; otherwise it undoes that growth.
    ''' </summary>
    Private Sub NotesPaneBottomPanelDisplay(ByVal blnNoteAddMode As Boolean)

        ' When GetSearchNotes returns True, the linked-emails link is hidden in both modes.
        If GetSearchNotes() Then
            lnklblxEmails.Visible = False
        End If

        If blnNoteAddMode Then
            lnklblxEmails.Visible = False
            lblNotesLinked.Text = "Type your note in space above"
            lblNotesLinked.Visible = True
        Else
            lnklblxEmails.Text = "View email(s) linked to note"
            lblNotesLinked.Visible = False
            lnklblxEmails.Left = lblNotesLinked.Left
        End If

        If gDemo OrElse TrialExpired() Then

            ' The layout grows only when the trial flag is clear or the panel is still at its
            ' normal height. This keeps repeated calls from stacking the extra height.
            If gblnNPResizedTrial = False OrElse Me.pnlxEmails.Height.Equals(NOTESPANE_BOTTOMPNL_SIZEVAL) Then
                lnklblRegister.Enabled = True
                lnklblRegister.Visible = True
                pnlxEmails.Height += NOTESPANE_BOTTOMPNL_SIZEVAL
                pnlxEmails.Top -= NOTESPANE_BOTTOMPNL_SIZEVAL
                htmlEmailNotes.Height -= NOTESPANE_BOTTOMPNL_SIZEVAL
                lnklblxEmails.Top = 8
                lblNotesLinked.Top = 8
                PictureBox2.Top = 3
                lnklblRegister.Top = 28

                gblnNPResizedAct = True
                gblnNPResizedTrial = False
                gblnNPResizedTrial = True
                gblnNPResizedAct = False
            End If


            ' Example: DaysLeft of -1 shows the expired text, 0 the expires-today text, and 5
            ' shows "Trial: 5 day(s) left".
            If clsArmCopy.DaysLeft < 0 Then
                lnklblRegister.Text = "Trial Expired. Register Now"
            ElseIf clsArmCopy.DaysLeft = 0 Then
                lnklblRegister.Text = "Your Trial Expires today! Register Now"
            Else
                lnklblRegister.Text = "Trial: " & clsArmCopy.DaysLeft.ToString & " day(s) left. Register Now"
            End If

            lnklblRegister.Visible = True
        Else

            lnklblRegister.Enabled = False
            lnklblRegister.Visible = False
            ' The layout shrinks back only when the panel is not already at normal height and its
            ' Top is above 0. The editor regains the height the panel gives up.
            If Not (Me.pnlxEmails.Height.Equals(NOTESPANE_BOTTOMPNL_SIZEVAL)) And Me.pnlxEmails.Top > 0 Then
                pnlxEmails.Height = NOTESPANE_BOTTOMPNL_SIZEVAL
                pnlxEmails.Top += NOTESPANE_BOTTOMPNL_SIZEVAL
                htmlEmailNotes.Height += NOTESPANE_BOTTOMPNL_SIZEVAL
                lnklblxEmails.Top = 8
                lblNotesLinked.Top = 8
                PictureBox2.Top = 3
                pnlxEmails.Refresh()
            End If
        End If

        Me.Refresh()

    End Sub

    Private Sub lnklblRegister_Click(ByVal sender As Object, ByVal e As EventArgs) Handles lnklblRegister.Click
        Dim fActivate As New frmActivate
        Try
            fActivate.ShowDialog()
        Catch ex As Exception
            Err.Clear()
        Finally
            fActivate = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Saves when the editor loses focus. It skips an expired trial, the placeholder and focus
    ''' moving to the date button; otherwise, when the editor text is not contained in the stored
    ''' note, it saves.
    ''' </summary>
    Private Sub NotesPaneLostFocus(ByVal strHTMLNotes As String) Handles htmlEmailNotes.NotesPaneLostFocus
        Try
            If TrialExpired() Then Exit Sub

            If m_blnNoNotes.Equals(True) Then
                Exit Sub
            End If


            If cmdDate.Focused Then
                Exit Sub
            End If
            ' Containment rather than equality decides "unchanged": the editor is unchanged when
            ' the stored note contains its HTML.
            If Not objNote.Notes.Contains(strHTMLNotes) Then

                ' A new mail without an entry ID is saved first, so the new note can be linked to
                ' it.
                If m_oMail.EntryID Is Nothing AndAlso objNote.Found = False Then
                    m_oMail.Save()
                End If

                Save()

                ' After the first save of a new note in an inspector, the pane is re-initialised
                ' so it shows the note as found. This is skipped while the mail is being sent.
                ' In the explorer the note is found again without reloading the editor, so the
                ' next save updates it too.
                If objNote.Found.Equals(False) AndAlso blnInspectorWindow AndAlso Not m_blnSendingMode Then

                    ' Re-running Init switches the inspector pane to linked mode. Focus is then
                    ' released from the editor.
                    Init(m_oMail, blnInspectorWindow)
                    htmlEmailNotes.SetFocusOnNotes(False)

                ElseIf objNote.Found.Equals(False) AndAlso Not blnInspectorWindow Then
                    ' In the explorer, a fresh Find is enough for the next save to update the note
                    ' instead of creating a second one.
                    objNote = New clsEmailNotes
                    objNote.Find(m_oMail, False, False, "")

                ElseIf g_OutlookVersion.Equals(14) Then

                    htmlEmailNotes.SetFocusOnNotes(False)
                End If
            Else
                htmlEmailNotes.SetFocusOnNotes(False)
            End If

        Catch ex As Exception
            Err.Clear()
            ' Focus is released from the editor even when saving fails.
            htmlEmailNotes.SetFocusOnNotes(False)
        End Try
    End Sub


    Private Sub htmlEmailNotes_NoteColorChanged(ByVal myColor As System.Drawing.Color) Handles htmlEmailNotes.NoteColorChanged
        Dim notetext As String = ""

        Try
            ' The surrounding panels take the new colour at once, whether or not the note is
            ' saved.
            Me.BackColor = myColor
            pnlButtons.BackColor = myColor
            pnlxEmails.BackColor = myColor

            notetext = htmlEmailNotes.HTMLBody
            ' A colour change is saved through the lost-focus path, but only when the note is
            ' non-blank and differs from the stored page, whose bgcolor is the note's colour.
            If Not htmlEmailNotes.IsBlankNote AndAlso Not notetext.Equals(objNote.Notes) Then
                NotesPaneLostFocus(notetext)
            End If

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the mail item when a note depends on it: a non-blank editor with no note found, or a
    ''' found note whose stored text no longer contains the editor HTML. A blank editor without a
    ''' note, or an unchanged note, returns early. The mail is never saved while the placeholder is
    ''' shown.
    ''' </summary>
    Public Sub SaveEmailIfNeeded()

        Try
            If Not htmlEmailNotes.IsBlankNote AndAlso Not objNote.Found Then
            ElseIf Not objNote.Found OrElse objNote.Notes.Contains(htmlEmailNotes.HTMLBody) Then
                Exit Sub
            End If
            If Not m_blnNoNotes Then
                m_oMail.Save()
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Sub MailItemSending(ByVal blnSendingEmail As Boolean)
        ' Read by NotesPaneLostFocus. The host sets it around sending.
        m_blnSendingMode = blnSendingEmail
    End Sub

    ''' <summary>
    ''' True when the editor holds text not contained in the stored note. When it is contained but
    ''' the editor is non-blank and no note was found, Init runs with False, so blnInspectorWindow
    ''' becomes False, and True is returned. Any error also returns True.
    ''' </summary>
    Public Function NoteChanged() As Boolean
        NoteChanged = False

        Try
            If objNote.Notes.Contains(htmlEmailNotes.HTMLBody) Then
                If htmlEmailNotes.IsBlankNote = False And objNote.Found.Equals(False) Then
                    Init(m_oMail, False)
                    NoteChanged = True
                Else
                    NoteChanged = False
                End If


            Else
                NoteChanged = True
            End If

        Catch ex As Exception
            Err.Clear()
            NoteChanged = True
        End Try
    End Function

    Public Sub ReleaseMail()

        Try
            m_oMail = Nothing
            ' GC.Collect after dropping the reference lets the mail's runtime wrapper be collected
            ' without waiting for a later collection.
            GC.Collect()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
End Class
