Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Search, print, reply / reply all / forward with notes, ordinary responses, copy note
''' to clipboard and the EmailNotes view column, through the add-in's callbacks and the events the
''' host raises.
''' </summary>
Public Class SearchPrintReplyTests
    Implements IClassFixture(Of AddinSetup), IDisposable

    Private ReadOnly m_Setup As AddinSetup
    Private ReadOnly m_colCaptions As New List(Of String)

    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
    End Sub

    ''' <summary>The windows a test opened are closed and the explorer's selection cleared.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each objInsp As Outlook._Inspector In m_Setup.OutlookApp.Inspectors
            objInsp.Close(Outlook.OlInspectorClose.olDiscard)
        Next
        m_Setup.Explorer.ClearSelection()
    End Sub

    ''' <summary>A ribbon button of the window given, as the host calls it.</summary>
    Private Shared Function Button(ByVal objWindow As Object) As IRibbonControl
        Return New RibbonControl("", "", objWindow)
    End Function

    ''' <summary>The item of the window shown last.</summary>
    Private Function Shown() As Object
        Return m_Setup.OutlookApp.ActiveInspector.CurrentItem
    End Function

    ''' <summary>The mail alone selected in the explorer, as a click in its list selects it.</summary>
    Private Sub SelectMail(ByVal objMail As Object)
        Dim dtClicked As Date = Now
        m_Setup.Explorer.ClearSelection()
        m_Setup.Explorer.AddToSelection(objMail)
        ' The add-in follows the selection on a timer, once the host's messages are pumped.
        Do
            Application.DoEvents()
        Loop While Now < dtClicked.AddMilliseconds(100)
    End Sub

    Private Function NoteEID(ByVal objMail As Object) As String
        Return GetENProcessedItemProperty(objMail, "SSPLENEID1")
    End Function

    ''' <summary>The text of the response's attachment "Email Notes.txt".</summary>
    Private Shared Function AttachedNote(ByVal objResponse As Object) As String
        Dim strFile As String = IO.Path.GetTempFileName()
        Assert.Equal("Email Notes.txt", objResponse.Attachments(1).FileName)
        objResponse.Attachments(1).SaveAsFile(strFile)
        AttachedNote = IO.File.ReadAllText(strFile)
        IO.File.Delete(strFile)
    End Function

    ''' <summary>
    ''' The pane's "View email(s)" link opens the search on the note and View email(s) shows its
    ''' mail; the ribbon's Search Notes finds the note by a word, and Reply on its mail opens a reply
    ''' with the note.
    ''' </summary>
    <Fact>
    Public Sub SearchShowsTheNotesMailsAndRepliesWithTheNote()
        Dim strWord As String = "word" & Guid.NewGuid.ToString("N")
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "Search for " & strWord)

        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSearch)(Sub(frm) frm.cmdViewEmails.PerformClick())
            OpenSearchScreen(NoteEID(objMail))
        End Using
        Assert.Same(objMail, Shown())

        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSearch)(Sub(frm)
                                                                          frm.txtSearch.Text = strWord
                                                                          frm.cmdSearch.PerformClick()
                                                                          frm.lvwNotes.Items(0).Selected = True
                                                                          frm.lvwEmails.Items(0).Selected = True
                                                                          frm.cmdReply.PerformClick()
                                                                      End Sub)
            m_Setup.Connect.cmdSearchNotesExplorer_Click(Button(m_Setup.Explorer))
        End Using
        Assert.Equal("RE: " & objMail.Subject, Shown().Subject)
        Assert.Equal("Search for " & strWord, AttachedNote(Shown()))
    End Sub

    ''' <summary>
    ''' The pane's Print with the Word print choice: frmPrintChoice's "Email followed by Note", then
    ''' OK in Word's print dialog, prints the mail and then the note to the print-out file.
    ''' </summary>
    <Fact>
    Public Sub PrintWithWordPrintsTheChosenOrder()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "Printed note")
        Dim strPrintout As String = IO.Path.Combine(IO.Path.GetTempPath(), "EmailNotes-printout.txt")
        Dim strPrinted As String

        objMail.Body = "Printed mail"
        IO.File.Delete(strPrintout)
        SavePrintUsingSettings("Word")
        Try
            Using tmrWord As Timer = SettingsLicenceTests.AnswerMsgBoxes("OK", m_colCaptions),
                  tmrUser As Timer = AddinSetup.AnswerDialog(Of frmPrintChoice)(Sub(frm)
                                                                                  frm.optPrintEmailThenNote.Checked = True
                                                                                  frm.cmdPrint.PerformClick()
                                                                                  frm.Close()
                                                                              End Sub)
                basNotesRightClick.Print(m_Setup.OutlookApp.GetNamespace("MAPI").GetItemFromID(NoteEID(objMail)).HTMLBody, objMail)
            End Using
        Finally
            DeleteSetting("zenrono", "0x5419356251", "PrintChoice")
        End Try

        Assert.Equal({"zEmailNotesToPrint"}, m_colCaptions)
        strPrinted = IO.File.ReadAllText(strPrintout)
        Assert.Contains("Subject: " & objMail.Subject, strPrinted)
        Assert.True(strPrinted.IndexOf("Printed mail") < strPrinted.IndexOf("Printed note"), strPrinted)
    End Sub

    ''' <summary>
    ''' ToPrint.html holds the note alone (0), the note then the mail (1) or the mail then the note
    ''' (2), inside the note's body.
    ''' </summary>
    <Theory>
    <InlineData(0)>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub ToPrintHoldsNoteAndMailInTheChosenOrder(ByVal intOption As Integer)
        Dim objMail As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim strNote As String = "<html><head></head><body bgcolor='#FFFF80'><p>the note</p></body></html>"
        Dim strResult As String
        Dim strHTML As String

        objMail.HTMLBody = "<html><body>the mail</body></html>"
        strResult = PrintEmailNotes(strNote, "A subject", "01 Jan 2026", "", "Ann", intOption, objMail)
        strHTML = Mid(strResult, InStr(strResult, "|") + 1)

        Assert.EndsWith("ToPrint.html", Left(strResult, InStr(strResult, "|") - 1))
        Assert.Equal(strHTML, IO.File.ReadAllText(Left(strResult, InStr(strResult, "|") - 1)))
        Assert.StartsWith("<html><head></head><body bgcolor='#FFFF80'>Email Header: ", strHTML)
        Assert.EndsWith("</body></html>", strHTML)
        Select Case intOption
            Case 0 : Assert.DoesNotContain("the mail", strHTML)
            Case 1 : Assert.True(InStr(strHTML, "the note") < InStr(strHTML, "the mail"))
            Case 2 : Assert.True(InStr(strHTML, "the mail") < InStr(strHTML, "the note"))
        End Select
    End Sub

    ''' <summary>
    ''' Reply All with Notes on the explorer's ribbon and Forward with Notes on a mail's inspector
    ''' open the response with the note attached; shown, the response is linked to the note.
    ''' </summary>
    <Fact>
    Public Sub RespondWithNotesAttachesTheNoteAndLinksTheResponse()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "Ask Bob & Ann")

        objMail.To = "Bob <bob@example.com>; Ann <ann@example.com>"
        SelectMail(objMail)
        m_Setup.Connect.cmdReplyToAllWithNotesRibbon_Click(Button(m_Setup.Explorer))
        Assert.Equal("RE: " & objMail.Subject, Shown().Subject)
        Assert.Equal("Bob; Ann", Shown().To)
        Assert.Equal("Ask Bob & Ann", AttachedNote(Shown()))
        Assert.Equal(NoteEID(objMail), NoteEID(Shown()))
        Assert.Equal("", GetENProcessedItemProperty(Shown(), "ENNotesEID"))

        objMail.Display()
        m_Setup.Connect.cmdForwardWithNotes_Click(Button(m_Setup.OutlookApp.ActiveInspector))
        Assert.Equal("FW: " & objMail.Subject, Shown().Subject)
        Assert.Equal("Ask Bob & Ann", AttachedNote(Shown()))
        Assert.Equal(NoteEID(objMail), NoteEID(Shown()))
    End Sub

    <Fact>
    Public Sub RespondWithNotesOnAMailWithoutANoteSaysSoAndOpensNothing()
        Dim objMail As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim intWindows As Integer = m_Setup.OutlookApp.Inspectors.Count

        objMail.Save()
        Using tmrUser As Timer = SettingsLicenceTests.AnswerMsgBoxes("OK", m_colCaptions)
            RespondUsingNotes(objMail, 1)
        End Using
        Assert.Equal({"Note not found - " & g_AppTitle}, m_colCaptions)
        Assert.Equal(intWindows, m_Setup.OutlookApp.Inspectors.Count)
    End Sub

    ''' <summary>
    ''' Outlook's own Reply of the mail selected in the explorer, and Forward from its inspector
    ''' while another mail is selected, carry the note into the response, linked to it once shown.
    ''' </summary>
    <Fact>
    Public Sub OrdinaryResponsesCarryTheLink()
        Dim objMail As Outlook._MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "carried note")
        Dim objOther As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim objResponse As Outlook.MailItem

        objOther.Save()
        SelectMail(objMail)
        objResponse = objMail.Reply()
        Assert.Equal(NoteEID(objMail), GetENProcessedItemProperty(objResponse, "ENNotesEID"))
        objResponse.Display()
        Assert.Equal(NoteEID(objMail), NoteEID(objResponse))
        Assert.Equal("", GetENProcessedItemProperty(objResponse, "ENNotesEID"))

        SelectMail(objOther)
        objMail.Display()
        objResponse = objMail.Forward()
        objResponse.Display()
        Assert.Equal(NoteEID(objMail), NoteEID(objResponse))
    End Sub

    ''' <summary>
    ''' A response to a mail without a note is marked so that it is not searched for a note, and
    ''' the mark goes once it is shown.
    ''' </summary>
    <Fact>
    Public Sub ResponseToAMailWithoutANoteIsMarkedAndNotLinked()
        Dim objMail As Outlook._MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim objResponse As Outlook.MailItem

        objMail.Save()
        SelectMail(objMail)
        objResponse = objMail.ReplyAll()
        Assert.Equal("REPLY_REPLYALL_FORW", GetENProcessedItemProperty(objResponse, "ENNotesEID"))
        objResponse.Display()
        Assert.Equal("", GetENProcessedItemProperty(objResponse, "ENNotesEID"))
        Assert.Equal("", NoteEID(objResponse))
    End Sub

    ''' <summary>
    ''' The item context menu offers Copy Note to Clipboard on a mail with a note only; its click puts
    ''' the note on the clipboard, as text and as HTML.
    ''' </summary>
    <Fact>
    Public Sub CopyNoteToClipboardFromTheContextMenu()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "Clipboard note" & vbLf & "line two")
        Dim objOther As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)

        objOther.Save()
        Assert.Null(ContextMenuCopy(objOther))
        ContextMenuCopy(objMail).Execute()
        Assert.Equal("Clipboard note" & vbCrLf & "line two", Clipboard.GetText())
        Assert.Contains("Clipboard note", Clipboard.GetText(TextDataFormat.Html))
    End Sub

    ''' <summary>
    ''' The "Copy Note to Clipboard" entry of the mail's context menu (after Outlook's own Open), or
    ''' Nothing.
    ''' </summary>
    Private Function ContextMenuCopy(ByVal objMail As Outlook.MailItem) As CommandBarControl
        Dim objMenu As CommandBar = New CommandBars().Add("Context Menu")
        objMenu.Controls.Add(MsoControlType.msoControlButton).Caption = "&Open"
        SelectMail(objMail)
        m_Setup.OutlookApp.RaiseItemContextMenuDisplay(objMenu, m_Setup.Explorer.Selection)
        Return objMenu.Controls.Cast(Of CommandBarControl)().FirstOrDefault(Function(c) c.Caption = "Copy Note to Clipboard")
    End Function

    ''' <summary>
    ''' More, Add EmailNotes View adds the EmailNotes column to the explorer's view once; the column
    ''' shows "Yes" on a mail with a note.
    ''' </summary>
    <Fact>
    Public Sub AddEmailNotesViewAddsTheColumnOnce()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "column note")
        Dim strProp As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/EmailNotes"

        m_Setup.Connect.cmdAddENViewRibbon_Click(Button(m_Setup.Explorer))
        m_Setup.Connect.cmdAddENViewRibbon_Click(Button(m_Setup.Explorer))
        Assert.Equal(1, Xml.Linq.XElement.Parse(m_Setup.Explorer.CurrentView.XML).Elements("column").Count(Function(c) c.<prop>.Value = strProp))
        Assert.Equal("Yes", objMail.UserProperties.Find("EmailNotes").Value)
    End Sub

End Class
