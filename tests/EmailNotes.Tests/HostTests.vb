Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The Outlook stand-in program's own start (stubs/OutlookHost, no window shown) loads the
''' sample mailbox and the add-in the way Outlook does, and its close saves the whole mailbox.
''' </summary>
Public Class HostTests

    <Fact>
    Public Sub StartWrapsTheExplorerWithPaneAndRibbon()
        Dim objExpl As Outlook.Explorer
        Dim strSaved As String = IO.Path.Combine(IO.Path.GetTempPath(), "HostTests-mailbox.xml")
        AddinSetup.ClearProfile()
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            objExpl = StartOutlook(SampleFile())
        End Using
        Try
            Assert.Equal(6, objExpl.CurrentFolder.Items.Count)
            Assert.Equal(1, g_colExplWrap.Count)
            Dim objExplWrap As clsExplWrap = g_colExplWrap(1)
            Assert.Same(objExpl, objExplWrap.Explorer)
            Assert.IsType(Of TaskPane)(objExplWrap.TaskPane.ContentControl)
            ' The host's ribbon for the explorer, from the XML the add-in returned, asks the button's label.
            Assert.Contains("id=""cmdEmailNotesExplorer""", g_colRibbonXml("Microsoft.Outlook.Explorer"))
            Dim tsRibbon As New ToolStrip
            Dim objRibbon As New clsRibbon(tsRibbon, "Microsoft.Outlook.Explorer", objExpl)
            Assert.Contains("Add N&otes", tsRibbon.Items.Cast(Of ToolStripItem)().Select(Function(i) i.Text))
            objRibbon.Detach()
        Finally
            StopOutlook(strSaved)
        End Try
        Assert.Contains("<folder name=""EmailNote""", IO.File.ReadAllText(strSaved))
        IO.File.Delete(strSaved)
    End Sub

    ''' <summary>
    ''' In a new mail's window the user types To and Subject, then a note in the window's
    ''' pane, goes back to the mail's text and sends: the note carries the subject the window showed.
    ''' </summary>
    <Fact>
    Public Sub NoteTypedInANewMailsPaneCarriesTheTypedSubject()
        Dim objMail As Outlook.MailItem
        Dim objInsp As Outlook.Inspector
        Dim frmInsp As frmInspector
        Dim colFields As List(Of Control)
        Dim txtNote As clsNoteTextBox
        Dim strSaved As String = IO.Path.GetTempFileName()
        AddinSetup.ClearProfile()
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            StartOutlook(SampleFile())
        End Using
        Try
            objMail = g_objApp.CreateItem(Outlook.OlItemType.olMailItem)
            objMail.Display()
            objInsp = g_objApp.ActiveInspector()
            frmInsp = New frmInspector(objInsp)
            frmInsp.Show()
            colFields = frmInsp.Controls.OfType(Of TableLayoutPanel)().Single().Controls.Cast(Of Control)().ToList()
            colFields(colFields.FindIndex(Function(c) c.Text = "To:") + 1).Text = "dana.evans@northwind.example"
            colFields(colFields.FindIndex(Function(c) c.Text = "Subject:") + 1).Text = "Room booking"
            txtNote = CType(g_colInspWrap.Cast(Of clsInspWrap)().Single(Function(w) w.Inspector Is objInsp).TaskPane.ContentControl, TaskPane).htmlEmailNotes.wbHTMLTextBox
            txtNote.Focus()
            NotesLinkTests.Raise(txtNote, "OnMouseDown")
            txtNote.AppendText("Ask about the projector")
            ' Back into the mail's text: the pane saves the note as it loses the focus.
            frmInsp.Controls.OfType(Of TextBox)().Single().Focus()
            Application.DoEvents()
            frmInsp.Controls.OfType(Of ToolStrip)().Single().Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "Send").PerformClick()
            Assert.Equal("Room booking", NotesPaneTests.NoteOf(objMail).Subject)
        Finally
            StopOutlook(strSaved)
            IO.File.Delete(strSaved)
        End Try
    End Sub

    ''' <summary>
    ''' A note typed in the explorer's pane on a mail without one, then the main window
    ''' closed at once: the mailbox it saves holds the note as that mail's note.
    ''' </summary>
    <Fact>
    Public Sub NoteTypedJustBeforeTheMainWindowClosesIsSaved()
        Dim frmExpl As frmExplorer
        Dim strMailEID As String
        Dim txtNote As clsNoteTextBox
        Dim objSaved As New Outlook.Application
        Dim strKept As String = MailboxFile() & ".kept"
        If IO.File.Exists(MailboxFile()) Then IO.File.Move(MailboxFile(), strKept)
        AddinSetup.ClearProfile()
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            frmExpl = New frmExplorer(StartOutlook(SampleFile()))
        End Using
        Try
            frmExpl.Show()
            strMailEID = NotesPaneTests.NewMail().EntryID
            NotesPaneTests.SelectMail(g_objApp.Session.GetItemFromID(strMailEID))
            txtNote = NotesPaneTests.Pane().htmlEmailNotes.wbHTMLTextBox
            txtNote.Focus()
            NotesLinkTests.Raise(txtNote, "OnMouseDown")
            txtNote.AppendText("Typed then closed")
            ' Unsaved, the editor loses the focus after the close, and the pane's save then finds the add-in gone and shows an error.
            Using tmrError As New Timer With {.Interval = 100, .Enabled = True}
                AddHandler tmrError.Tick, Sub() Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(frm) frm.Modal)?.Close()
                frmExpl.Close()
                Application.DoEvents()
            End Using
            objSaved.Session.LoadFrom(MailboxFile())
            Dim objNote As Object = objSaved.Session.GetItemFromID(GetENProcessedItemProperty(objSaved.Session.GetItemFromID(strMailEID), "SSPLENEID1"))
            Assert.Equal("Typed then closed", New HTMLTextBox With {.HTMLBody = objNote.HTMLBody}.wbHTMLTextBox.Text)
        Finally
            IO.File.Delete(MailboxFile())
            If IO.File.Exists(strKept) Then IO.File.Move(strKept, MailboxFile())
        End Try
    End Sub

End Class
