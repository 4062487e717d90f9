' Shows a confirmation dialog before an existing note is linked to an email, with a read-only HTML
' view of the note and optional paging through other suggested notes. The caller passes settings,
' note HTML and mail context through SetValues before showing the form, and Load maps those
' settings onto the option controls. The Yes and No buttons turn the user's choices into
' SaveToReg, SettingPrompt, SettingLink, LinkThisNote and the public strNoteEID. They then hide
' the form rather than close it, so those values stay readable. The show-more pictures load the
' suggestion list, which SetDisplayItem pages through using a 1-based position kept in
' lblxofy.Tag.
Option Compare Text
Imports Microsoft.Office.Interop
Imports System.Windows.Forms
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports VB = Microsoft.VisualBasic

Public Class frmConfirmAutoAddPrompt
    Private Const EN_N_USER_PROP_EMAILADDRESS As String = "ENEmailAddress"
    Private m_blnSettingLink As Boolean = False 'False is the output
    Private m_blnPrompt As Boolean = True
    ''' <summary>
    ''' Shown in the viewer by Load if SetValues was never called.
    ''' </summary>
    Private m_strHtmlNotes As String = "<HTML><BODY> </BODY></HTML>"
    Private m_strColor As String = ""
    ''' <summary>
    ''' Set True only when the user ticked chkPrompt before answering, meaning the chosen link and
    ''' prompt settings are meant to be kept.
    ''' </summary>
    Private m_blnSaveToReg As Boolean = False
    Private m_blnLinkThisNote As Boolean = False
    ''' <summary>
    ''' When True, Load hides the prompt checkbox and link options, so only this one note is
    ''' confirmed.
    ''' </summary>
    Private m_blnOutOfDateRange As Boolean = False
    Private m_blnDateAvailable As Boolean = False
    Private m_blnEmailAddrAvailable As Boolean = False
    ''' <summary>
    ''' Taken from the third element of the Args array in SetValues.
    ''' </summary>
    Private m_strFirstReciptEmailAddr As String = ""
    Private m_objMailItem As Object = Nothing
    Private m_oENFld As Outlook.MAPIFolder = Nothing
    ''' <summary>
    ''' Used as the single fallback suggestion when the suggestion search returns nothing.
    ''' </summary>
    Private m_strFirstPostItemEntryID As String = ""
    ''' <summary>
    ''' Both tables are assigned by the caller and passed unchanged to ListNotesSuggestionGet when
    ''' more suggestions are loaded.
    ''' </summary>
    Public tblSubjAndEmail_Subj As Outlook.Table = Nothing
    Public tblEmail As Outlook.Table = Nothing
    Public strNoteEID As String = "" 'Output
    ''' <summary>
    ''' Holds NoteDetail items, read late-bound through their NoteEID member; position n in the
    ''' pager maps to index n - 1 here.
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
    ''' Must be called before the form is shown, because Load reads these fields. Args needs at
    ''' least three elements: two Boolean strings for date and email-address availability, then the
    ''' first recipient's address.
    ''' </summary>
    Public Sub SetValues(ByVal blnSettingLink As Boolean, ByVal blnPrompt As Boolean, ByVal strHtmlNotes As String, ByVal strColor As String, ByVal blnOutOfDateRange As Boolean, _
     ByVal Args() As String, ByVal oMail As Outlook.MailItem, ByVal oENFld As Outlook.MAPIFolder, ByVal strFirstPostItemEntryID As String)
        Try
            m_blnSettingLink = blnSettingLink
            m_blnPrompt = blnPrompt
            m_strColor = strColor
            m_blnOutOfDateRange = blnOutOfDateRange
            m_strHtmlNotes = strHtmlNotes
            ' CBool on a string such as "True" or "False" converts it. A non-Boolean string or a
            ' short Args array throws, and every field assigned after that point keeps its
            ' previous value.
            m_blnDateAvailable = CBool(Args(0))
            m_blnEmailAddrAvailable = CBool(Args(1))
            m_strFirstReciptEmailAddr = Args(2)
            m_oENFld = oENFld
            ' Clears any suggestions left from an earlier use of the same form instance.
            arlNoteEntryIDs = New ArrayList
            m_objMailItem = oMail
            m_strFirstPostItemEntryID = strFirstPostItemEntryID
        Catch exERR As Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.SetValues - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Releases the Outlook objects and the suggestion list only on close. Hiding through Yes or No
    ''' keeps them, so the caller can still read strNoteEID and the properties.
    ''' </summary>
    Private Sub frmConfirmAutoAddPrompt_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            m_objMailItem = Nothing
            m_oENFld = Nothing
            tblSubjAndEmail_Subj = Nothing
            tblEmail = Nothing
            arlNoteEntryIDs = Nothing
        Catch exERR As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub frmConfirmAutoAddPrompt_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Out of the date range, only the note view and the Yes/No buttons remain usable;
            ' otherwise the stored settings preselect the option controls.
            If m_blnOutOfDateRange.Equals(False) Then
                If m_blnSettingLink Then
                    optLinkYes.Checked = True
                Else
                    optLinkNo.Checked = True
                End If
                ' The checkbox means "stop prompting", so it is the inverse of m_blnPrompt:
                ' prompting True leaves it unticked.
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
            ' A viewer failure is swallowed on its own, so the option controls set above still
            ' take effect.
            Try
                HtmlNotes.HTMLBody = m_strHtmlNotes
                HtmlNotes.ReadOnlyHTML = True
                HtmlNotes.EnableContextMenu = False
            Catch exERR As Exception
                Err.Clear()
            End Try
        Catch exERR As Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.Load - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Ticking the box asks the user to confirm before showing the link options; unticking greys
    ''' them out but leaves them visible.
    ''' </summary>
    Private Sub chkPrompt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPrompt.CheckedChanged
        Dim strMsg As String = ""
        Try
            If chkPrompt.Checked.Equals(True) Then
                strMsg = "Do you wish to stop displaying the confirmation message when an existing note is found and linked to an email?" & vbCrLf & vbCrLf & _
                         "If you click Yes, you will get the option to turn off linking or to automatically link without user confirmation." & vbCrLf & vbCrLf & _
                         "We RECOMMEND THAT YOU CLICK No as this gives you the chance to view notes and confirm before they get linked to any emails."

                ' Answering No unticks the box, which raises this handler again with Checked False
                ' and disables the options before this call exits.
                If MsgBox(strMsg, MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Repeat Same Action for All Future Emails - " & g_AppTitle) = MsgBoxResult.No Then chkPrompt.Checked = False : Exit Sub
                pctLine.Visible = True
                pnlOptions.Visible = True
                pnlOptions.Enabled = True
                optLinkNo.Enabled = True
                optLinkYes.Enabled = True
                lblOptionStatement.Enabled = True
                ' The plus icon is enabled only while "don't link" is selected, the same rule the
                ' two option handlers apply.
                If optLinkNo.Checked.Equals(True) Then
                    pbPlusIcon.Enabled = True
                Else
                    pbPlusIcon.Enabled = False
                End If
                ' Grows the form just enough to show the options panel plus a 10-pixel margin.
                Me.Height = pnlOptions.Top + pnlOptions.DisplayRectangle.Height + 10
            Else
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
        Catch exERR As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' With the box ticked, the selected link option is kept and prompting is turned off. Otherwise
    ''' nothing is marked for saving, prompting stays on and SettingLink becomes True. In both cases
    ''' this note is linked.
    ''' </summary>
    Private Sub btnYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnYes.Click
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
            m_blnLinkThisNote = True
            ' strNoteEID stays empty unless suggestions were loaded and cmdNext's Tag is not "0";
            ' cmdNext_Click sets that Tag to "1".
            If arlNoteEntryIDs Is Nothing OrElse arlNoteEntryIDs.Count.Equals(0) OrElse cmdNext.Tag = "0" Then
                strNoteEID = ""
            Else
                ' Converts the 1-based pager position to a list index. For example, showing "2 of
                ' 3" with Tag 2 reads element 1.
                strNoteEID = arlNoteEntryIDs(CInt(lblxofy.Tag) - 1).NoteEID.ToString
            End If
        Catch exERR As Exception
            Err.Clear()
        End Try
        ' Sits outside the Try, so the hidden flag is set and the form hides even if building the
        ' outputs failed.
        m_blnConfirmAutoAddPromptFormHidden = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Mirrors btnYes except that this note is not linked and, when the box is unticked,
    ''' m_blnPrompt ends up False.
    ''' </summary>
    Private Sub btnNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNo.Click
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
                m_blnPrompt = False
                m_blnSettingLink = True
            End If
            m_blnLinkThisNote = False
        Catch exERR As Exception
            Err.Clear()
        End Try
        m_blnConfirmAutoAddPromptFormHidden = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Choosing to link disables the plus icon; choosing not to link enables it.
    ''' </summary>
    Private Sub optLinkYes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLinkYes.CheckedChanged
        pbPlusIcon.Enabled = False
    End Sub

    Private Sub optLinkNo_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optLinkNo.CheckedChanged
        pbPlusIcon.Enabled = True
    End Sub

    ''' <summary>
    ''' Switches the form from the single note into paging mode: it hides the link, shows the pager
    ''' controls and fills arlNoteEntryIDs. It does not change the viewer, so position 1 keeps
    ''' showing the HTML from SetValues until the user pages.
    ''' </summary>
    Private Sub lnklblShowMore_Click()
        Dim intLoopCount As Integer = 0
        Dim strSuggestNotes() As String = Nothing
        Dim strSuggestNotesEId() As String = Nothing
        Dim arlNoteOutput() As basGlobals.NoteDetail = Nothing
        Dim i As Integer = 0
        Dim intCount As Integer = 0
        Dim m_strBody As String = ""
        Dim strNoteEntryId As String = ""
        Dim m_blnSuggestionSelected As Boolean = False
        Dim m_strNoteSelected As String = ""
        Dim m_strBodySelected As String = ""
        Dim m_strSubjectSelected As String = ""
        Dim oENMail As Outlook.MailItem = Nothing
        Dim oPost As Outlook.PostItem = Nothing
        Dim key As String = ""
        Dim strFoundNoteEID As String = ""
        Dim strCurrentNoteSelected As String = ""
        Dim strClosestNoteEID As String = ""
        Dim strClosestNoteSubject As String = ""
        Dim strClosestNoteBody As String = ""
        Dim strMailBoxID As String = ""
        Dim strDateToUse As String = ""
        Dim intIndex As Integer = 0
        Dim clsNote As clsEmailNotes = Nothing
        Dim datLastDateChecked As Date
        Dim datLastTimeChecked As Date
        Dim intLoadIndex As Integer = 0
        intLoopCount = 0
        Me.Cursor = Cursors.WaitCursor
        lnklblShowMore.Visible = False
        lblxofy.Visible = True
        cmdPrev.Visible = True
        cmdNext.Visible = True
        Try
            Try

                arlNoteEntryIDs = New ArrayList
                clsNote = New clsEmailNotes
                arlNoteEntryIDs = clsNote.ListNotesSuggestionGet(CType(m_objMailItem, Outlook.MailItem), _
                                                            False, tblSubjAndEmail_Subj, tblEmail, m_oENFld, m_blnEmailAddrAvailable, m_strFirstReciptEmailAddr)
                ' With no suggestions, the list falls back to one entry built from
                ' m_strFirstPostItemEntryID. If that item cannot be read, the error is swallowed
                ' and the list stays empty.
                If arlNoteEntryIDs Is Nothing OrElse arlNoteEntryIDs.Count = 0 Then
                    Dim oPostItem As Outlook.PostItem = Nothing
                    Dim afNoteDetails As basGlobals.NoteDetail = Nothing
                    Try
                        arlNoteEntryIDs = New ArrayList
                        oPostItem = CType(golApp.GetNamespace("MAPI").GetItemFromID(m_strFirstPostItemEntryID), Outlook.PostItem)

                        afNoteDetails = New basGlobals.NoteDetail(m_strFirstPostItemEntryID, oPostItem.Body, oPostItem.Subject.ToString)
                        arlNoteEntryIDs.Add(afNoteDetails)
                    Catch exERR As Exception
                        Err.Clear()
                    Finally
                        afNoteDetails = New basGlobals.NoteDetail
                        oPostItem = Nothing
                    End Try

                End If
                ' Resets the pager to position 1. Previous always starts disabled, and Next is
                ' disabled when there is exactly one suggestion.
                lblxofy.Text = "1 of " & arlNoteEntryIDs.Count
                lblxofy.Tag = 1
                cmdPrev.Enabled = False
                If arlNoteEntryIDs.Count.Equals(1) Then cmdNext.Enabled = False
            Catch exERR As Exception
                MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.lnklblShowMore - " & g_AppTitle)
                Err.Clear()
            End Try
        Finally
            clsNote = Nothing
            ' Forces a full garbage collection after the helper object reference is dropped.
            System.GC.Collect()
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Function SuitableNote(ByVal oPost As Outlook.PostItem, ByVal strMailEID As String) As Boolean
        'This function checks if the suggested meetings have a detachedEmailEID tag actached to the same MailEID
        'This way the same note can't be linked to the same email over and over (unless the mail is 2 or more notes).
        Dim arl As New ArrayList
        SuitableNote = False
        Try
            ' Splitting an empty property value still gives one empty element, so the list is
            ' never empty here. ArrayList.Contains uses Equals, so the match is case-sensitive
            ' despite Option Compare Text. For example, a value "A,B" and strMailEID "B" returns
            ' False.
            arl.AddRange(Split((GetENProcessedItemProperty(oPost, "ENDetachedEmailEID") & ""), ","))
            If Not strMailEID Is Nothing AndAlso arl.Count > 0 Then
                If arl.Contains((strMailEID & "")) Then
                    SuitableNote = False
                    Exit Function
                End If
            End If
            SuitableNote = True
        Catch exERR As Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, "frmConfirmAutoAddPrompt.Finalize - " & g_AppTitle)
            Err.Clear()
            SuitableNote = False
        Finally
            arl = Nothing
        End Try
    End Function

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        SetDisplayItem(False)
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        cmdNext.Tag = "1" 'This means it's already clicked once
        SetDisplayItem()
    End Sub

    ''' <summary>
    ''' Moves one step forward by default or back when blnNext is False, staying within 1 to Count.
    ''' It then loads that note's HTML and refreshes the label and button states. An unreadable Tag
    ''' leaves the position at 1.
    ''' </summary>
    Private Sub SetDisplayItem(Optional ByVal blnNext As Boolean = True)
        Dim intCurSuggestIndex As Integer = 1
        Dim oPost As Outlook.PostItem = Nothing
        Try
            intCurSuggestIndex = CInt(lblxofy.Tag)
        Catch ex As Exception
        End Try
        Try
            ' Next moves only while the position is below Count, and Previous only while it is
            ' above 1. For example, at "3 of 3" Next leaves the index at 3 and only the controls
            ' are refreshed.
            If CBool(IIf(blnNext, IIf(intCurSuggestIndex < arlNoteEntryIDs.Count, True, False), IIf(intCurSuggestIndex > 1, True, False))) Then
                intCurSuggestIndex = CInt(IIf(blnNext, intCurSuggestIndex + 1, intCurSuggestIndex - 1))
                Try
                    oPost = CType(golApp.GetNamespace("MAPI").GetItemFromID(arlNoteEntryIDs(intCurSuggestIndex - 1).NoteEID.ToString), Outlook.PostItem)
                    HtmlNotes.HTMLBody = oPost.HTMLBody
                Catch exItem As Exception
                    ' A suggestion whose EntryID no longer resolves shows this message in place of
                    ' its note, so paging can continue.
                    HtmlNotes.HTMLBody = "<HTML><BODY>This note could not be found. It may have been moved or deleted.</BODY></HTML>"
                    Err.Clear()
                End Try
            End If
            lblxofy.Text = intCurSuggestIndex & " of " & arlNoteEntryIDs.Count
            lblxofy.Tag = intCurSuggestIndex
            ' Next is disabled at the last position and Previous at the first, so a single
            ' suggestion disables both.
            If intCurSuggestIndex.Equals(arlNoteEntryIDs.Count) Then
                cmdNext.Enabled = False
            Else
                cmdNext.Enabled = True
            End If
            If intCurSuggestIndex.Equals(1) Then
                cmdPrev.Enabled = False
            Else
                cmdPrev.Enabled = True
            End If
        Catch ex As Exception
        Finally
            oPost = Nothing
        End Try
    End Sub

    Private Sub lnklblWhy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblWhy.LinkClicked
        basGlobals.ShowHelp(lnklblWhy, "Reference/AutoLinking%20and%20ManualLinking.htm")
    End Sub

    Private Sub pctShowMoreHover_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctShowMoreHover.Click
        Try
            pctShowMoreHover.Visible = False
            pctShowMore.Visible = False
            ' Both the plain and hover pictures run the same loader after hiding themselves, so
            ' suggestions are loaded once per click.
            lnklblShowMore_Click()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctShowMore.Click
        Try
            pctShowMoreHover.Visible = False
            pctShowMore.Visible = False
            lnklblShowMore_Click()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMore_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctShowMore.MouseHover
        Try
            ' The hover swap works only while cmdNext is hidden, that is, before suggestions have
            ' been loaded.
            If cmdNext.Visible = False Then
                pctShowMoreHover.Visible = True
                pctShowMore.Visible = False
            End If
        Catch
            Err.Clear()
        End Try
    End Sub

    Private Sub pctShowMoreHover_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctShowMoreHover.MouseLeave
        Try
            ' Restores the plain picture on leave, again only before the pager has been shown.
            If cmdNext.Visible = False Then
                pctShowMore.Visible = True
                pctShowMoreHover.Visible = False
            End If
        Catch
            Err.Clear()
        End Try
    End Sub

End Class
