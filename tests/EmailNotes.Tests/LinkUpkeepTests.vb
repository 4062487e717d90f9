Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' The links between mails and notes kept up as mails are moved, copied, deleted and sent.
''' </summary>
Public Class LinkUpkeepTests
    Implements IClassFixture(Of AddinSetup)

    Private ReadOnly m_Setup As AddinSetup
    Private ReadOnly m_NS As Outlook.NameSpace

    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
        m_NS = objSetup.OutlookApp.GetNamespace("MAPI")
    End Sub

    Private Function Folder(ByVal intFolder As Outlook.OlDefaultFolders) As Outlook.MAPIFolder
        Return m_NS.GetDefaultFolder(intFolder)
    End Function

    Private Function NoteOf(ByVal objMail As Outlook.MailItem) As Object
        Return m_NS.GetItemFromID(GetENProcessedItemProperty(objMail, "SSPLENEID1"))
    End Function

    ''' <summary>
    ''' Store watchers (SearchNotes is off on a fresh profile): a mail moved, also out of the folder
    ''' the explorer shows, keeps its note, and its deleted flag follows the folder it is moved into.
    ''' </summary>
    <Fact>
    Public Sub MovedMailKeepsItsNoteFlaggedDeletedOnlyInDeletedItems()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "moved note")
        Dim objNote As Object = NoteOf(objMail)

        CType(m_Setup.Explorer, Outlook._Explorer).Activate()
        objMail.Move(Folder(Outlook.OlDefaultFolders.olFolderInbox))
        objMail.Move(Folder(Outlook.OlDefaultFolders.olFolderDeletedItems))
        Assert.Equal("True", GetENProcessedItemProperty(objMail, "FlagDeletedItem"))
        objMail.Move(Folder(Outlook.OlDefaultFolders.olFolderInbox))
        Assert.Equal("", GetENProcessedItemProperty(objMail, "FlagDeletedItem"))
        Assert.Same(objNote, NoteOf(objMail))
        Assert.Contains(objMail.EntryID, GetENProcessedItemProperty(objNote, "ENemailOriginalEID"))
    End Sub

    <Fact>
    Public Sub ACopyDoesNotCarryTheLink()
        Dim objMail As Outlook._MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "copied note")
        Dim objCopy As Outlook.MailItem = objMail.Copy()

        Assert.Equal("", GetENProcessedItemProperty(objCopy, "SSPLENEID1"))
        Assert.Equal("", GetENProcessedItemProperty(objCopy, "EmailNotes"))
        Assert.Equal("Yes", GetENProcessedItemProperty(objMail, "EmailNotes"))
    End Sub

    ''' <summary>
    ''' Deleting for good in the folder the explorer shows (Folder.BeforeItemMove with no target): a
    ''' note on that mail alone goes, a note on several mails is detached from it. The store
    ''' watcher is told to let these deletes pass, so only the explorer's handler acts.
    ''' </summary>
    <Fact>
    Public Sub PermanentDeleteInTheExplorersFolderDeletesOrDetachesTheNote()
        AssertDeletedForGoodDeletesOrDetaches(
            Sub(objMail)
                objMail.Delete()
                m_Setup.Explorer.CurrentFolder = Folder(Outlook.OlDefaultFolders.olFolderDeletedItems)
                Try
                    blnDeleteFire = False
                    objMail.Delete()
                Finally
                    m_Setup.Explorer.CurrentFolder = Folder(Outlook.OlDefaultFolders.olFolderInbox)
                End Try
            End Sub)
    End Sub

    ''' <summary>The same rule through the store watcher (OnMessageDeletedEx), for a mail deleted for
    ''' good through Redemption, which raises no Outlook event.</summary>
    <Fact>
    Public Sub MailDeletedForGoodThroughTheStoreDeletesOrDetachesTheNote()
        AssertDeletedForGoodDeletesOrDetaches(Sub(objMail) PermanentDeleteEmail(objMail.EntryID))
    End Sub

    ''' <summary>A mail folder gets a user property through a post item that is then deleted for good:
    ''' the store watcher sees a deleted item that is no mail, and nothing is left behind.</summary>
    <Fact>
    Public Sub FolderUserPropertyLeavesNoItemBehind()
        Dim objInbox As Outlook.MAPIFolder = Folder(Outlook.OlDefaultFolders.olFolderInbox)
        Dim objBin As Outlook.MAPIFolder = Folder(Outlook.OlDefaultFolders.olFolderDeletedItems)
        Dim intCounts As Integer() = {objInbox.Items.Count, objBin.Items.Count}

        AddUserPropertyToFolder("LinkUpkeepTest", objInbox.EntryID)

        Assert.True(CheckIfFolderHasUserProperty(objInbox.EntryID, "LinkUpkeepTest"))
        Assert.Equal(intCounts, {objInbox.Items.Count, objBin.Items.Count})
    End Sub

    Private Sub AssertDeletedForGoodDeletesOrDetaches(ByVal actDelete As Action(Of Outlook.MailItem))
        Dim objOnly As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "note on one mail")
        Dim objShared As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "note on two mails")
        Dim objOther As Outlook.MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim objOnlyNote As Object = NoteOf(objOnly)
        Dim objSharedNote As Object = NoteOf(objShared)
        Dim objNotesFolder As Object = objSharedNote.Parent

        objOther.Save()
        Call New clsEmailNotes().AddLinkToNote(objSharedNote.EntryID, objOther)
        actDelete(objOnly)
        actDelete(objShared)

        Assert.NotSame(objNotesFolder, objOnlyNote.Parent)
        Assert.Same(objNotesFolder, objSharedNote.Parent)
        Assert.Equal(objOther.EntryID, GetENProcessedItemProperty(objSharedNote, "ENemailOriginalEID"))
    End Sub

    ''' <summary>
    ''' A new mail with a note, sent: the copy in Sent Items keeps the note, which the move out of the
    ''' Outbox gives the correspondents' addresses. A stored address inside a longer one is kept.
    ''' </summary>
    <Fact>
    Public Sub SentMailKeepsItsNoteWithItsAddresses()
        Dim objMail As Outlook._MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "sent note")
        Dim objNote As Object = NoteOf(objMail)

        objMail.To = "Alice Baker <alice.baker@northwind.example>"
        objMail.Send()

        Assert.Same(Folder(Outlook.OlDefaultFolders.olFolderSentMail), objMail.Parent)
        Assert.Same(objNote, NoteOf(objMail))
        Assert.Contains(";alice.baker@northwind.example;", GetENProcessedItemProperty(objNote, "ENEmailAddress"))

        ' The note linked to a sent mail whose address holds the stored one keeps both.
        Dim objLonger As Outlook._MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        objLonger.To = "malice.baker@northwind.example"
        objLonger.Send()
        Call New clsEmailNotes().AddLinkToNote(objNote.EntryID, objLonger)
        Assert.Contains(";alice.baker@northwind.example;", GetENProcessedItemProperty(objNote, "ENEmailAddress"))
        Assert.Contains(";malice.baker@northwind.example;", GetENProcessedItemProperty(objNote, "ENEmailAddress"))
    End Sub

    ''' <summary>
    ''' A new note on a sent mail writes a LinkNotes.xml row for the sender and for each recipient.
    ''' </summary>
    <Fact>
    Public Sub NoteOnASentMailAddsLinkNotesRowsForItsCorrespondents()
        Dim objMail As Outlook._MailItem = m_Setup.OutlookApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim dsFile As New Data.DataSet
        Dim strNoteEID As String

        objMail.Subject = "Link notes " & Guid.NewGuid.ToString
        objMail.To = "alice.baker@northwind.example; carlos.diaz@contoso.example"
        objMail.Send()
        strNoteEID = GetENProcessedItemProperty(HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "linked note", objMail), "SSPLENEID1")

        dsFile.ReadXml(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Veldebex Settings", "EmailNotes", "LinkNotes.xml"))
        Assert.Equal({objMail.SenderEmailAddress, "alice.baker@northwind.example", "carlos.diaz@contoso.example"},
                     dsFile.Tables("tblNotes").Select("strNotesEID = '" & strNoteEID & "'").Select(Function(r) r("strEmailAddress")))
    End Sub

    ''' <summary>
    ''' The call for outside callers, as the README shows it: a mail its note no longer lists (its
    ''' EntryID changed) is listed again, and marked deleted when asked.
    ''' </summary>
    <Fact>
    Public Sub PublicAccessRelinksAMailWhoseEntryIDChanged()
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "relinked note")
        Dim objNote As Object = NoteOf(objMail)
        Dim objAccess As Object = CreateObject("EmailNotes.clsPublicAccess")

        AddENProcessedUserProperties(objNote, "ENemailOriginalEID", "OLDENTRYID", True)
        objAccess.UpdateInNotesEmailEID(objMail, True)

        Assert.Equal("OLDENTRYID," & objMail.EntryID, GetENProcessedItemProperty(objNote, "ENemailOriginalEID"))
        Assert.Equal("True", GetENProcessedItemProperty(objMail, "FlagDeletedItem"))
    End Sub

End Class
