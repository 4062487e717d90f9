' Shows a found note and asks whether to link it to an email, optionally remembering the answer so
' later emails skip the question. The caller must call SetValues before showing the form and can
' read SaveToReg, SettingLink, SettingPrompt, LinkThisNote and strNoteEID after it closes. Load
' copies the incoming settings into the controls, and chkPrompt reveals the options panel for
' saving the choice. The show-more pictures load a list of suggested notes that Prev and Next page
' through, using lblxofy.Tag as a 1-based position. Option Compare Text makes the = string tests
' here, such as cmdNext.Tag = "0", ignore case.
Option Compare Text

Imports System.Reflection
Imports Microsoft.Office.Interop.Outlook


Public Class frmConfirmAutoAddPrompt
    Private Const EN_N_USER_PROP_EMAILADDRESS As String = "ENEmailAddress"

    ''' <summary>
    ''' Result fields: the button handlers overwrite these, and the caller reads them through the
    ''' read-only properties after the form closes.
    ''' </summary>
    Private m_blnSettingLink As Boolean = False
    Private m_blnPrompt As Boolean = True
    Private m_strHtmlNotes As String = "<HTML><BODY> </BODY></HTML>"
    Private m_strColor As String = ""
    Private m_blnSaveToReg As Boolean = False
    Private m_blnLinkThisNote As Boolean = False

    Private m_blnOutOfDateRange As Boolean = False
    Private m_blnDateAvailable As Boolean = False
    Private m_blnEmailAddrAvailable As Boolean = False

    Private m_strFirstReciptEmailAddr As String = ""
    Private m_objMailItem As Object = Nothing
    Private m_oENFld As MAPIFolder = Nothing
    Private m_strFirstPostItemEntryID As String = ""

    ''' <summary>
    ''' Set by the caller, passed unchanged to ListNotesSuggestionGet when more notes are requested,
    ''' and cleared when the form closes.
    ''' </summary>
    Public tblSubjAndEmail_Subj As Table = Nothing
    Public tblEmail As Table = Nothing
    ''' <summary>
    ''' Entry ID of the note chosen with Yes, or empty when the user never paged with Next.
    ''' </summary>
    Public strNoteEID As String = ""
    ''' <summary>
    ''' Holds NoteDetail objects whose NoteEID is read late-bound. lblxofy.Tag minus one indexes
    ''' into it.
    ''' </summary>
    Private arlNoteEntryIDs As New ArrayList

    Public ReadOnly Property SaveToReg() As Boolean
        Get
            Return m_blnSaveToReg
        End Get
    End Property

    Public ReadOnly Property SettingLink() As Boolean
        Get
            Return m_blnSettingLink
        End Get
    End Property

    Public ReadOnly Property SettingPrompt() As Boolean
        Get
            Return m_blnPrompt
        End Get
    End Property

    Public ReadOnly Property LinkThisNote() As Boolean
        Get
            Return m_blnLinkThisNote
        End Get
    End Property

    ''' <summary>
    ''' Must run before the form is shown. Args needs at least three elements; fewer raise an error
    ''' that is reported in a message box. Fields assigned before the failing line keep their new
    ''' values.
    ''' </summary>
    Public Sub SetValues(blnSettingLink As Boolean, _
                        blnPrompt As Boolean, _
                        strHtmlNotes As String, _
                        strColor As String, _
                        blnOutOfDateRange As Boolean, _
                        Args() As String, _
                        oMail As MailItem, oENFld As MAPIFolder, strFirstPostItemEntryID As String)
        Try

            m_blnSettingLink = blnSettingLink
            m_blnPrompt = blnPrompt
            m_strColor = strColor
            m_blnOutOfDateRange = blnOutOfDateRange
            m_strHtmlNotes = strHtmlNotes
            ' Args(0) and Args(1) are strings converted implicitly to Boolean. "True" or "False"
            ' work, and any other text throws and lands in the Catch.
            m_blnDateAvailable = Args(0)
            m_blnEmailAddrAvailable = Args(1)
            m_strFirstReciptEmailAddr = Args(2)
            m_oENFld = oENFld
            ' A fresh empty list discards paging left over from an earlier display of the same
            ' form.
            arlNoteEntryIDs = New ArrayList

            m_objMailItem = oMail
            m_strFirstPostItemEntryID = strFirstPostItemEntryID

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.SetValues - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmConfirmAutoAddPrompt_FormClosing(sender As System.Object, _
            e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try

            ' Drop the Outlook object references when the form closes. The results stay for the
            ' caller: closing a dialog keeps the form (Mono leaves the windows under a hidden
            ' dialog disabled).
            m_objMailItem = Nothing
            m_oENFld = Nothing

            tblSubjAndEmail_Subj = Nothing
            tblEmail = Nothing
            arlNoteEntryIDs = Nothing

        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub


    Private Sub frmConfirmAutoAddPrompt_Load(sender As System.Object, _
            e As System.EventArgs) Handles Me.Load
        Try
            ' When the date is in range the controls mirror the incoming settings. Otherwise the
            ' remember-choice controls are hidden, so the user can only answer for this email.
            If m_blnOutOfDateRange.Equals(False) Then
                If m_blnSettingLink Then
                    optLinkYes.Checked = True
                Else
                    optLinkNo.Checked = True
                End If
                ' The checkbox means "stop prompting", so it is the inverse of m_blnPrompt.
                If m_blnPrompt Then
                    chkPrompt.Checked = False
                Else
                    chkPrompt.Checked = True
                End If
            Else
                chkPrompt.Visible = False
                pnlOptions.Visible = False
                optLinkNo.Visible = False
                optLinkYes.Visible = False
            End If

            ' A failure in the HTML viewer is swallowed here so it does not trigger the outer
            ' error message.
            Try
                HtmlNotes.HTMLBody = m_strHtmlNotes
                HtmlNotes.ReadOnlyHTML = True
                HtmlNotes.EnableContextMenu = False

            Catch ex As System.Exception
                Err.Clear()
            End Try

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.Load - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub chkPrompt_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrompt.CheckedChanged
        Dim strMessage As String = ""
        Try
            ' Checking the box first asks for confirmation. Only a Yes answer shows and enables
            ' the link options.
            If chkPrompt.Checked.Equals(True) Then
                strMessage = "Do you wish to stop displaying the confirmation message when an existing note is found and linked to an email?" & vbNewLine & _
                                vbNewLine & _
                            "If you click Yes, you will get the option to turn off linking or to automatically link without user confirmation." & vbNewLine & vbNewLine & _
                            "We RECOMMEND THAT YOU CLICK No as this gives you the chance to view notes and confirm before they get linked to any emails."

                If MsgBox(strMessage, vbYesNo + vbInformation, "Repeat Same Action for All Future Emails - " & g_AppTitle) = MsgBoxResult.No Then
                    ' Unchecking re-raises this event with Checked False, which runs the Else
                    ' branch and disables the panel again.
                    chkPrompt.Checked = False
                    Return
                End If

                pctLine.Visible = True
                pnlOptions.Visible = True
                pnlOptions.Enabled = True
                optLinkNo.Enabled = True
                optLinkYes.Enabled = True
                lblOptionStatement.Enabled = True

                ' The plus icon is enabled only while the "do not link" option is selected,
                ' matching the two radio-button handlers below.
                If optLinkNo.Checked.Equals(True) Then
                    pbPlusIcon.Enabled = True
                Else
                    pbPlusIcon.Enabled = False
                End If

                ' Grows the form so the panel is fully visible with 10 pixels to spare below it.
                Me.Height = pnlOptions.Top + pnlOptions.DisplayRectangle.Height + 10

            Else
                ' The panel stays visible but disabled, so the previously chosen radio option
                ' remains on screen.
                pnlOptions.Enabled = False
                optLinkNo.Enabled = False
                optLinkYes.Enabled = False
                lblOptionStatement.Enabled = False

                If optLinkNo.Checked.Equals(True) Then
                    pbPlusIcon.Enabled = True
                Else
                    pbPlusIcon.Enabled = False
                End If
            End If

        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub btnYes_Click(sender As System.Object, _
    e As System.EventArgs) Handles btnYes.Click

        Try
            ' With the box checked, the choice is to be saved and prompting stops. Without it, the
            ' defaults are restored: no saving, keep prompting, linking on.
            If chkPrompt.Checked.Equals(True) Then
                m_blnSaveToReg = True
                m_blnPrompt = False

                ' If neither radio button is checked, m_blnSettingLink keeps the value it had.
                If optLinkYes.Checked.Equals(True) Then
                    m_blnSettingLink = True
                ElseIf optLinkNo.Checked.Equals(True) Then
                    m_blnSettingLink = False
                End If

            Else
                m_blnSaveToReg = False
                m_blnPrompt = True
                m_blnSettingLink = True
            End If

            m_blnLinkThisNote = True

            ' cmdNext.Tag becomes "1" only in cmdNext_Click. Paging back to the first item with
            ' Prev still keeps "1", so the first note's ID is then returned.
            If arlNoteEntryIDs Is Nothing OrElse arlNoteEntryIDs.Count.Equals(0) OrElse cmdNext.Tag = "0" Then
                strNoteEID = ""
            Else
                ' lblxofy.Tag is 1-based. For example, a Tag of 3 reads item 2 of the list.
                strNoteEID = arlNoteEntryIDs.Item(CInt(lblxofy.Tag) - 1).NoteEID.ToString()
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
        ' Runs outside the Try, so the flag is set and the form closes even if computing
        ' strNoteEID failed. In that case strNoteEID keeps its previous value.
        m_blnConfirmAutoAddPromptFormHidden = True
        Me.Close()
    End Sub

    Private Sub btnNo_Click(sender As System.Object, _
    e As System.EventArgs) Handles btnNo.Click

        Try
            If chkPrompt.Checked.Equals(True) Then
                m_blnSaveToReg = True
                m_blnPrompt = False

                If optLinkYes.Checked.Equals(True) Then
                    m_blnSettingLink = True
                ElseIf optLinkNo.Checked.Equals(True) Then
                    m_blnSettingLink = False
                End If

            Else
                m_blnSaveToReg = False
                m_blnPrompt = True
                m_blnSettingLink = True
            End If

            ' Same settings logic as btnYes, but the note is declined and strNoteEID is left
            ' unchanged.
            m_blnLinkThisNote = False

        Catch ex As System.Exception
            Err.Clear()
        End Try
        m_blnConfirmAutoAddPromptFormHidden = True
        Me.Close()
    End Sub

    Private Sub optLinkYes_CheckedChanged(sender As System.Object, _
    e As System.EventArgs) Handles optLinkYes.CheckedChanged
        pbPlusIcon.Enabled = False
    End Sub

    Private Sub optLinkNo_CheckedChanged(sender As System.Object, _
    e As System.EventArgs) Handles optLinkNo.CheckedChanged
        pbPlusIcon.Enabled = True
    End Sub

    ''' <summary>
    ''' Not an event handler: both show-more picture clicks call it. It switches the form to paged
    ''' view and fills arlNoteEntryIDs.
    ''' </summary>
    Private Sub lnklblShowMore_Click()
        Dim note As clsEmailNotes = Nothing
        Dim strItemsPath As String = ""
        Dim strMiscItemSubject As String = ""
        Dim intActualItemCount As Integer = 0
        Me.Cursor = Cursors.WaitCursor

        lnklblShowMore.Visible = False
        lblxofy.Visible = True
        cmdPrev.Visible = True
        cmdNext.Visible = True

        Try
            arlNoteEntryIDs = New ArrayList
            note = New clsEmailNotes

            arlNoteEntryIDs = note.ListNotesSuggestionGet(CType(m_objMailItem, MailItem), _
                                              False, tblSubjAndEmail_Subj, tblEmail, m_oENFld, _
                                              m_blnEmailAddrAvailable, m_strFirstReciptEmailAddr)

            ' When no suggestions come back, the list falls back to the single note identified by
            ' m_strFirstPostItemEntryID. If that lookup also fails, the list stays empty and the
            ' counter reads "1 of 0".
            If arlNoteEntryIDs Is Nothing OrElse arlNoteEntryIDs.Count = 0 Then
                Dim oPost As PostItem = Nothing
                Dim oNoteDetail As NoteDetail
                Try
                    arlNoteEntryIDs = New ArrayList
                    oPost = CType(golApp.GetNamespace("MAPI").
                                    GetItemFromID(m_strFirstPostItemEntryID, Missing.Value), PostItem)
                    oNoteDetail = New NoteDetail(m_strFirstPostItemEntryID, oPost.Body, oPost.Subject.ToString())
                    arlNoteEntryIDs.Add(oNoteDetail)
                Catch
                    Err.Clear()
                Finally
                    oNoteDetail = Nothing
                    oPost = Nothing
                End Try
            End If

            ' HtmlNotes is not reloaded here, so position 1 keeps showing the body passed in
            ' through SetValues.
            lblxofy.Text = "1 of " & arlNoteEntryIDs.Count
            lblxofy.Tag = CInt("1")

            cmdPrev.Enabled = False
            ' Next is disabled only when exactly one note exists.
            If arlNoteEntryIDs.Count.Equals(1) Then
                cmdNext.Enabled = False
            End If

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.lnklblShowMore - " & g_AppTitle)
            Err.Clear()
        Finally
            note = Nothing
            GC.Collect()
        End Try

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns False when strMailEID appears in the note's comma-separated ENDetachedEmailEID
    ''' property. For example, a property value of "A,B" with a strMailEID of "B" gives False.
    ''' Errors also give False, after a message box.
    ''' </summary>
    Private Function SuitableNote(ByVal oPost As PostItem, strMailEID As String) As Boolean
        Dim arl As New ArrayList

        SuitableNote = False
        Try
            ' Appending "" turns a Nothing property value into an empty string before Split, and
            ' Split always yields at least one element.
            arl.AddRange(Split(GetENProcessedItemProperty(oPost, "ENDetachedEmailEID") & "", ","))

            ' ArrayList.Contains uses Object.Equals, so this match is case-sensitive despite
            ' Option Compare Text.
            If strMailEID IsNot Nothing AndAlso arl.Count > 0 AndAlso arl.Contains(strMailEID & "") Then
                'User has used delete command to detach corresponding email or we are adding email using manual add feature
                SuitableNote = False
            Else
                SuitableNote = True
            End If

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.Finalize - " & g_AppTitle)
            Err.Clear()
            SuitableNote = False
        Finally
            arl = Nothing
        End Try
    End Function

    Private Sub cmdPrev_Click(sender As Object, e As EventArgs) Handles cmdPrev.Click
        SetDisplayItem(False)
    End Sub


    Private Sub cmdNext_Click(sender As Object, e As EventArgs) Handles cmdNext.Click
        ' Marks that the user has paged, which lets btnYes return a note ID.
        cmdNext.Tag = "1"
        SetDisplayItem()
    End Sub

    ''' <summary>
    ''' Moves one step in the requested direction when still in bounds and loads that note's HTML.
    ''' It then refreshes the counter and the Prev and Next buttons even when no move happened.
    ''' </summary>
    Private Sub SetDisplayItem(Optional blnNext As Boolean = True)
        Dim intXofY As Integer = 1
        Dim oPost As PostItem = Nothing

        Try
            ' An unreadable Tag leaves the position at 1.
            intXofY = CInt(lblxofy.Tag)
        Catch ex As System.Exception
        End Try

        Try
            ' Bounds check. With 3 notes at position 3, Next does not move, and the refresh below
            ' disables Next. At position 1, Prev does not move.
            If CBool(IIf(blnNext, IIf(intXofY < arlNoteEntryIDs.Count, True, False), IIf(intXofY > 1, True, False))) Then
                intXofY = CInt(IIf(blnNext, intXofY + 1, intXofY - 1))
                Try
                    oPost = CType(golApp.GetNamespace("MAPI").
                                    GetItemFromID(arlNoteEntryIDs.Item(intXofY - 1).NoteEID.ToString(), Missing.Value), PostItem)
                    HtmlNotes.HTMLBody = oPost.HTMLBody
                Catch exItem As System.Exception
                    ' A note that cannot be opened by its ID is replaced with a not-found message,
                    ' and paging still advances.
                    HtmlNotes.HTMLBody = "<HTML><BODY>This note could not be found. It may have been moved or deleted.</BODY></HTML>"
                    Err.Clear()
                End Try
            End If

            lblxofy.Text = intXofY & " of " & arlNoteEntryIDs.Count
            lblxofy.Tag = intXofY

            If intXofY.Equals(arlNoteEntryIDs.Count) Then
                cmdNext.Enabled = False
            Else
                cmdNext.Enabled = True
            End If

            If intXofY.Equals(1) Then
                cmdPrev.Enabled = False
            Else
                cmdPrev.Enabled = True
            End If

        Catch ex As System.Exception
        Finally
            oPost = Nothing
        End Try
    End Sub

    Private Sub lnklblWhy_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lnklblWhy.LinkClicked
        ShowHelp(lnklblWhy, "Reference/AutoLinking%20and%20ManualLinking.htm")
    End Sub

    Private Sub pctShowMoreHover_Click(sender As Object, e As EventArgs) Handles pctShowMoreHover.Click
        Try
            ' Both pictures are hidden so show-more can only be triggered once.
            pctShowMoreHover.Visible = False
            pctShowMore.Visible = False
            lnklblShowMore_Click()
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMore_Click(sender As Object, e As EventArgs) Handles pctShowMore.Click
        Try
            pctShowMoreHover.Visible = False
            pctShowMore.Visible = False
            lnklblShowMore_Click()
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMore_MouseHover(sender As Object, e As EventArgs) Handles pctShowMore.MouseHover
        Try
            ' Hover swapping applies only before paged view is shown, which is when cmdNext is
            ' still hidden.
            If Not cmdNext.Visible Then
                pctShowMoreHover.Visible = True
                pctShowMore.Visible = False
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMoreHover_MouseLeave(sender As Object, e As EventArgs) Handles pctShowMoreHover.MouseLeave
        Try
            If Not cmdNext.Visible Then
                pctShowMore.Visible = True
                pctShowMoreHover.Visible = False
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub
End Class
