Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The search screen frmSearch and the update prompt frmConfirmCheckUpdate.
''' </summary>
Public Class SearchAndUpdateFormsTests
    Implements IClassFixture(Of AddinSetup)

    ''' <summary>
    ''' The shared fixture; its OutlookApp is the application every mail and note in these tests is
    ''' created in.
    ''' </summary>
    Private ReadOnly m_Setup As AddinSetup

    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
    End Sub

    <Fact>
    Public Sub SearchFindsANoteByAWordOfItsTextOnly()
        ' A fresh GUID makes the word unique to this test's note, so exactly one hit is expected
        ' even with notes left by other tests.
        Dim strWord As String = "word" & Guid.NewGuid.ToString("N")
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "Ask about the " & strWord & " today")
        Dim frmS As New frmSearch

        frmS.Show()
        frmS.txtSearch.Text = strWord
        frmS.cmdSearch.PerformClick()
        Assert.Equal(1, frmS.lvwNotes.Items.Count)
        ' Each found note's list item carries the note's EntryID in its Tag, the same value the
        ' mail holds under SSPLENEID1.
        Assert.Equal(GetENProcessedItemProperty(objMail, "SSPLENEID1"), frmS.lvwNotes.Items(0).Tag)

        ' A second unique word matches nothing, so the search must replace the earlier result
        ' rather than add to it.
        frmS.txtSearch.Text = "no" & Guid.NewGuid.ToString("N")
        frmS.cmdSearch.PerformClick()
        Assert.Equal(0, frmS.lvwNotes.Items.Count)
        frmS.Close()
    End Sub

    <Fact>
    Public Sub ViewEmailsHandsBackTheMailsLinkedToTheNote()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "A note on two mails")
        Dim objSecond As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim strNoteEID As String = GetENProcessedItemProperty(objMail, "SSPLENEID1")
        Dim frmS As New frmSearch

        objSecond.Subject = "Second mail"
        objSecond.Save()
        ' Linking the second mail to the same note is what makes View Emails hand back two
        ' EntryIDs.
        Call New clsEmailNotes().AddLinkToNote(strNoteEID, objSecond)

        frmS.NotesPaneLoad(True, strNoteEID)
        frmS.Show()
        frmS.cmdViewEmails.PerformClick()

        ' View Emails leaves command 4 and a comma-separated list of EntryIDs; both sides are
        ' sorted, so the order the form lists the mails in does not matter.
        Assert.Equal(4, frmS.intCommand)
        Assert.Equal({objMail.EntryID, objSecond.EntryID}.OrderBy(Function(s) s), frmS.strEmailToDisplayEIDs.Split(","c).OrderBy(Function(s) s))
    End Sub

    ''' <summary>
    ''' The user ticks "Do not ask me again" and answers No.
    ''' </summary>
    <Fact>
    Public Sub DecliningForGoodStoresDoNotCheck()
        ' The timer works the modal dialog once it shows; ShowDialog below blocks until cmdNo
        ' closes it.
        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmConfirmCheckUpdate)(Sub(frm)
                                                                                     frm.chkDoNotAskAgain.Checked = True
                                                                                     frm.cmdNo.PerformClick()
                                                                                 End Sub)
            Call New frmConfirmCheckUpdate().ShowDialog()
        End Using

        ' Reading back with an empty default means a missing setting fails the assertion instead
        ' of raising.
        Assert.Equal("DoNotCheck", GetSetting("zenrono", "0x5419356251", "LastCheckUpdateDate", ""))
    End Sub

End Class
