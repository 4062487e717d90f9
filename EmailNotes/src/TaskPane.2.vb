' Shows and edits the HTML note linked to one Outlook mail item inside a task pane. Init and
' ReLoad look the note up through clsEmailNotes, set the buttons for linked or unlinked mode, and
' load the HTML and colour into the editor through InitializeControls. They then restore the
' stored pane width by raising ExpandToSize or ContractClicked for the host. Edits are written
' back by Save, which is reached from the editor's lost-focus and colour events. The host drives
' the rest through SaveEmailIfNeeded, NoteChanged, MailItemSending and ReleaseMail. The fields
' m_oMail, objNote and m_blnNoNotes are shared by every path, and Option Compare Text makes VB's =
' and <> string comparisons case-insensitive.
Option Compare Text

Public Class TaskPane

#Region "Declarations"
    ''' <summary>
    ''' The mail item whose note is shown; it is replaced by Init or ReLoad and set to Nothing by
    ''' ReleaseMail.
    ''' </summary>
    Private m_oMail As Microsoft.Office.Interop.Outlook.MailItem
    Private m_ID As String
    Private m_boolReadOnly As Boolean
    ''' <summary>
    ''' Holds the HTML as read back from the editor after loading, so it matches whatever form the
    ''' control returns rather than the raw stored text.
    ''' </summary>
    Dim strOriginalNotes As String
    ''' <summary>
    ''' Lookup result for the current mail; Found decides linked versus unlinked mode, and a new
    ''' instance is created on every Init and ReLoad.
    ''' </summary>
    Private objNote As clsEmailNotes
    ''' <summary>
    ''' True when the pane sits in a single-item window; it chooses the InspectorTPSize or
    ''' ExplorerTPSize setting and is passed back into Init on every reload.
    ''' </summary>
    Private blnInspectorWindow As Boolean
    ''' <summary>
    ''' Set by MailItemSending; while True, NotesPaneLostFocus does not re-run Init after saving a
    ''' new note.
    ''' </summary>
    Private m_blnSendingMode As Boolean
    ''' <summary>
    ''' Base height in pixels of the bottom panel, and also the amount it grows by to make room for
    ''' the register link.
    ''' </summary>
    Const NOTESPANE_BOTTOMPNL_SIZEVAL As Integer = 26
    ''' <summary>
    ''' Stays False until Init or ReLoad has read the stored width, so SizeChanged does not
    ''' overwrite the setting during the first layout.
    ''' </summary>
    Private blnPaneSizeInitialized As Boolean
    ''' <summary>
    ''' Suggested notes from ListNotesSuggestionGet, kept so the Closing handler can page further
    ''' into the same list.
    ''' </summary>
    Private alNotesList As ArrayList
    ''' <summary>
    ''' Index at which the attach menu stops and adds "Show More"; Closing raises it by 8 per page
    ''' and resets it to 8 when the menu really closes.
    ''' </summary>
    Private m_intCurMaxCount As Integer
    ''' <summary>
    ''' Tells the Closing handler whether to let the menu close; ItemClicked sets it False for the
    ''' "Show More" entry.
    ''' </summary>
    Private m_blnCloseAttachNotesMenu As Boolean
#End Region

