Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The note editor of the task pane, HTMLTextBox.
''' </summary>
Public Class HTMLTextBoxTests
    Implements IClassFixture(Of AddinSetup), IDisposable

    ''' <summary>
    ''' The Outlook start shared with the other test classes through the fixture; only the host
    ''' window below is new for each test.
    ''' </summary>
    Private ReadOnly m_Setup As AddinSetup
    Private ReadOnly m_frmHost As New Form
    ''' <summary>
    ''' Docked at the bottom, this button is where a test moves the focus to make the editor lose
    ''' it.
    ''' </summary>
    Private ReadOnly m_cmdOther As New Button With {.Dock = DockStyle.Bottom}
    Private ReadOnly m_Pane As New TaskPane With {.Dock = DockStyle.Fill}

    ''' <summary>
    ''' The task pane in a window, as the host docks it, with a button to move the focus to.
    ''' </summary>
    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
        m_frmHost.Controls.Add(m_Pane)
        m_frmHost.Controls.Add(m_cmdOther)
        m_frmHost.Show()
        m_Pane.Visible = True
        ' Lets the pending window messages run so the pane and its editor are created and laid out
        ' before a test uses them.
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit makes a new instance for each test, so each test gets its own window, closed here.
        m_frmHost.Close()
    End Sub

    ''' <summary>
    ''' A new mail (or the mail given) whose note, typed into an editor, is saved the way TaskPane.Save saves it.
    ''' </summary>
    Friend Shared Function MailWithNote(ByVal objApp As Outlook.Application, ByVal strNote As String, Optional ByVal objMail As Outlook.MailItem = Nothing) As Outlook.MailItem
        Dim objNote As New clsEmailNotes
        Dim objEditor As New HTMLTextBox

        If objMail Is Nothing Then
            objMail = objApp.CreateItem(Outlook.OlItemType.olMailItem)
            ' A subject made unique with a GUID, so no mail of another test shares its subject.
            objMail.Subject = "Note test " & Guid.NewGuid.ToString
            ' Saved first so the mail has an EntryID that the note can link to.
            objMail.Save()
        End If
        objNote.Find(objMail, False, False, "")
        ' The note goes through a standalone editor so that the stored HTML is the editor's
        ' markup, not the raw string.
        objEditor.wbHTMLTextBox.Text = strNote
        objNote.EmailsAdd(objMail)
        objNote.Color = GetDefaultFormColor()
        objNote.Notes = objEditor.HTMLBody
        ' The test stops here if the note could not be written.
        Assert.True(objNote.Update())
        Return objMail
    End Function

    <Fact>
    Public Sub TypedNoteReadsBackWithItsLineBreaksAndMarkupEscaped()
        Dim objEditor As HTMLTextBox = m_Pane.htmlEmailNotes
        Dim strHTML As String

        objEditor.HTMLBody = GetEmptyHTMLNote(False)
        ' SelectedText puts the text in at the caret, as typing does.
        objEditor.wbHTMLTextBox.SelectedText = "Call <Bob> & Ann" & vbLf & "second line"
        strHTML = objEditor.HTMLBody

        Assert.Contains("Call &lt;Bob&gt; &amp; Ann<br/>second line", strHTML)
        Assert.Contains("</html>", strHTML)
        objEditor.HTMLBody = strHTML
        ' Read back, the LF typed earlier comes out as CRLF and the escaped entities as the plain
        ' characters.
        Assert.Equal("Call <Bob> & Ann" & vbCrLf & "second line", objEditor.wbHTMLTextBox.Document.Body.InnerText)
    End Sub

    <Fact>
    Public Sub EmptyTemplateIsBlankUntilTyped()
        Dim objEditor As HTMLTextBox = m_Pane.htmlEmailNotes

        objEditor.HTMLBody = GetEmptyHTMLNote(True)
        Assert.True(objEditor.IsBlankNote)
        objEditor.HTMLBody = GetEmptyHTMLNote(False)
        Assert.True(objEditor.IsBlankNote)
        objEditor.wbHTMLTextBox.SelectedText = "x"
        Assert.False(objEditor.IsBlankNote)
    End Sub

    <Fact>
    Public Sub LosingFocusAfterAChangeRaisesNotesPaneLostFocusAndThePaneSaves()
        Dim objMail As Outlook.MailItem = MailWithNote(m_Setup.OutlookApp, "first <words>")
        Dim objEditor As HTMLTextBox = m_Pane.htmlEmailNotes
        Dim strRaised As String = Nothing
        Dim objNote As New clsEmailNotes

        m_Pane.Init(objMail)
        Assert.Equal("first <words>", objEditor.wbHTMLTextBox.Text)
        ' Attached after Init, so only what happens after the note is loaded is recorded.
        AddHandler objEditor.NotesPaneLostFocus, Sub(strHTML As String) strRaised = strHTML
        objEditor.wbHTMLTextBox.Focus()
        ' Runs the focus messages before the edit; the second DoEvents below delivers the loss of
        ' focus to the editor.
        Application.DoEvents()
        objEditor.wbHTMLTextBox.SelectionStart = objEditor.wbHTMLTextBox.TextLength
        objEditor.wbHTMLTextBox.SelectedText = " and more"
        m_cmdOther.Focus()
        Application.DoEvents()

        Assert.Equal(objEditor.HTMLBody, strRaised)
        objNote.Find(objMail, False, False, "")
        ' A fresh clsEmailNotes finds the note ID stored on the mail; the note item's HTMLBody
        ' equals what was raised, so the pane saved it.
        Assert.Equal(strRaised, m_Setup.OutlookApp.GetNamespace("MAPI").GetItemFromID(objNote.NoteEntryID).HTMLBody)
    End Sub

End Class
