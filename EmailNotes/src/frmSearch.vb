Option Compare Text

Imports Microsoft.Office.Interop

''' <summary>
''' The note search screen. It lists the notes of the notes folder that hold every word typed (in
''' their text or topic), shows the selected note for editing and lists the emails linked to it.
''' </summary>
Public Class frmSearch

    ''' <summary>
    ''' What the caller does after the form closes: 0 nothing; 1 reply, 2 reply all, 3 forward with
    ''' notes on omail; 4 display the emails in strEmailToDisplayEIDs.
    ''' </summary>
    Public intCommand As Integer = 0
    ''' <summary>
    ''' Set by cmdCommand_Click only for Reply, Reply All and Forward, to the first selected email
    ''' in the list; otherwise it stays Nothing.
    ''' </summary>
    Public omail As Outlook.MailItem
    ''' <summary>
    ''' Entry IDs joined with commas, filled only for View email(s); new IDs are appended to any
    ''' value already here.
    ''' </summary>
    Public strEmailToDisplayEIDs As String = ""

    ''' <summary>
    ''' Empty means the form opens with no note selected.
    ''' </summary>
    Private m_strNoteEntryID As String = ""
    ''' <summary>
    ''' NoteShow tells this object which note is current, and cmdSave_Click saves through it, so a
    ''' save always goes to the note shown last.
    ''' </summary>
    Private objNote As New clsEmailNotes
    ''' <summary>
    ''' -1 matches no column, so the first click on any column sorts ascending.
    ''' </summary>
    Private m_intSortColumn As Integer = -1
    Private m_SortOrder As SortOrder = SortOrder.Ascending

    ''' <summary>
    ''' Makes the form open on the given note.
    ''' </summary>
    Public Sub NotesPaneLoad(ByVal blnLoad As Boolean, ByVal strNoteEntryID As String)
        ' When blnLoad is False, the stored ID is left as it was.
        If blnLoad Then m_strNoteEntryID = strNoteEntryID
    End Sub

    Private Sub frmSearch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The last words are restored but not searched, so the list stays empty until Search
            ' is clicked, apart from the note given by NotesPaneLoad.
            txtSearch.Text = GetLastSearchWords()
            ' The Search Screen setting "Group notes together" groups the notes by topic.
            lvwNotes.ShowGroups = GetSearchSettings().Equals("True")

            If Not m_strNoteEntryID.Equals("") Then
                ' Selecting the added row raises SelectedIndexChanged, which shows the note. An
                ' item that is not a PostItem fails the conversion, and the Catch reports it.
                NoteAdd(golApp.GetNamespace("MAPI").GetItemFromID(m_strNoteEntryID)).Selected = True
            End If
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Exclamation, "frmSearch.Load - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        ' With empty text, Split gives one empty word, and InStr finds "" in any non-empty text,
        ' so every note matches. Extra spaces likewise only add empty words.
        Dim strWords() As String = Split(Trim(txtSearch.Text))
        Dim blnMatch As Boolean

        Me.Cursor = Cursors.WaitCursor
        Try
            SaveLastSearchWords(txtSearch.Text)
            lvwNotes.Items.Clear()
            lvwNotes.Groups.Clear()
            ' Clears the note pane and email list so nothing from the previous results stays
            ' shown.
            NoteShow(Nothing)

            For Each objItem As Object In CreateEmailNotesFolder().Items
                If TypeOf objItem Is Outlook.PostItem Then
                    blnMatch = True
                    For Each strWord As String In strWords
                        ' Body and subject are joined with a space, so "budget q3" matches a note
                        ' with "Budget" in the subject and "Q3" in the body. Under Option Compare
                        ' Text, InStr ignores case.
                        blnMatch = blnMatch And InStr(objItem.Body & " " & objItem.Subject, strWord) > 0
                    Next
                    If blnMatch Then NoteAdd(objItem)
                End If
            Next
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Exclamation, "frmSearch.cmdSearch_Click - " & g_AppTitle)
            Err.Clear()
        End Try
        ' Restored after the Try, so the cursor resets even when the search fails.
        Me.Cursor = Cursors.Default
    End Sub

    Private Function NoteAdd(ByVal objPost As Outlook.PostItem) As ListViewItem
        Dim lvItem As ListViewItem = lvwNotes.Items.Add(objPost.Subject)

        lvItem.SubItems.Add(GetENProcessedItemProperty(objPost, "ENLastDate"))
        ' The body is flattened to one line for the third column; cmdSave_Click rewrites this same
        ' column.
        lvItem.SubItems.Add(Replace(objPost.Body & "", vbCrLf, " "))
        ' SelectedIndexChanged reads this entry ID back to fetch the note.
        lvItem.Tag = objPost.EntryID
        If lvwNotes.ShowGroups Then
            ' Groups(key) gives Nothing when no group has that key, so a group is created with the
            ' subject as key and header. Notes with the same subject share one group.
            lvItem.Group = lvwNotes.Groups(objPost.Subject)
            If lvItem.Group Is Nothing Then lvItem.Group = lvwNotes.Groups.Add(objPost.Subject, objPost.Subject)
        End If

        Return lvItem
    End Function

    Private Sub lvwNotes_ColumnClick(ByVal sender As Object, ByVal e As ColumnClickEventArgs) Handles lvwNotes.ColumnClick
        ' A second click on the same column turns the order round.
        m_SortOrder = IIf(e.Column = m_intSortColumn And m_SortOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
        m_intSortColumn = e.Column
        lvwNotes.ListViewItemSorter = New clsListviewSorter(e.Column, m_SortOrder)
    End Sub

    Private Sub lvwNotes_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwNotes.SelectedIndexChanged
        Try
            ' No selection, or more than one selected row, clears the pane.
            If lvwNotes.SelectedItems.Count = 1 Then
                NoteShow(golApp.GetNamespace("MAPI").GetItemFromID(lvwNotes.SelectedItems(0).Tag))
            Else
                NoteShow(Nothing)
            End If
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Exclamation, "frmSearch.lvwNotes_SelectedIndexChanged - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Shows the note and lists its linked emails, leaving out detached ones. Emails that no longer
    ''' exist are dropped from the note's list.
    ''' </summary>
    Private Sub NoteShow(ByVal objPost As Outlook.PostItem)
        Dim objMail As Outlook.MailItem
        Dim lvItem As ListViewItem
        Dim strEmailEIDs As String
        Dim strDetached As String
        Dim strKept As String = ""
        Dim strColor As String

        lvwEmails.Items.Clear()
        ' Called with Nothing too, so after clearing there is no current note to save.
        objNote.SearchForm_PostItemSelect(objPost)

        If objPost Is Nothing Then
            HtmlNote.HTMLBody = ""
            HtmlNote.ReadOnlyHTML = True
        Else
            HtmlNote.HTMLBody = objPost.HTMLBody
            strColor = objNote.SearchForm_NoteColorGet(objPost)
            ' A note with no stored colour gets the default form colour; otherwise the OLE number
            ' is converted.
            HtmlNote.BG_Color = ColorTranslator.FromOle(CInt(IIf(strColor = "", GetDefaultFormColor(), strColor)))
            HtmlNote.ReadOnlyHTML = TrialExpired()

            strEmailEIDs = objNote.SearchForm_EmailEIDsOnNoteFind(objPost.EntryID)
            ' Wrapping the list in commas makes InStr match whole IDs only: with detached "B",
            ' strDetached is ",B,", so "AB" is not left out by mistake.
            strDetached = "," & objNote.SearchForm_DetEmailEIDsOnNoteFind(objPost.EntryID) & ","
            For Each strEID As String In Split(strEmailEIDs, ",")
                ' Skips empty entries from an empty list or doubled commas, as well as detached
                ' emails.
                If strEID <> "" AndAlso InStr(strDetached, "," & strEID & ",") = 0 Then
                    Try
                        objMail = golApp.GetNamespace("MAPI").GetItemFromID(strEID)
                        lvItem = lvwEmails.Items.Add(objMail.Subject)
                        lvItem.SubItems.Add(Format(IIf(IsSentMail(objMail), objMail.SentOn, objMail.ReceivedTime), "dd-MMM-yyyy"))
                        lvItem.SubItems.Add(IIf(objNote.SearchForm_FlagDeletedItemGet(objMail), "Deleted", ""))
                        lvItem.Tag = strEID
                        strKept = strKept & IIf(strKept = "", "", ",") & strEID
                    Catch ex As Exception
                        ' An email that cannot be loaded is skipped silently and stays out of
                        ' strKept.
                        Err.Clear()
                    End Try
                End If
            Next
            ' Writes only when the rebuilt list differs from the one read; any ID not listed above
            ' is absent from what is saved.
            If Not strKept.Equals(strEmailEIDs) Then objNote.SearchForm_EmailEIDsOnNoteSave(objPost.EntryID, strKept)
        End If

        cmdSave.Enabled = Not (objPost Is Nothing OrElse TrialExpired())
        ' Called directly so the email buttons match the refilled list.
        lvwEmails_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        ' The colour is stored as an OLE number string, the form NoteShow reads back.
        objNote.SearchForm_PostItemSave(HtmlNote.HTMLBody, ColorTranslator.ToOle(HtmlNote.BG_Color).ToString)
        ' Assumes exactly one selected row; Save is enabled only while a note is shown.
        lvwNotes.SelectedItems(0).SubItems(2).Text = Replace(objNote.NotesPlainText, vbCrLf, " ")
    End Sub

    Private Sub lvwEmails_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwEmails.SelectedIndexChanged
        ' Reply, Reply All and Forward need exactly one email; View email(s) needs at least one
        ' listed.
        cmdReply.Enabled = (lvwEmails.SelectedItems.Count = 1)
        cmdReplyAll.Enabled = cmdReply.Enabled
        cmdForward.Enabled = cmdReply.Enabled
        cmdViewEmails.Enabled = (lvwEmails.Items.Count > 0)
    End Sub

    ''' <summary>
    ''' Reply, Reply All and Forward hand back the selected email; View email(s) the selected ones,
    ''' or all listed when none is selected. The button's Tag is the command.
    ''' </summary>
    Private Sub cmdCommand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReply.Click, cmdReplyAll.Click, cmdForward.Click, cmdViewEmails.Click
        Dim colItems As IEnumerable = lvwEmails.SelectedItems

        Try
            If CInt(sender.Tag) = 4 Then
                If lvwEmails.SelectedItems.Count = 0 Then colItems = lvwEmails.Items
                For Each lvItem As ListViewItem In colItems
                    strEmailToDisplayEIDs = strEmailToDisplayEIDs & IIf(strEmailToDisplayEIDs = "", "", ",") & lvItem.Tag
                Next
            Else
                omail = golApp.GetNamespace("MAPI").GetItemFromID(lvwEmails.SelectedItems(0).Tag)
            End If
            ' Set only after the step above succeeds, so on an error intCommand stays 0 and the
            ' caller does nothing.
            intCommand = CInt(sender.Tag)
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Exclamation, "frmSearch.cmdCommand_Click - " & g_AppTitle)
            Err.Clear()
        End Try

        ' Closes whether or not the command succeeded.
        Me.Close()
    End Sub

End Class