#Region "Events"
    Public Event ExpandClicked()
    Public Event ContractClicked()
    Public Event DeleteClicked()
    ''' <summary>
    ''' Asks the host to set the pane width to the given number of pixels.
    ''' </summary>
    Public Event ExpandToSize(ByVal lngSize As Long)
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Rebuilds the whole pane for a mail item, even when it is the same object already shown; the
    ''' delete, attach and search paths call it to refresh after they change the links.
    ''' </summary>
    Public Sub Init(ByVal oMailItem As Microsoft.Office.Interop.Outlook.MailItem, Optional ByVal blnInspector As Boolean = False)
        Dim strSize As String
        Try
            If Me.htmlEmailNotes.IsOtherFormsOpen Then
                Exit Sub
            End If
            blnInspectorWindow = blnInspector
            ' Cleared here because GetNote, reached through InitializeControls, sets it True again
            ' when no note exists.
            m_blnNoNotes = False
            objNote = Nothing
            objNote = New clsEmailNotes
            pnlxEmails.Visible = True
            m_oMail = oMailItem

            ' Must run before InitializeControls, because GetNote reads objNote.Found and
            ' objNote.Notes.
            objNote.Find(m_oMail, False, False, "")


            If objNote.Found Then
                cmdDeleteAttach.Tag = "DELETE"
                cmdDeleteAttach.Image = imglstButtonImages.Images("deletenote")
                ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Unlink/Delete Note")
                'enable the respond icon for the existing notes
                If IsReceivedMail(m_oMail) Or IsSentMail(m_oMail) Then cmdRespond.Enabled = True Else cmdRespond.Enabled = False
                cmdPrint.Enabled = True
                pctCreateNote.Visible = False
                pctViewNotes.Visible = True
                lblNotesLinked.Text = "Note linked to:"
                lnklblxEmails.Visible = True
                ' The bottom panel switches to linked mode only when the note has at least one
                ' linked email; otherwise it keeps its current layout.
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
            ' Loads the note HTML and colour into the editor, now that objNote holds the lookup
            ' result.
            InitializeControls()

            strSize = "0"
            If Not (oMailItem Is Nothing) Then
                ' Expand the task pane only if requested by user or from the setting
                If blnInspectorWindow Then
                    ' The stored value is a width in pixels, or "0" for collapsed; "300" is used
                    ' when nothing has been stored yet.
                    strSize = GetSetting("zenrono", "0x5419356251", "InspectorTPSize", "300")
                Else
                    strSize = GetSetting("zenrono", "0x5419356251", "ExplorerTPSize", "300")
                End If
                blnPaneSizeInitialized = True
                ' "0" is what SizeChanged writes when the pane is collapsed; the pane is expanded
                ' to 74 and then contracted, either when the expand strip is hidden or, in an
                ' inspector, when the width is not already 68.
                If strSize.Equals("0") Then     ' default initial display
                    If pnlExpand.Visible.Equals(False) Or (blnInspectorWindow And Not Me.Width = 68) Then
                        ' do this only the first time or when it needs to be changed
                        RaiseEvent ExpandToSize(74)
                        RaiseEvent ContractClicked()
                    End If
                ElseIf Not (Me.Width.Equals(CInt(strSize))) Then
                    RaiseEvent ExpandToSize(strSize)
                End If
            End If
        Catch ex As Exception
            ' Any failure above is swallowed, which can leave the buttons already switched but the
            ' editor not reloaded.
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Writes the editor HTML and colour into objNote when the text has changed and is not blank.
    ''' </summary>
    Public Sub Save()
        Dim strColor As String

        If Me.htmlEmailNotes.IsOtherFormsOpen Then
            Exit Sub
        End If

        If objNote Is Nothing Then
            Exit Sub
        End If
        ' Reads as: when the editor still holds the placeholder and no note exists, nothing is
        ' saved; once EmptyNoteReplace clears the flag, saving goes on.
        If Not m_blnNoNotes = False Then
            If Not objNote.Found.Equals(True) Then
                Exit Sub
            End If
        End If

        strColor = ""
        If Not (m_oMail Is Nothing) Then
            ' The colour is stored as the OLE integer written as text, the same form
            ' InitializeControls turns back into a Color.
            strColor = ColorTranslator.ToOle(htmlEmailNotes.BG_Color).ToString
            If Not htmlEmailNotes.HTMLBody.ToString.Equals(objNote.Notes) And Not htmlEmailNotes.IsBlankNote Then
                ' Only complete documents are saved; the ToUpper makes the closing-tag check
                ' case-insensitive.
                If htmlEmailNotes.HTMLBody.ToUpper.Contains("</HTML>") Then
                    ' Empty stored notes mean this is the first save, so the mail is linked to the
                    ' note before the text is written.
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
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns the stored HTML and sets lngColor through ByRef; without a note it returns the
    ''' placeholder note with colour 0 and marks m_blnNoNotes so saving waits for a real edit.
    ''' </summary>
    Private Function GetNote(ByRef lngColor As Long) As String
        Dim strNotes As String
        strNotes = ""
        If objNote.Found Then
            lngColor = objNote.Color
            strNotes = objNote.Notes
        Else

            lngColor = 0
            strNotes = GetEmptyHTMLNote(True)
            m_blnNoNotes = True
        End If
        Return strNotes
    End Function
    ''' <summary>
    ''' Fills the editor and repaints the panels in the note colour; it is called only from Init and
    ''' ReLoad, after objNote has been looked up.
    ''' </summary>
    Private Sub InitializeControls()
        Dim lngColor As Long

        Try
            strOriginalNotes = GetNote(lngColor)
            htmlEmailNotes.HTMLBody = strOriginalNotes
            ' Reading the body back keeps strOriginalNotes equal to what the editor returns, not
            ' to the text that was assigned.
            strOriginalNotes = htmlEmailNotes.HTMLBody
            ' A colour of 0 means none was stored, so the default form colour is used; otherwise
            ' the stored OLE value is converted.
            htmlEmailNotes.BG_Color = ColorTranslator.FromOle(Convert.ToInt32(IIf(lngColor.Equals(0), _
                                                                GetDefaultFormColor, lngColor.ToString)))

            htmlEmailNotes.BackColor = htmlEmailNotes.BG_Color
            ' After the trial ends the note can be viewed but not edited.
            If TrialExpired() Then
                htmlEmailNotes.ReadOnlyHTML = True
            Else
                htmlEmailNotes.ReadOnlyHTML = False
                ' For a mail with no note, focus is not placed in the editor.
                If objNote.Found.Equals(False) Then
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
    ''' Same rebuild as Init, but only when a different mail object is passed (a reference
    ''' comparison), and the window kind from the last Init is kept.
    ''' </summary>
    Public Sub ReLoad(ByVal oMailItem As Microsoft.Office.Interop.Outlook.MailItem)
        Dim strSize As String
        If Me.htmlEmailNotes.IsOtherFormsOpen Then
            Exit Sub
        End If
        If Not (oMailItem Is m_oMail) Then
            m_oMail = oMailItem
            objNote = Nothing
            objNote = New clsEmailNotes
            objNote.Find(m_oMail, False, False, "")
            pnlxEmails.Visible = True

            m_blnNoNotes = False
            If objNote.Found Then
                cmdDeleteAttach.Tag = "DELETE"
                cmdDeleteAttach.Image = imglstButtonImages.Images("deletenote")
                ToolTipforTaskPane.SetToolTip(cmdDeleteAttach, "Unlink/Delete Note")
                'enable the respond icon for the existing notes
                If IsReceivedMail(m_oMail) Or IsSentMail(m_oMail) Then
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
            strSize = "0"
            If Not (oMailItem Is Nothing) Then
                ' Expand the task pane only if requested by user or from the setting
                If blnInspectorWindow Then
                    strSize = GetSetting("zenrono", "0x5419356251", "InspectorTPSize", "300")
                Else
                    strSize = GetSetting("zenrono", "0x5419356251", "ExplorerTPSize", "300")
                End If
                blnPaneSizeInitialized = True
                If strSize.Equals("0") Then     ' default initial display
                    ' Unlike Init, the collapsed case here checks only whether the expand strip is
                    ' hidden, not the inspector width.
                    If pnlExpand.Visible.Equals(False) Then
                        ' do this only the first time or when it needs to be changed
                        RaiseEvent ExpandToSize(74)
                        RaiseEvent ContractClicked()
                    End If
                ElseIf Not (Me.Width.Equals(CInt(strSize))) Then
                    RaiseEvent ExpandToSize(strSize)
                End If
            End If
        End If
    End Sub
#End Region

#Region "Layout"
    Private Sub TaskPane_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdDate.Image = imglstButtonImages.Images("datetime")
        cmdPrint.Image = imglstButtonImages.Images("print")
    End Sub

    ''' <summary>
    ''' The pane counts as collapsed when it is no wider than the expand strip; then only the strip
    ''' shows and the editor, buttons and links panel are hidden.
    ''' </summary>
    Private Sub TaskPane_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Try
            Dim blnVisible As Boolean
            If Me.Width <= pnlExpand.Width Then
                blnVisible = False
            Else
                blnVisible = True
            End If
            lblContract.Visible = blnVisible
            lblExpand1.Visible = Not (blnVisible)
            htmlEmailNotes.Visible = blnVisible
            pnlExpand.Visible = Not (blnVisible)
            ' The links panel follows the width only when a note exists; with objNote still
            ' Nothing the error is swallowed and the buttons panel is left unchanged.
            If objNote.Found Then
                pnlxEmails.Visible = blnVisible
            End If

            pnlButtons.Visible = blnVisible
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

#Region "Expand/Contract"
    Private Sub lblExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ExpandClicked()

    End Sub
    Private Sub lblContract_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblContract.Click
        RaiseEvent ContractClicked()
    End Sub
    Private Sub lblExpand1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExpand1.Click
        RaiseEvent ExpandClicked()
    End Sub

    Private Sub cmdDeleteAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAttach.Click

    End Sub
    ''' <summary>
    ''' The button's Tag, set by Init or ReLoad, picks the action: "DELETE" unlinks or removes the
    ''' note and reloads, and anything else builds the menu of suggested notes to attach.
    ''' </summary>
    Private Sub cmdDeleteAttach_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdDeleteAttach.MouseDown
        Dim myMenu As ToolStripItem
        Dim intCount As Integer
        If cmdDeleteAttach.Tag.Equals("DELETE") Then
            DetachOrDelete()
            Init(m_oMail, blnInspectorWindow)
        Else 'attach
            Me.Cursor = Cursors.WaitCursor
            Try
                Try
                    ' The items are read late-bound through NoteTopic, NoteContent and NoteEID, so
                    ' a list element without those members fails into the empty Catch below.
                    alNotesList = objNote.ListNotesSuggestionGet(m_oMail, True, Nothing, Nothing, Nothing, False, "")
                    cmsAttachNotes.Items.Clear()
                    If alNotesList Is Nothing OrElse alNotesList.Count.Equals(0) Then
                        myMenu = cmsAttachNotes.Items.Add("No suitable notes found ")
                        myMenu.ToolTipText = ""
                        myMenu.Tag = "NO_NOTES"
                        ' Exit Try still passes through Finally, so the menu opens showing just
                        ' the disabled "No suitable notes" entry.
                        Exit Try
                    End If
                    For intCount = 0 To alNotesList.Count - 1
                        ' Example: with 20 suggestions and a limit of 8, entries 0 to 7 are added
                        ' and the ninth menu item becomes "Show More".
                        If m_intCurMaxCount.Equals(intCount) Then
                            myMenu = cmsAttachNotes.Items.Add("<< Show More >>")
                            myMenu.ToolTipText = ""
                            myMenu.ToolTipText = "Load more suggestions"
                            myMenu.Tag = "SHOW_MORE"
                            myMenu = Nothing
                            Exit For
                        End If
                        myMenu = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList.Item(intCount).NoteTopic.ToString))
                        myMenu.ToolTipText = ""
                        myMenu.ToolTipText = GetFixedToolTipSize(alNotesList.Item(intCount).NoteContent.ToString)
                        ' The Tag carries the note's entry ID, which ItemClicked passes to
                        ' AddLinkToNote.
                        myMenu.Tag = alNotesList.Item(intCount).NoteEID.ToString
                        myMenu = Nothing
                    Next intCount

                Catch ex As Exception
                End Try
            Finally
                myMenu = Nothing
            End Try
            Me.Cursor = Cursors.Default
            cmsAttachNotes.Show(cmdDeleteAttach, New Drawing.Point(0, cmdDeleteAttach.Height))
        End If

    End Sub
    ''' <summary>
    ''' After a "Show More" click, the close is cancelled and the next page is appended; any other
    ''' close resets the page limit to 8.
    ''' </summary>
    Private Sub cmsAttachNotes_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosingEventArgs) Handles cmsAttachNotes.Closing

        Dim myMenu As ToolStripItem
        Dim intCount As Integer
        Dim intStartCount As Integer
        intStartCount = m_intCurMaxCount
        If Not m_blnCloseAttachNotesMenu Then
            e.Cancel = True
            ' Example: limit 8 with 20 suggestions gives a new limit of 16; the old "Show More" is
            ' removed, entries 8 to 15 are added, and a new "Show More" follows.
            m_intCurMaxCount = m_intCurMaxCount + 8
            cmsAttachNotes.Items.RemoveAt(cmsAttachNotes.Items.Count - 1)
            For intCount = intStartCount To alNotesList.Count - 1
                If m_intCurMaxCount.Equals(intCount) Then
                    myMenu = cmsAttachNotes.Items.Add("<< Show More >>")
                    myMenu.ToolTipText = ""
                    myMenu.ToolTipText = "Load more suggestions"
                    myMenu.Tag = "SHOW_MORE"
                    myMenu = Nothing
                    Exit For
                End If
                myMenu = cmsAttachNotes.Items.Add(GetFixedLength(alNotesList.Item(intCount).NoteTopic.ToString))
                myMenu.ToolTipText = ""
                myMenu.ToolTipText = GetFixedToolTipSize(alNotesList.Item(intCount).NoteContent.ToString)
                myMenu.Tag = alNotesList.Item(intCount).NoteEID.ToString
                myMenu = Nothing
            Next intCount
        Else
            m_intCurMaxCount = 8
        End If
        ' Set back to True so the next close goes through unless another "Show More" click clears
        ' it again.
        m_blnCloseAttachNotesMenu = True
    End Sub
    ''' <summary>
    ''' "Show More" only arms the Closing handler to page; any other item links the current mail to
    ''' the note whose ID is in the Tag, then reloads the pane. Errors are ignored.
    ''' </summary>
    Private Sub cmsAttachNotes_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmsAttachNotes.ItemClicked
        Dim myNote As clsEmailNotes
        Try
            If e.ClickedItem.Tag.ToString.Equals("SHOW_MORE") Then
                m_blnCloseAttachNotesMenu = False
                Exit Sub
            End If
            m_blnCloseAttachNotesMenu = True
            myNote = New clsEmailNotes
            myNote.AddLinkToNote(e.ClickedItem.Tag.ToString, m_oMail)
            myNote = Nothing
            Init(m_oMail, blnInspectorWindow)
        Catch ex As Exception
        Finally
            myNote = Nothing
        End Try

    End Sub
#End Region

#End Region

#Region "Change Note Color"
    ''' <summary>
    ''' Each colour button passes its own RGB value to ChangeNoteColor, then copies the editor's new
    ''' background to the surrounding panels.
    ''' </summary>
    Private Sub objBlue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objBlue.Click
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
    Private Sub ChangeHeaderFooterColor()
        Me.BackColor = htmlEmailNotes.BG_Color
        pnlButtons.BackColor = Me.BackColor
        pnlxEmails.BackColor = Me.BackColor
        htmlEmailNotes.BackColor = Me.BackColor
    End Sub
#End Region

#Region "Insert Date"
    ''' <summary>
    ''' Inserts the current date and time into the note, first turning the placeholder into a real
    ''' empty note so the insert lands in editable content. After the trial ends it asks whether to
    ''' open the registration page in the default browser.
    ''' </summary>
    Private Sub cmdDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDate.Click
        Dim intResult As MsgBoxResult
        Try
            If Not TrialExpired() Then
                EmptyNoteReplace()
                htmlEmailNotes.Focus()
                htmlEmailNotes.SetFocus = True
                htmlEmailNotes.InsertDateTime()
                htmlEmailNotes.Focus()
                htmlEmailNotes.SetFocus = True
            Else ' IF TRIAL IS EXPIRED 
                intResult = MsgBox("Your Email Notes for Outlook Trial has Expired!" & vbCrLf & vbCrLf & _
                                "Would you like to go to our Website to register now?", _
                                MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Trial Expired - " & g_AppTitle)
                If intResult = MsgBoxResult.Yes Then
                    Call System.Diagnostics.Process.Start("http://www.notesvendor.example/sr/en2/order.asp")
                End If
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
        ' Note : intResult = 0 (none pressed)
        ' Note : intResult = 6 (Yes pressed)
        ' Note : intResult = 7 (No pressed)
        intResult = Nothing
    End Sub
#End Region

#Region "Print"
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        Print(htmlEmailNotes.HTMLBody, m_oMail)
    End Sub
#End Region

#Region "Respond"
    Private Sub cmdRespond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRespond.Click

    End Sub
    ''' <summary>
    ''' Opens the reply menu under the button as soon as it is pressed; the chosen entry hands the
    ''' mail and the response type to RespondUsingNotes.
    ''' </summary>
    Private Sub cmdRespond_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRespond.MouseDown
        ctxmnuRespond.Show(cmdRespond, New Drawing.Point(0, cmdRespond.Height))
        cmdRespond_MouseUp(sender, e)
    End Sub
    Private Sub cmdRespond_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdRespond.MouseUp

    End Sub
    Private Sub mnuReply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReply.Click
        RespondUsingNotes(m_oMail, enumResponseType.eReply)
    End Sub
    Private Sub mnuReplyAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReplyAll.Click
        RespondUsingNotes(m_oMail, enumResponseType.eReplyAll)
    End Sub
    Private Sub mnuForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuForward.Click
        RespondUsingNotes(m_oMail, enumResponseType.eForward)
    End Sub

#End Region

#Region "ToolTip"

    ''' <summary>
    ''' The hover effect swaps the label for its _BG twin, which forwards clicks and swaps back when
    ''' the mouse leaves.
    ''' </summary>
    Private Sub lblContract_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblContract.MouseHover
        If lblContract.Visible Then
            lblContract.Visible = False
            lblContract_BG.Visible = True 'use this to make it look like it got higlighted with a .Visible = true effect.
        End If
    End Sub

    Private Sub lblContract_BG_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblContract_BG.Click
        lblContract_Click(sender, e)
    End Sub

    Private Sub lblContract_BG_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblContract_BG.MouseLeave
        lblContract.Visible = True
        lblContract_BG.Visible = False 'put background back the original.
    End Sub

    Private Sub lblExpand1_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExpand1.MouseHover
        If lblExpand1.Visible Then
            lblExpand1.Visible = False
            lblExpand1_BG.Visible = True
        End If
    End Sub

    Private Sub lblExpand1_BG_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblExpand1_BG.Click
        lblExpand1_Click(sender, e)
    End Sub

    Private Sub lblExpand1_BG_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblExpand1_BG.MouseLeave
        lblExpand1.Visible = True
        lblExpand1_BG.Visible = False
    End Sub


    Private Sub lnklblxEmails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnklblxEmails.Click
        ' String.Concat with an empty string turns a Nothing ID into "", so a missing ID and an
        ' empty ID are both skipped.
        If (objNote IsNot Nothing AndAlso objNote.Found AndAlso (String.Concat(objNote.NoteEntryID, "") <> "")) Then
            OpenSearchScreen(objNote.NoteEntryID)
            ' Reloads after the search screen closes, so the pane reflects the note as it now
            ' stands.
            Init(m_oMail, blnInspectorWindow)
        End If
    End Sub

#End Region

#Region "Undo"

    Private Sub cmdUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUndo.Click
        htmlEmailNotes.Undo()
    End Sub

#End Region

#Region "Redo"

    Private Sub cmdRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRedo.Click
        htmlEmailNotes.Redo()
    End Sub

#End Region

#Region "Empty Note_Replace"
    Private m_blnNoNotes As Boolean
    ''' <summary>
    ''' Used once per placeholder: when no note exists it replaces the placeholder HTML with an
    ''' empty note and clears m_blnNoNotes, which lets Save and NotesPaneLostFocus act on later
    ''' edits.
    ''' </summary>
    Private Sub EmptyNoteReplace()
        If m_blnNoNotes Then
            If objNote.Found.Equals(False) Then
                m_blnNoNotes = False
                strOriginalNotes = GetEmptyHTMLNote(False)
                htmlEmailNotes.HTMLBody = strOriginalNotes
                strOriginalNotes = htmlEmailNotes.HTMLBody
            End If

        End If

    End Sub
    ''' <summary>
    ''' A click in the note first removes the placeholder, then moves focus into the inner browser
    ''' control if it does not already have it.
    ''' </summary>
    Private Sub htmlEmailNotes_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles htmlEmailNotes.MouseDown
        EmptyNoteReplace()
        If htmlEmailNotes.wbHTMLTextBox.Focused = False Then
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

#End Region

#Region "Mouse HOVER"

    Private Sub pnlExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlExpand.Click
        lblExpand1_BG_Click(sender, e)
    End Sub
    Private Sub pctEmailNotesLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctEmailNotesLogo.Click
        lblExpand1_BG_Click(sender, e)
    End Sub
    Private Sub pctViewNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctViewNotes.Click
        lblExpand1_BG_Click(sender, e)
    End Sub
    Private Sub pctCreateNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctCreateNote.Click
        lblExpand1_BG_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Shows the note's plain text as a tooltip on the collapsed strip; text over 100 characters is
    ''' cut to 96 plus "...", so 150 characters become 99.
    ''' </summary>
    Private Sub pnlExpand_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlExpand.MouseHover
        Dim htmlNotes As String
        htmlNotes = ""
        Try
            htmlNotes = htmlEmailNotes.wbHTMLTextBox.Document.Body.InnerText.ToString
            If htmlNotes.Length > 100 Then
                htmlNotes = htmlNotes.Substring(0, 96) & "..."
            End If
            ToolTipforTaskPane.Show(htmlNotes, sender)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
    Private Sub pctEmailNotesLogo_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctEmailNotesLogo.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub
    Private Sub pctViewNotes_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctViewNotes.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub
    Private Sub pctCreateNote_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctCreateNote.MouseHover
        pnlExpand_MouseHover(sender, e)
    End Sub
    ''' <summary>
    ''' A lone "No suitable notes" entry is disabled before the menu shows, so it cannot reach
    ''' ItemClicked.
    ''' </summary>
    Private Sub cmsAttachNotes_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmsAttachNotes.Opening
        If cmsAttachNotes.Items.Count = 1 Then
            If cmsAttachNotes.Items(0).Tag.Equals("NO_NOTES") Then
                cmsAttachNotes.Items(0).Enabled = False
            End If
        End If
    End Sub
#End Region

#Region "Resize_Form"
    ''' <summary>
    ''' Stores the width under the inspector or explorer key after the first Init or ReLoad;
    ''' collapsed stores "0", otherwise width plus 6, so a 300-pixel pane is stored as "306".
    ''' </summary>
    Private Sub TaskPane_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Not (blnPaneSizeInitialized) Then
            Exit Sub
        End If
        If Not (m_oMail Is Nothing) Then
            If Me.Width <= pnlExpand.Width Then
                SaveSetting("zenrono", "0x5419356251", _
                            CStr(IIf(blnInspectorWindow, "InspectorTPSize", "ExplorerTPSize")), "0")
            Else
                SaveSetting("zenrono", "0x5419356251", _
                            CStr(IIf(blnInspectorWindow, "InspectorTPSize", "ExplorerTPSize")), CStr(Me.Width + 6))
            End If
        End If
    End Sub

#End Region

#Region "Delete Note"
    ''' <summary>
    ''' A mail with no EntryID has not been saved yet, so it is saved and added to the note before
    ''' NoteRemove runs; errors are swallowed.
    ''' </summary>
    Private Sub DetachOrDelete()
        Try
            If m_oMail.EntryID Is Nothing Then
                m_oMail.Save()
                objNote.EmailsAdd(m_oMail)
            End If
            NoteRemove(objNote)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
#End Region

#Region "NotesPaneBottomPanelDisplay"

    ''' <summary>
    ''' True sets up add mode (prompt text, no link), False sets up linked mode. In demo or trial
    ''' mode the bottom panel also grows by 26 pixels to hold the register link, and in the full
    ''' version it shrinks back.
    ''' </summary>
    Private Sub NotesPaneBottomPanelDisplay(ByVal blnNoteAddMode As Boolean)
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
            ' The panel grows only when it has not yet been resized for the trial or is still at
            ' its 26-pixel base height, so repeated calls do not keep growing it.
            If Not (gblnNPResizedTrial) OrElse pnlxEmails.Height.Equals(NOTESPANE_BOTTOMPNL_SIZEVAL) Then
                lnklblRegister.Enabled = True
                lnklblRegister.Visible = True
                pnlxEmails.Height = pnlxEmails.Height + NOTESPANE_BOTTOMPNL_SIZEVAL
                pnlxEmails.Top = pnlxEmails.Top - NOTESPANE_BOTTOMPNL_SIZEVAL
                htmlEmailNotes.Height = htmlEmailNotes.Height - NOTESPANE_BOTTOMPNL_SIZEVAL
                lnklblxEmails.Top = 8
                lblNotesLinked.Top = 8
                PictureBox2.Top = 3
                lnklblRegister.Top = 28
                ' After these four assignments gblnNPResizedTrial ends True and gblnNPResizedAct
                ' ends False.
                gblnNPResizedAct = True
                gblnNPResizedTrial = False
                gblnNPResizedTrial = True
                gblnNPResizedAct = False
            End If
            ' DaysLeft below zero means expired, zero means today is the last day, and otherwise
            ' the count is shown; for example, 5 gives "Trial: 5 day(s) left. Register Now".
            If CInt(clsArmCopy.DaysLeft) < 0 Then
                lnklblRegister.Text = "Trial Expired. Register Now"
            ElseIf CInt(clsArmCopy.DaysLeft) = 0 Then
                lnklblRegister.Text = "Your Trial Expires today! Register Now"
            Else
                lnklblRegister.Text = "Trial: " & clsArmCopy.DaysLeft.ToString & " day(s) left. Register Now"
            End If

            lnklblRegister.Visible = True
        Else
            lnklblRegister.Enabled = False
            lnklblRegister.Visible = False
            ' Shrinks back only a panel that is taller than the base and has a positive Top,
            ' giving the 26 pixels back to the editor.
            If Not (pnlxEmails.Height.Equals(NOTESPANE_BOTTOMPNL_SIZEVAL)) And pnlxEmails.Top > 0 Then
                pnlxEmails.Height = NOTESPANE_BOTTOMPNL_SIZEVAL
                pnlxEmails.Top = pnlxEmails.Top + NOTESPANE_BOTTOMPNL_SIZEVAL
                htmlEmailNotes.Height = htmlEmailNotes.Height + NOTESPANE_BOTTOMPNL_SIZEVAL
                lnklblxEmails.Top = 8
                lblNotesLinked.Top = 8
                PictureBox2.Top = 3
                pnlxEmails.Refresh()
            End If
        End If
        Me.Refresh()
    End Sub

#End Region

#Region "NotesPaneNotesRegister"
    ''' <summary>
    ''' Shows the activation dialog modally; any error it raises is ignored.
    ''' </summary>
    Private Sub lnklblRegister_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnklblRegister.Click
        Dim objActivate As frmActivate
        objActivate = New frmActivate()
        Try
            objActivate.ShowDialog()
        Catch ex As Exception
            Err.Clear()
        Finally
            objActivate = Nothing
        End Try

    End Sub
#End Region

#Region "NotesPane Remote"
    'Lost the focus. Save 
    Private Sub NotesPaneLostFocus(ByVal strHTMLNotes As String) Handles htmlEmailNotes.NotesPaneLostFocus
        ' Skips saving after the trial ends, while the placeholder is still shown, or when focus
        ' has moved to the date button.
        Try
            If TrialExpired() = True Then Exit Sub
            If m_blnNoNotes = True Then Exit Sub
            If cmdDate.Focused Then Exit Sub

            ' When the stored notes already contain the editor HTML, nothing has changed and only
            ' the editor focus is released.
            If objNote.Notes.Contains(strHTMLNotes) = False Then
                ' A new mail without a note is saved first so it has an EntryID that Save can link
                ' through EmailsAdd.
                If (m_oMail.EntryID Is Nothing) AndAlso (objNote.Found = False) Then
                    m_oMail.Save()
                End If
                Save()
                ' Once a new note has been saved in an inspector that is not sending, Init reloads
                ' the pane so it switches to linked mode.
                If objNote.Found.Equals(False) AndAlso blnInspectorWindow AndAlso Not m_blnSendingMode Then
                    Init(m_oMail, blnInspectorWindow)
                    htmlEmailNotes.SetFocusOnNotes(False)
                ElseIf g_OutlookVersion.Equals(14) Then
                    htmlEmailNotes.SetFocusOnNotes(False)
                End If
            Else
                htmlEmailNotes.SetFocusOnNotes(False)
            End If
        Catch ex As Exception
            Err.Clear()
            htmlEmailNotes.SetFocusOnNotes(False)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the surrounding panels, then saves through NotesPaneLostFocus when the note is not
    ''' blank and differs from the stored text.
    ''' </summary>
    Private Sub htmlEmailNotes_NoteColorChanged(ByVal myColor As System.Drawing.Color) Handles htmlEmailNotes.NoteColorChanged
        Dim CurrNotes As String
        CurrNotes = ""
        Try
            ' BackColor does not reflect changes to BG_Color after resizing the form
            Me.BackColor = myColor
            pnlButtons.BackColor = myColor
            pnlxEmails.BackColor = myColor

            CurrNotes = htmlEmailNotes.HTMLBody
            If (htmlEmailNotes.IsBlankNote = False) AndAlso (CurrNotes.Equals(objNote.Notes) = False) Then
                NotesPaneLostFocus(CurrNotes)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the mail item when the editor has content or a note exists, but not while the
    ''' placeholder is still shown; with an existing note, it saves only when the editor HTML is no
    ''' longer contained in the stored notes.
    ''' </summary>
    Public Sub SaveEmailIfNeeded()
        Try
            If (htmlEmailNotes.IsBlankNote = False) Or (objNote.Found) Then

                If objNote.Found = True Then
                    If Not (objNote.Notes.Contains(htmlEmailNotes.HTMLBody)) Then
                        'm_blnNoNotes is para to check the first time email note function is called.. flag is reset after save function is called
                        If m_blnNoNotes = False Then
                            m_oMail.Save()
                        End If
                    End If
                Else
                    If m_blnNoNotes = False Then
                        m_oMail.Save()
                    End If
                End If

            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Sub MailItemSending(ByVal blnSendingEmail As Boolean)
        m_blnSendingMode = blnSendingEmail
    End Sub

    ''' <summary>
    ''' Returns True when the editor HTML is not contained in the stored notes, or on any error.
    ''' When it is contained but the editor is not blank and no note exists, the pane is
    ''' re-initialised as a non-inspector pane and True is returned.
    ''' </summary>
    Public Function NoteChanged() As Boolean
        Dim blnChanged As Boolean
        blnChanged = False
        Try
            'saving the email will fire NoteLostFocus if necessary
            If objNote.Notes.Contains(htmlEmailNotes.HTMLBody) Then
                If (htmlEmailNotes.IsBlankNote = False) And (objNote.Found.Equals(False)) Then
                    Init(m_oMail, False)
                    blnChanged = True
                Else
                    blnChanged = False
                End If
            Else
                blnChanged = True
            End If
        Catch ex As Exception
            Err.Clear()
            blnChanged = True
        End Try
        Return blnChanged
    End Function

    ''' <summary>
    ''' Drops the mail and note references and forces a garbage collection; Save returns early until
    ''' Init runs again, and most other handlers fall into their Catch blocks.
    ''' </summary>
    Public Sub ReleaseMail()
        Try
            m_oMail = Nothing
            objNote = Nothing
            GC.Collect()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub
#End Region
End Class
