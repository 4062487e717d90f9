Imports System.Reflection
Imports Microsoft.Office.Core
Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Linking a mail to an existing note (the ADD button and its suggestions,
''' auto-linking on selection with its prompt), unlinking and deleting a note, collapsing, resizing
''' and hiding the pane, and the pane of an opened mail. The explorer's pane is docked in a window,
''' as the host docks it.
''' </summary>
Public Class NotesLinkTests
    Implements IClassFixture(Of AddinSetup), IDisposable

    Private ReadOnly m_frmExpl As New Form
    Private ReadOnly m_colCaptions As New List(Of String)

    Public Sub New(ByVal objSetup As AddinSetup)
        m_frmExpl.Controls.Add(New ListView With {.Dock = DockStyle.Fill})
        HostWindow(m_frmExpl, g_objApp.ActiveExplorer())
        m_frmExpl.Show()
        SaveAutoLinkSetting("True")
        SaveAutoLinkPromptSetting("False")
    End Sub

    ''' <summary>The window is hidden, not closed, so the pane stays for the next test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        m_frmExpl.Hide()
    End Sub

    Private Shared Function Mail(ByVal strSubject As String) As Outlook.MailItem
        Dim objMail As Outlook.MailItem = NotesPaneTests.NewMail()
        objMail.Subject = strSubject
        objMail.Save()
        Return objMail
    End Function

    Private Shared Function Prop(ByVal objItem As Object, ByVal strName As String) As String
        Return GetENProcessedItemProperty(objItem, strName)
    End Function

    Friend Shared Sub Raise(ByVal ctl As Control, ByVal strOn As String)
        Dim objArgs As EventArgs = If(strOn = "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0), EventArgs.Empty)
        GetType(Control).GetMethod(strOn, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {objArgs})
    End Sub

    ''' <summary>A user's click on a menu item: the menu's ItemClicked, then the menu closes.</summary>
    Private Shared Sub ClickMenuItem(ByVal cmsMenu As ContextMenuStrip, ByVal strTag As String)
        Dim tsItem As ToolStripItem = cmsMenu.Items.Cast(Of ToolStripItem)().First(Function(i) CStr(i.Tag) = strTag)
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cmsMenu, {New ToolStripItemClickedEventArgs(tsItem)})
        cmsMenu.Close(ToolStripDropDownCloseReason.ItemClicked)
    End Sub

    ''' <summary>The user clicks into the pane's note and types.</summary>
    Private Shared Sub TypeNote(ByVal ctlPane As TaskPane, ByVal strText As String)
        Raise(ctlPane.htmlEmailNotes.wbHTMLTextBox, "OnMouseDown")
        ctlPane.htmlEmailNotes.wbHTMLTextBox.AppendText(strText)
    End Sub

    ''' <summary>
    ''' ADD on a mail no note suits shows one item that can't be clicked. On a mail of the topic of
    ''' nine notes it shows eight and Show More, which adds the ninth; the note picked is linked both
    ''' ways and shown.
    ''' </summary>
    <Fact>
    Public Sub AddButtonSuggestsNotesOfTheTopicPagedAndLinksThePickedOne()
        Dim strTopic As String = "Falcon " & Guid.NewGuid.ToString
        Dim colNotes As New List(Of Object)
        Dim objMail As Outlook.MailItem
        Dim cmsMenu As ContextMenuStrip = NotesPaneTests.Pane().cmsAttachNotes

        NotesPaneTests.SelectMail(NotesPaneTests.NewMail())
        Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        Assert.Equal({"NO_NOTES"}, cmsMenu.Items.Cast(Of ToolStripItem)().Select(Function(i) CStr(i.Tag)))
        Assert.False(cmsMenu.Items(0).Enabled)
        cmsMenu.Close()

        For intNote As Integer = 1 To 9
            colNotes.Add(NotesPaneTests.NoteOf(HTMLTextBoxTests.MailWithNote(g_objApp, "note " & intNote, Mail(strTopic))))
        Next
        objMail = Mail(strTopic)
        NotesPaneTests.SelectMail(objMail)
        Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        Assert.Equal(9, cmsMenu.Items.Count)
        ClickMenuItem(cmsMenu, "SHOW_MORE")
        Assert.True(cmsMenu.Visible)
        Assert.Equal(colNotes.Select(Function(n) CStr(n.EntryID)).OrderBy(Function(s) s), cmsMenu.Items.Cast(Of ToolStripItem)().Select(Function(i) CStr(i.Tag)).OrderBy(Function(s) s))
        ClickMenuItem(cmsMenu, colNotes(4).EntryID)

        Assert.Equal(colNotes(4).EntryID, Prop(objMail, "SSPLENEID1"))
        Assert.Contains(objMail.EntryID, Prop(colNotes(4), "ENemailOriginalEID"))
        Assert.Equal("note 5", NotesPaneTests.Pane().htmlEmailNotes.wbHTMLTextBox.Text)
        Assert.Equal("DELETE", NotesPaneTests.Pane().cmdDeleteAttach.Tag)
    End Sub

    ''' <summary>A reply selected in the explorer is linked to its conversation's note, which the pane then shows.</summary>
    <Fact>
    Public Sub SelectingAMailOfANotedConversationLinksAndShowsTheNote()
        Dim objFirst As Outlook._MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Thread note")
        Dim objReply As Outlook.MailItem = objFirst.Reply()
        Dim objNote As Object = NotesPaneTests.NoteOf(objFirst)

        objReply.Save()
        NotesPaneTests.SelectMail(objReply)
        Assert.Equal(objNote.EntryID, Prop(objReply, "SSPLENEID1"))
        Assert.Contains(objReply.EntryID, Prop(objNote, "ENemailOriginalEID"))
        Assert.Equal("Thread note", NotesPaneTests.Pane().htmlEmailNotes.wbHTMLTextBox.Text)
    End Sub

    ''' <summary>
    ''' With the prompt set, a mail of a noted topic (another conversation) asks: Yes links, No marks
    ''' the mail so it is not asked again; "Do not display this message again" with "do not link"
    ''' saves both choices.
    ''' </summary>
    <Fact>
    Public Sub AutoLinkPromptYesLinksNoMarksTheMailAndDontShowAgainSavesTheChoice()
        Dim strTopic As String = "Office move " & Guid.NewGuid.ToString
        Dim objNote As Object = NotesPaneTests.NoteOf(HTMLTextBoxTests.MailWithNote(g_objApp, "Move note", Mail(strTopic)))
        Dim objYes As Outlook.MailItem = Mail(strTopic)
        Dim objNo As Outlook.MailItem = Mail(strTopic)
        Dim objNever As Outlook.MailItem = Mail(strTopic)
        Dim intAsked As Integer = 0

        SaveAutoLinkPromptSetting("True")
        Using tmrYes As Timer = AddinSetup.AnswerDialog(Of frmConfirmAutoAddPrompt)(Sub(frm) frm.btnYes.PerformClick())
            NotesPaneTests.SelectMail(objYes)
        End Using
        Assert.Equal(objNote.EntryID, Prop(objYes, "SSPLENEID1"))
        Assert.Equal("Move note", NotesPaneTests.Pane().htmlEmailNotes.wbHTMLTextBox.Text)

        Using tmrNo As Timer = AddinSetup.AnswerDialog(Of frmConfirmAutoAddPrompt)(Sub(frm)
                                                                                        intAsked += 1
                                                                                        frm.btnNo.PerformClick()
                                                                                    End Sub)
            NotesPaneTests.SelectMail(objNo)
            NotesPaneTests.SelectMail(objYes)
            NotesPaneTests.SelectMail(objNo)
        End Using
        Assert.Equal(1, intAsked)
        Assert.Equal("", Prop(objNo, "SSPLENEID1"))
        Assert.Equal("True", Prop(objNo, "ENNoPromptAttach"))

        Using tmrSure As Timer = SettingsLicenceTests.AnswerMsgBoxes("Yes", m_colCaptions),
              tmrNever As Timer = AddinSetup.AnswerDialog(Of frmConfirmAutoAddPrompt)(Sub(frm)
                                                                                           frm.chkPrompt.Checked = True
                                                                                           frm.optLinkNo.Checked = True
                                                                                           frm.btnNo.PerformClick()
                                                                                       End Sub)
            NotesPaneTests.SelectMail(objNever)
        End Using
        Assert.Equal({"Repeat Same Action for All Future Emails - " & g_AppTitle}, m_colCaptions)
        Assert.Equal("", Prop(objNever, "SSPLENEID1"))
        Assert.False(GetAutoLinkSetting())
        Assert.False(GetAutoLinkPromptSetting())
    End Sub

    ''' <summary>
    ''' Remove on a note of one mail asks: No keeps it, Yes deletes it. On a note of several mails:
    ''' Detach unlinks this mail only and keeps it from being linked again; Delete unlinks every mail
    ''' and deletes the note.
    ''' </summary>
    <Fact>
    Public Sub RemoveAsksOnOneMailAndDetachesOrDeletesOnSeveral()
        Dim objOnly As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Only note")
        Dim objOnlyNote As Object = NotesPaneTests.NoteOf(objOnly)
        Dim objA As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Shared note")
        Dim objB As Outlook.MailItem = NotesPaneTests.NewMail()
        Dim objC As Outlook.MailItem = NotesPaneTests.NewMail()
        Dim objShared As Object = NotesPaneTests.NoteOf(objA)

        NotesPaneTests.SelectMail(objOnly)
        Using tmrNo As Timer = SettingsLicenceTests.AnswerMsgBoxes("No", m_colCaptions)
            Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        End Using
        Assert.Same(objOnlyNote, NotesPaneTests.NoteOf(objOnly))
        Using tmrYes As Timer = SettingsLicenceTests.AnswerMsgBoxes("Yes", m_colCaptions)
            Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        End Using
        Assert.Equal(Enumerable.Repeat("Confirm remove - " & g_AppTitle, 2), m_colCaptions)
        Assert.Equal("", Prop(objOnly, "SSPLENEID1"))
        Assert.NotEqual("EmailNote", objOnlyNote.Parent.Name)
        Assert.Equal("ADD", NotesPaneTests.Pane().cmdDeleteAttach.Tag)

        Call New clsEmailNotes().AddLinkToNote(objShared.EntryID, objB)
        Call New clsEmailNotes().AddLinkToNote(objShared.EntryID, objC)
        NotesPaneTests.SelectMail(objB)
        Using tmrDetach As Timer = AddinSetup.AnswerDialog(Of frmDeleteDetach)(Sub(frm) frm.blnOK.PerformClick())
            Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        End Using
        Assert.Equal("", Prop(objB, "SSPLENEID1"))
        Assert.Equal("True", Prop(objB, "ENNoPromptAttach"))
        Assert.Equal(objA.EntryID & "," & objC.EntryID, Prop(objShared, "ENemailOriginalEID"))
        Assert.Contains(objB.EntryID, Prop(objShared, "ENDetachedEmailEID"))

        NotesPaneTests.SelectMail(objC)
        Using tmrDelete As Timer = AddinSetup.AnswerDialog(Of frmDeleteDetach)(Sub(frm)
                                                                                    frm.optDelete.Checked = True
                                                                                    frm.blnOK.PerformClick()
                                                                                End Sub)
            Raise(NotesPaneTests.Pane().cmdDeleteAttach, "OnMouseDown")
        End Using
        Assert.Equal("", Prop(objA, "SSPLENEID1") & Prop(objC, "SSPLENEID1"))
        Assert.NotEqual("EmailNote", objShared.Parent.Name)
    End Sub

    ''' <summary>In the note dialog: ADD links a note of the topic, then Remove detaches it again.</summary>
    <Fact>
    Public Sub NoteDialogAddLinksAndRemoveDetaches()
        Dim strTopic As String = "Dialog " & Guid.NewGuid.ToString
        Dim objNoted As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Dialog note", Mail(strTopic))
        Dim objNote As Object = NotesPaneTests.NoteOf(objNoted)
        Dim objMail As Outlook.MailItem = Mail(strTopic)

        NotesPaneTests.SelectMail(objMail)
        NotesPaneTests.ClickViewNotes(Sub(frm)
                                          frm.cmdNoteAddRemove.PerformClick()
                                          ClickMenuItem(frm.cmsAttachNotes, objNote.EntryID)
                                          m_colCaptions.Add(frm.HtmlEmailNotes.wbHTMLTextBox.Text)
                                          m_colCaptions.Add(Prop(objMail, "SSPLENEID1"))
                                          Using tmrDetach As Timer = AddinSetup.AnswerDialog(Of frmDeleteDetach)(Sub(frmRemove) frmRemove.blnOK.PerformClick())
                                              frm.cmdNoteAddRemove.PerformClick()
                                          End Using
                                      End Sub)
        Assert.Equal({"Dialog note", objNote.EntryID}, m_colCaptions)
        Assert.Equal("", Prop(objMail, "SSPLENEID1"))
        Assert.Equal(objNote.EntryID, Prop(objNoted, "SSPLENEID1"))
    End Sub

    ''' <summary>
    ''' Collapse, expand and a drag of the pane's edge are saved as ExplorerTPSize. The pane hidden
    ''' with its close button stays hidden on the next mail, and Add/View Notes shows it again.
    ''' </summary>
    <Fact>
    Public Sub CollapseExpandAndResizeAreSavedAndAHiddenPaneComesBackWithViewNotes()
        Dim objPane As CustomTaskPane = CType(g_colExplWrap(1), clsExplWrap).TaskPane
        Dim objExpl As Outlook.Explorer = g_objApp.ActiveExplorer()
        Dim objMail As Outlook._MailItem = NotesPaneTests.NewMail()

        ' A mail in the folder the explorer shows, as Activate looks at that folder's items.
        objMail.Move(objExpl.CurrentFolder)
        NotesPaneTests.SelectMail(objMail)
        Raise(NotesPaneTests.Pane().lblContract, "OnClick")
        Assert.Equal("0", GetSetting("zenrono", "0x5419356251", "ExplorerTPSize"))
        Assert.True(NotesPaneTests.Pane().pnlExpand.Visible)
        Raise(NotesPaneTests.Pane().lblExpand1, "OnClick")
        Assert.Equal("306", GetSetting("zenrono", "0x5419356251", "ExplorerTPSize"))
        objPane.Width = 250
        Assert.Equal("256", GetSetting("zenrono", "0x5419356251", "ExplorerTPSize"))

        ' The close button; the add-in's frmTaskPaneClosed takes the focus and gives it back.
        objPane.Visible = False
        Application.OpenForms.OfType(Of frmTaskPaneClosed)().Single().Close()
        g_objApp.Session.Deactivate()
        CType(objExpl, Outlook._Explorer).Activate()
        NotesPaneTests.SelectMail(objMail.Copy())
        Assert.False(objPane.Visible)
        CType(g_objConnect, EmailNotes.Connect).cmdEmailNotesExplorer_Click(New RibbonControl("cmdEmailNotesExplorer", "", objExpl))
        Assert.True(objPane.Visible)
    End Sub

    ''' <summary>
    ''' An opened mail's pane saves the typed note when the window loses the focus and when it
    ''' closes; collapsed there, the next opened mail's pane opens collapsed.
    ''' </summary>
    <Fact>
    Public Sub OpenedMailsPaneSavesOnDeactivateAndCloseAndKeepsItsCollapse()
        Dim objMail As Outlook.MailItem = NotesPaneTests.NewMail()
        Dim objInsp As Outlook.Inspector
        Dim ctlPane As TaskPane

        objMail.Display()
        objInsp = g_objApp.ActiveInspector()
        ctlPane = CType(g_colInspWrap.Cast(Of clsInspWrap)().Single(Function(w) w.Inspector Is objInsp).TaskPane.ContentControl, TaskPane)
        TypeNote(ctlPane, "First line")
        g_objApp.Session.Deactivate()
        Assert.Equal("First line", NotesPaneTests.NoteText(objMail))
        CType(objInsp, Outlook._Inspector).Activate()
        TypeNote(ctlPane, " and more")
        Raise(ctlPane.lblContract, "OnClick")
        Assert.Equal("0", GetSetting("zenrono", "0x5419356251", "InspectorTPSize"))
        CType(objInsp, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
        Assert.Equal("First line and more", NotesPaneTests.NoteText(objMail))

        NotesPaneTests.NewMail().Display()
        objInsp = g_objApp.ActiveInspector()
        Assert.Equal(CType(g_colInspWrap.Cast(Of clsInspWrap)().Single(Function(w) w.Inspector Is objInsp).TaskPane.ContentControl, TaskPane).pnlExpand.Width,
                     g_colInspWrap.Cast(Of clsInspWrap)().Single(Function(w) w.Inspector Is objInsp).TaskPane.Width)
        CType(objInsp, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
    End Sub

End Class
