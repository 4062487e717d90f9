Imports System.Reflection
Imports Microsoft.Office.Core
Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The selected mail's note in the explorer's task pane, writing it there, the
''' note dialog (frmEmailNote) from the ribbon, and the note tools. One test restarts Outlook, so
''' every test takes Outlook and the add-in from the host (g_objApp, g_objConnect).
''' </summary>
Public Class NotesPaneTests
    Implements IClassFixture(Of AddinSetup)

    Private ReadOnly m_colCaptions As New List(Of String)

    Public Sub New(ByVal objSetup As AddinSetup)
    End Sub

    ''' <summary>The add-in's task pane in the explorer.</summary>
    Friend Shared Function Pane() As TaskPane
        Return CType(CType(g_colExplWrap(1), clsExplWrap).TaskPane.ContentControl, TaskPane)
    End Function

    Friend Shared Function NewMail() As Outlook.MailItem
        Dim objMail As Outlook.MailItem = g_objApp.CreateItem(Outlook.OlItemType.olMailItem)
        objMail.Subject = "Pane test " & Guid.NewGuid.ToString
        objMail.Save()
        Return objMail
    End Function

    ''' <summary>The user selects the mail in the explorer; the add-in's selection timer then runs.</summary>
    Friend Shared Sub SelectMail(ByVal objMail As Object)
        Dim objExpl As Outlook.Explorer = g_objApp.ActiveExplorer()
        Dim datUntil As Date = Now.AddMilliseconds(400)
        objExpl.ClearSelection()
        objExpl.AddToSelection(objMail)
        Do While Now < datUntil
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Friend Shared Function NoteOf(ByVal objMail As Outlook.MailItem) As Object
        Return g_objApp.Session.GetItemFromID(GetENProcessedItemProperty(objMail, "SSPLENEID1"))
    End Function

    ''' <summary>The text of the mail's stored note, as the note editor shows it.</summary>
    Friend Shared Function NoteText(ByVal objMail As Outlook.MailItem) As String
        Dim objEditor As New HTMLTextBox With {.HTMLBody = NoteOf(objMail).HTMLBody}
        Return objEditor.wbHTMLTextBox.Text
    End Function

    ''' <summary>Add/View Notes on the explorer's ribbon; answer works the note dialog.</summary>
    Friend Shared Sub ClickViewNotes(ByVal answer As Action(Of frmEmailNote))
        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmEmailNote)(Sub(frm)
                                                                               ' The first activation, which Xvfb without a window manager never raises.
                                                                               GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {EventArgs.Empty})
                                                                               answer(frm)
                                                                               If frm.Visible Then frm.Close()
                                                                           End Sub)
            CType(g_objConnect, EmailNotes.Connect).cmdEmailNotesExplorer_Click(New RibbonControl("cmdEmailNotesExplorer", "", g_objApp.ActiveExplorer()))
        End Using
    End Sub

    ''' <summary>A click on an item of the note's menu (Mono's PerformClick does not tell the menu).</summary>
    Private Shared Sub ClickMenu(ByVal objEditor As HTMLTextBox, ByVal strItem As String)
        Dim tsItem As ToolStripItem = objEditor.cmsNotes.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = strItem)
        GetType(ToolStrip).GetMethod("OnItemClicked", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(objEditor.cmsNotes, {New ToolStripItemClickedEventArgs(tsItem)})
    End Sub

    <Fact>
    Public Sub SelectingAMailShowsItsNoteOrTheEmptyNote()
        Dim objWith As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Call <Bob>")
        Dim objWithout As Outlook.MailItem = NewMail()

        SelectMail(objWith)
        Assert.Equal("Call <Bob>", Pane().htmlEmailNotes.wbHTMLTextBox.Text)
        Assert.Equal("DELETE", Pane().cmdDeleteAttach.Tag)
        ' A selection whose EntryID cannot be read blanks the pane; the same mail again shows its note.
        Pane().ReLoad(Nothing, True)
        Pane().ReLoad(objWith)
        Assert.Equal("Call <Bob>", Pane().htmlEmailNotes.wbHTMLTextBox.Text)
        SelectMail(objWithout)
        Assert.True(Pane().htmlEmailNotes.IsBlankNote)
        Assert.Equal("ADD", Pane().cmdDeleteAttach.Tag)
    End Sub

    ''' <summary>
    ''' The user clicks into the pane's empty note, types, and selects another mail; Outlook is then
    ''' closed and started again.
    ''' </summary>
    <Fact>
    Public Sub TypedNoteIsSavedOnSelectingAnotherMailAndShownAgainAfterARestart()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim strMailEID As String = objMail.EntryID
        Dim objEditor As clsNoteTextBox
        Dim objNote As Object
        Dim strSaved As String = IO.Path.GetTempFileName()

        SelectMail(objMail)
        objEditor = Pane().htmlEmailNotes.wbHTMLTextBox
        NotesLinkTests.Raise(objEditor, "OnMouseDown")
        objEditor.SelectedText = "Bring the slides"
        SelectMail(NewMail())

        objNote = NoteOf(objMail)
        Assert.IsAssignableFrom(Of Outlook.PostItem)(objNote)
        Assert.Equal("EmailNote", objNote.Parent.Name)
        Assert.Equal("Yes", GetENProcessedItemProperty(objMail, "EmailNotes"))
        SelectMail(objMail)
        Assert.Equal("Bring the slides", Pane().htmlEmailNotes.wbHTMLTextBox.Text)

        StopOutlook(strSaved)
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            StartOutlook(strSaved)
        End Using
        IO.File.Delete(strSaved)
        SelectMail(g_objApp.Session.GetItemFromID(strMailEID))
        Assert.Equal("Bring the slides", Pane().htmlEmailNotes.wbHTMLTextBox.Text)
    End Sub

    ''' <summary>
    ''' Add Notes and Save; View Notes and Cancel with no change; a change, Cancel answered No (the
    ''' dialog stays and keeps the change), then Save; the inspector's View Notes shows the note.
    ''' </summary>
    <Fact>
    Public Sub NoteDialogSavesAndAsksBeforeCancellingChanges()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim objInsp As Outlook.Inspector

        SelectMail(objMail)
        ClickViewNotes(Sub(frm)
                           frm.HtmlEmailNotes.wbHTMLTextBox.SelectedText = "Agenda"
                           frm.cmdSave.PerformClick()
                       End Sub)
        Assert.Equal("Agenda", NoteText(objMail))

        Using tmrNo As Timer = SettingsLicenceTests.AnswerMsgBoxes("No", m_colCaptions)
            ClickViewNotes(Sub(frm) frm.cmdCancel.PerformClick())
            Assert.Empty(m_colCaptions)
            ClickViewNotes(Sub(frm)
                               frm.HtmlEmailNotes.wbHTMLTextBox.AppendText(" and minutes")
                               frm.cmdCancel.PerformClick()
                               frm.cmdSave.PerformClick()
                           End Sub)
        End Using
        Assert.Equal({"Close without Saving - " & g_AppTitle}, m_colCaptions)
        Assert.Equal("Agenda and minutes", NoteText(objMail))

        objMail.Display()
        objInsp = g_objApp.ActiveInspector()
        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmEmailNote)(Sub(frm)
                                                                               m_colCaptions.Add(frm.HtmlEmailNotes.wbHTMLTextBox.Text)
                                                                               frm.Close()
                                                                           End Sub)
            CType(g_objConnect, EmailNotes.Connect).cmdEmailNotes_Click(New RibbonControl("cmdEmailNotes", "", objInsp))
        End Using
        CType(objInsp, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
        Assert.Equal("Agenda and minutes", m_colCaptions.Last())
    End Sub

    ''' <summary>Saving an emptied note asks: No brings the note back, Yes deletes it.</summary>
    <Fact>
    Public Sub SavingAnEmptiedNoteAsksToDeleteIt()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Old note")
        Dim objNote As Object = NoteOf(objMail)
        Dim strShown As String = Nothing

        SelectMail(objMail)
        Using tmrNo As Timer = SettingsLicenceTests.AnswerMsgBoxes("No", m_colCaptions)
            ClickViewNotes(Sub(frm)
                               frm.HtmlEmailNotes.wbHTMLTextBox.Clear()
                               frm.cmdSave.PerformClick()
                               strShown = frm.HtmlEmailNotes.wbHTMLTextBox.Text
                           End Sub)
        End Using
        Assert.Equal("Old note", strShown)
        Assert.Equal("Old note", NoteText(objMail))

        Using tmrYes As Timer = SettingsLicenceTests.AnswerMsgBoxes("Yes", m_colCaptions)
            ClickViewNotes(Sub(frm)
                               frm.HtmlEmailNotes.wbHTMLTextBox.Clear()
                               frm.cmdSave.PerformClick()
                           End Sub)
        End Using
        Assert.Equal(Enumerable.Repeat("Delete Previous Note - " & g_AppTitle, 2), m_colCaptions)
        Assert.Equal("", GetENProcessedItemProperty(objMail, "SSPLENEID1"))
        Assert.NotEqual("EmailNote", objNote.Parent.Name)
    End Sub

    ''' <summary>
    ''' In the pane: the date stamp replaces the empty note, Undo and Redo, a colour from the note's
    ''' menu saved with the note and shown again; in the dialog: the stamp and another colour.
    ''' </summary>
    <Fact>
    Public Sub NoteToolsStampUndoRedoAndColour()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim objEditor As HTMLTextBox
        Dim strStamped As String
        Dim strToday As String = Format(Now, "dd-MMM-yyyy")
        ' The explorer's window, with the pane docked as the host docks it, so its buttons can be clicked.
        Dim frmExpl As Form = ShowExplorer()

        SelectMail(objMail)
        objEditor = Pane().htmlEmailNotes
        Pane().cmdDate.PerformClick()
        strStamped = objEditor.wbHTMLTextBox.Text
        Assert.StartsWith(" " & strToday, strStamped)
        objEditor.wbHTMLTextBox.SelectedText = "called"
        ClickMenu(objEditor, "&Blue")
        Assert.Equal(CStr(RGB(208, 247, 244)), GetENProcessedItemProperty(NoteOf(objMail), "EmailNotesColor"))

        SelectMail(NewMail())
        SelectMail(objMail)
        Assert.Equal(Drawing.ColorTranslator.FromOle(RGB(208, 247, 244)), Pane().htmlEmailNotes.BG_Color)
        objEditor.wbHTMLTextBox.SelectionStart = objEditor.wbHTMLTextBox.TextLength
        objEditor.wbHTMLTextBox.SelectedText = " twice"
        objEditor.Undo()
        Assert.Equal(strStamped & "called", objEditor.wbHTMLTextBox.Text)
        objEditor.Redo()
        Assert.Equal(strStamped & "called twice", objEditor.wbHTMLTextBox.Text)
        objEditor.Undo()
        ClickViewNotes(Sub(frm)
                           m_colCaptions.Add(CStr(Drawing.ColorTranslator.ToOle(frm.BackColor)))
                           ClickMenu(frm.HtmlEmailNotes, "&Pink")
                           frm.HtmlEmailNotes.wbHTMLTextBox.Select(frm.HtmlEmailNotes.wbHTMLTextBox.TextLength, 0)
                           frm.cmdAddDateTime.PerformClick()
                           frm.cmdSave.PerformClick()
                       End Sub)
        Assert.Equal(CStr(RGB(208, 247, 244)), m_colCaptions.Single())
        Assert.Equal(CStr(RGB(253, 208, 251)), GetENProcessedItemProperty(NoteOf(objMail), "EmailNotesColor"))
        Assert.Equal(2, Split(NoteText(objMail), strToday).Length - 1)
        frmExpl.Hide()
    End Sub

    ''' <summary>The explorer's window gets the focus (at its start, or back from a dialog), as the host tells Outlook.</summary>
    Private Shared Sub ActivateExplorer()
        g_objApp.Session.Deactivate()
        CType(g_objApp.ActiveExplorer(), Outlook._Explorer).Activate()
    End Sub

    ''' <summary>The explorer's window as the host shows it, the pane docked, with a list to click.</summary>
    Private Shared Function ShowExplorer() As Form
        Dim frmExpl As New Form
        frmExpl.Controls.Add(New ListView With {.Dock = DockStyle.Fill})
        HostWindow(frmExpl, g_objApp.ActiveExplorer())
        frmExpl.Show()
        ActivateExplorer()
        Return frmExpl
    End Function

    ''' <summary>
    ''' A note typed in the pane, saved when the list is clicked, then added to
    ''' and saved the same way: the one note holds both (saving the new note moves it out of the
    ''' Inbox the explorer shows, which must not release the selected mail).
    ''' </summary>
    <Fact>
    Public Sub SecondEditInThePaneIsSavedIntoTheSameNote()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim objNotes As Object = CreateEmailNotesFolder()
        Dim intNotes As Integer = objNotes.Items.Count
        Dim frmExpl As Form = ShowExplorer()
        Dim objEditor As clsNoteTextBox

        SelectMail(objMail)
        objEditor = Pane().htmlEmailNotes.wbHTMLTextBox
        NotesLinkTests.Raise(objEditor, "OnMouseDown")
        Application.DoEvents()
        objEditor.SelectedText = "Pack desk"
        frmExpl.Controls(0).Focus()
        Application.DoEvents()
        objEditor.Focus()
        Application.DoEvents()
        objEditor.SelectionStart = objEditor.TextLength
        objEditor.SelectedText = " and label boxes"
        frmExpl.Controls(0).Focus()
        Application.DoEvents()
        frmExpl.Hide()

        Assert.Equal("Pack desk and label boxes", NoteText(objMail))
        Assert.Equal(intNotes + 1, CInt(objNotes.Items.Count))
    End Sub

    ''' <summary>
    ''' The first click into the pane on a mail without a note, a note typed, then the date
    ''' button, which takes the focus as it is clicked: the typed note stays, followed by the date.
    ''' </summary>
    <Fact>
    Public Sub DateButtonAfterTypingKeepsTheTypedNote()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim frmExpl As Form = ShowExplorer()
        Dim objEditor As clsNoteTextBox

        SelectMail(objMail)
        objEditor = Pane().htmlEmailNotes.wbHTMLTextBox
        objEditor.Focus()
        NotesLinkTests.Raise(objEditor, "OnMouseDown")
        objEditor.SelectedText = "Permit note"
        Pane().cmdDate.Focus()
        Application.DoEvents()
        Pane().cmdDate.PerformClick()
        SelectMail(NewMail())
        frmExpl.Hide()

        Assert.StartsWith("Permit note " & Format(Now, "dd-MMM-yyyy"), NoteText(objMail).Trim())
    End Sub

    ''' <summary>
    ''' Add Notes, type, Save; the explorer, active again when the dialog goes, shows the
    ''' note in its pane.
    ''' </summary>
    <Fact>
    Public Sub PaneShowsTheNoteRightAfterTheDialogSaves()
        ActivateExplorer()
        SelectMail(NewMail())
        ClickViewNotes(Sub(frm)
                           frm.HtmlEmailNotes.wbHTMLTextBox.SelectedText = "Budget figures"
                           frm.cmdSave.PerformClick()
                       End Sub)
        ActivateExplorer()

        Assert.Equal("Budget figures", Pane().htmlEmailNotes.wbHTMLTextBox.Text)
        Assert.Equal("DELETE", Pane().cmdDeleteAttach.Tag)
    End Sub

    ''' <summary>
    ''' A colour alone, from the pane's note menu, is saved and shown again after
    ''' selecting the mail again; so is a colour alone saved in the note dialog.
    ''' </summary>
    <Fact>
    Public Sub ColourAloneIsSavedFromThePaneAndTheDialog()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(g_objApp, "Pack desk")

        SelectMail(objMail)
        ClickMenu(Pane().htmlEmailNotes, "&Blue")
        SelectMail(NewMail())
        SelectMail(objMail)
        Assert.Equal(Drawing.ColorTranslator.FromOle(RGB(208, 247, 244)), Pane().htmlEmailNotes.BG_Color)

        ClickViewNotes(Sub(frm)
                           ClickMenu(frm.HtmlEmailNotes, "&Pink")
                           frm.cmdSave.PerformClick()
                       End Sub)
        Assert.Equal(CStr(RGB(253, 208, 251)), GetENProcessedItemProperty(NoteOf(objMail), "EmailNotesColor"))
    End Sub

    ''' <summary>
    ''' A harmless mistake: Print, then Save, on a mail's empty note. Print tells there is nothing to
    ''' print (its message box goes through the win32 stand-in) and opens no print screen; Save makes
    ''' no note.
    ''' </summary>
    <Fact>
    Public Sub PrintAndSaveOnAnEmptyNoteChangeNothing()
        Dim objMail As Outlook.MailItem = NewMail()
        Dim objNotes As Object = CreateEmailNotesFolder()
        Dim intNotes As Integer = objNotes.Items.Count
        Dim blnPrintShown As Boolean = False

        SelectMail(objMail)
        Using tmrPrint As Timer = AddinSetup.AnswerDialog(Of frmPrintChoice)(Sub(frm)
                                                                                  blnPrintShown = True
                                                                                  frm.Close()
                                                                              End Sub)
            ClickViewNotes(Sub(frm)
                               frm.cmdPrint.PerformClick()
                               frm.cmdSave.PerformClick()
                           End Sub)
        End Using
        Assert.False(blnPrintShown)
        Assert.Equal(intNotes, objNotes.Items.Count)
        Assert.Equal("", GetENProcessedItemProperty(objMail, "SSPLENEID1"))
    End Sub

End Class
