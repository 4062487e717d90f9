Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.CallType
Imports System
Imports System.Math

''' <summary>
''' Wraps one Redemption store and handles its copied, created, deleted and moved message events, so
''' that the notes stay linked to the right emails. Each store needs its own instance, because only
''' a store assigned to Store raises events here.
''' </summary>
Public Class clsStoreWrap
    Private WithEvents m_objStore As Redemption.RDOStore
    Private m_StoreEID As String
    Private m_nID As Integer

    Public Property Store() As Redemption.RDOStore
        Get
            Store = m_objStore
        End Get
        Set(ByVal Value As Redemption.RDOStore)
            m_objStore = Value
        End Set
    End Property

    Public Property StoreEID() As String
        Get
            StoreEID = m_StoreEID
        End Get
        Set(ByVal Value As String)
            m_StoreEID = Value
        End Set
    End Property

    Public Property Key() As Integer
        Get
            Key = m_nID
        End Get
        Set(ByVal Value As Integer)
            m_nID = Value
        End Set
    End Property

    Private Sub m_objStore_OnMessageCopied(ByVal EntryID As String) Handles m_objStore.OnMessageCopied
        Dim olNewItem As Object = Nothing

        ' we need to remove the user properties that belong to the original email for the newly created email
        ' then the user can add/edit/delete the notes in this newly created email
        ' if we do not remove the user properties from the original email, then the newly created email will create a link to the original email

        On Error Resume Next

        ' If the EntryID does not resolve, olNewItem stays Nothing and the handler does nothing.
        olNewItem = golApp.GetNamespace("MAPI").GetItemFromID(EntryID)
        If Err.Number <> 0 Then
            Call Err.Clear()
        End If
        On Error GoTo 0

        If olNewItem IsNot Nothing Then
            ' if the item is a mailitem change the property and other settings
            If olNewItem.Class = Outlook.OlObjectClass.olMail Then
                ' remove the enprocessed userproperty that might have been copied off the original email
                If EmailHasNotes(olNewItem) = True Then
                    ' A copy carries the original's user properties. Removing these four makes the
                    ' copy stand on its own instead of linking to the original's notes.
                    DeleteENProcessedUserProperties(olNewItem, "FlagDeletedItem", True)
                    DeleteENProcessedUserProperties(olNewItem, "SSPLENEID1", True)
                    DeleteENProcessedUserProperties(olNewItem, "EmailNotes", True)
                    DeleteENProcessedUserProperties(olNewItem, "EmailNotesColor", True)
                End If
            End If
        End If

        olNewItem = Nothing
        ' The COM references are released first, so collection can finalize their wrappers and
        ' Outlook lets go of the items promptly.
        GC.Collect()

    End Sub

    Private Sub m_objStore_OnMessageCreatedEx(ByVal EntryID As String, ByVal ParentEntryID As String) Handles m_objStore.OnMessageCreatedEx
        ' NOTE: this event fires for EVERY item created in the store to get the Notes icon onto the 
        'explorer for an item the item has to have: the user propert "EmailNotes", the item class has to be 43(MailItem)

        ' always capture the new mailitems and see if they have any ALDEFEN user property set,
        '  if the ALDEFEN user property is not set then just Exit the sub
        ' check the new mailitem's deleted settings and set the newly created items deleted fields to match

        Dim olNewItem As Object = Nothing
        Dim strCurrentItemEID As String = ""
        Dim blnSentEmail As Boolean = False
        Dim olFolderToFind As Object

        ' Items created in the default Outbox are ignored. Creation there is part of sending, and
        ' such items are handled when they move out of the Outbox.
        If ParentEntryID.ToString.Equals(golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString) = True Then
            Exit Sub
        End If

        On Error Resume Next
        olFolderToFind = golApp.GetNamespace("MAPI").GetFolderFromID(ParentEntryID)
        ' If GetFolderFromID failed, olFolderToFind is Nothing when it is passed here. The error
        ' is cleared only after this call.
        If CurrFldrIsOutboxFldr(olFolderToFind) = True Then
            Exit Sub
        End If

        If Err.Number <> 0 Then
            Call Err.Clear()
        End If

        olNewItem = golApp.GetNamespace("MAPI").GetItemFromID(EntryID)
        If Err.Number <> 0 Then
            Call Err.Clear()
        End If
        On Error GoTo 0

        If olNewItem IsNot Nothing Then
            ' if the item is a mailitem change the property and other settings
            If olNewItem.Class = Outlook.OlObjectClass.olMail Then
                If EmailHasNotes(olNewItem) = True Then
                    ' BY DEFINITION
                    ' We are only working with copy/move operations that actually move/copy
                    ' emails that HAVE the ALDEFEN user property set from one store to another.

                    ' check whether the item was created in the deleted items folder of its store
                    ' to set the deleted flag of its notes

                    ' if the current item was sent, set blnSentEmail to true
                    If olNewItem.Sent.Equals(True) = True Then
                        blnSentEmail = True
                    End If

                    ' Newer versions ask the store for its own default Deleted Items folder. Older
                    ' ones ask the wrapped Redemption store for its default Deleted Items folder.
                    If g_OutlookVersion > 12 Then
                        strCurrentItemEID = olNewItem.Parent.Store.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID.ToString
                    Else
                        ' use the Redemption store for backwards compatibility
                        strCurrentItemEID = CObj(m_objStore).GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID.ToString
                    End If

                    ' Only an email whose parent folder is its store's Deleted Items folder has
                    ' its notes flagged as deleted.
                    If olNewItem.Parent.entryid.Equals(strCurrentItemEID) Then
                        ' create the link to the deleted file
                        Call UpdateNotesToMessageLink(EntryID, True, blnSentEmail)
                    Else
                        ' create the link to the NON deleted file
                        Call UpdateNotesToMessageLink(EntryID, False, blnSentEmail)
                    End If
                    ' set the global to false since the created item has notes
                    blnDeleteFire = False
                Else
                    ' this message has no notes so don't set the variable so that the delete event will fire
                    blnDeleteFire = True
                End If
            End If
        End If

        olNewItem = Nothing
        strCurrentItemEID = Nothing
        GC.Collect()

    End Sub

    Private Sub m_objStore_OnMessageDeletedEx(ByVal EntryID As String, ByVal ParentEntryID As String) Handles m_objStore.OnMessageDeletedEx
        Dim clsSave As EmailNotes.clsEmailNotes
        Dim olFolder As Outlook.MAPIFolder = Nothing

        Dim blnMailItem As Boolean = False
        Dim olDeletedItem As Object = Nothing

        ' here we are trying to determine if the store is cached and if it is encrypted
        ' if the store is local but encrypted it will not fire the onmessagecreate event
        ' the object.class property of the olDeleteItem is 1280 for ALL items in an encrypted
        ' local store which means it will never be a mailitem and will never create the email note
        ' so ALL encrypted pst's are treated as if they are cached and this logic will not delete
        ' the email notes, if the onmessagecreate event never fires for the encrypted local pst then 
        ' the user will never get the ability to create email notes on these items

        clsSave = New EmailNotes.clsEmailNotes

        If golApp Is Nothing Then golApp = CreateObject("Outlook.Application")

        ' See if the message deleted was a MailItem, if not then skip to the cleanup
        On Error Resume Next
        olFolder = golApp.GetNamespace("MAPI").GetFolderFromID(ParentEntryID)
        If Err.Number <> 0 Then
            Call Err.Clear()
        End If

        If olFolder IsNot Nothing Then
            ' A folder whose default item type is not mail is skipped. If the folder lookup
            ' failed, olFolder is Nothing and the check falls through.
            If olFolder.DefaultItemType <> Outlook.OlItemType.olMailItem Then
                ' the folder holds no mail items, nothing to do
                GoTo CleanUp
            End If
        End If

        On Error Resume Next
        If Err.Number <> 0 Then
            Call Err.Clear()
        Else
            blnMailItem = True
        End If

        On Error GoTo 0

        If blnMailItem = True Then
            ' store is not cached if IsCached is false
            If CObj(m_objStore).IsCached Then ' store is pst and is cached
                ' Cached stores leave the notes in place on delete, so the notes of a deleted
                ' email in such a store are never removed by this handler.
                Exit Sub
            End If
        End If

        If blnDeleteFire.Equals(True) Then
            On Error Resume Next
            olDeletedItem = golApp.GetNamespace("MAPI").GetItemFromID(EntryID)
            If Err.Number <> 0 Then
                Call Err.Clear()
            End If


            ' The object olDeletedItem will have a value of Nothing if the there
            ' are no notes assigned to this mailitem
            If IsNothing(olDeletedItem) = False Then
                clsSave.Find(olDeletedItem, False, False, "")
                If clsSave.Found Then
                    ' Notes tied to exactly one email are deleted outright. Notes shared by
                    ' several emails are only detached from this one. A count of zero changes
                    ' nothing.
                    If clsSave.EmailsCount() = 1 Then
                        clsSave.Delete()
                    ElseIf clsSave.EmailsCount() > 1 Then
                        clsSave.Detach()
                    End If
                End If
            End If
        End If

        ' The deleted handler consumes blnDeleteFire and resets it to True here. A creation of an
        ' email with notes sets it to False, so the next delete leaves the notes alone. The GoTo
        ' CleanUp and Exit Sub paths jump past this line, so on those paths the flag carries over
        ' to the next event unchanged.
        blnDeleteFire = True

CleanUp:
        clsSave = Nothing
        olFolder = Nothing
        olDeletedItem = Nothing
        GC.Collect()

    End Sub

    Private Sub UpdateNotesToMessageLink(ByVal EntryID As String, ByVal blnFlagDeletedItem As Boolean, Optional ByVal blnSentEmailMovedFromOutbox As Boolean = False)
        Dim olNewItem As Object = Nothing
        Dim clsEN As clsEmailNotes

        ' This will handleChangingData on the Move, Changing data on the Delete, and creating a newlink on the Copy
        ' search notes reason is deleted and email has notes, if notes exist in the deleted folder then 
        ' we need to first find the notes that match then create a link to this message id

        Try
            ' Any failure, including an EntryID that no longer resolves, is swallowed, and the
            ' notes are left unchanged.
            If golApp Is Nothing Then golApp = CreateObject("Outlook.Application")
            olNewItem = golApp.GetNamespace("MAPI").GetItemFromID(EntryID)

            If olNewItem IsNot Nothing Then
                If olNewItem.class = Outlook.OlObjectClass.olMail Then
                    ' if the item is a mailitem change the property and other settings
                    If EmailHasNotes(olNewItem) = True Then
                        clsEN = New EmailNotes.clsEmailNotes
                        clsEN.Find(olNewItem, False, False, "")
                        If clsEN.Found = True Then
                            ' the object will find the matching enoteid
                            ' we have to save the new copied email EntryId in the EmailsArray
                            clsEN.EmailsAdd(olNewItem)
                            ' if the email is moved here for deleted, flag the delete reason
                            If blnFlagDeletedItem.Equals(True) Then
                                ' The flag is only ever set to True here. A False argument leaves
                                ' the stored deleted flag unchanged, whereas SentEmailFromOutbox
                                ' below is always overwritten.
                                clsEN.DeletedItem = True
                            End If

                            clsEN.SentEmailFromOutbox = blnSentEmailMovedFromOutbox

                            ' if the email is copied from the deleted item then no flag is necessary becuase it is no the same email
                            ' any other move on the item that is not from the deleted folder will also not create problems
                            clsEN.Update()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' catch the error if the item does not exist, the EntryID was passed and was the encrypted EntryID
            Call Err.Clear()
        End Try

        olNewItem = Nothing
        clsEN = Nothing
        GC.Collect()

    End Sub

    Private Sub m_objStore_OnMessageMovedEx(ByVal EntryID As String, ByVal OldParentEntryId As String, ByVal NewParentEntryID As String) Handles m_objStore.OnMessageMovedEx
        ' if the item  is moved by copying it, onmessagecopied is NOT called, ONLY the this event is called as in Drag and Drop
        ' if the email is deleted by moving it to the deleted items folder, ONLY this event is called
        ' if the item is moved from one folder to another folder, this event is the only one called

        ' if item is moved OR deleted by holding down the delete key then ONLY this event is called

        ' if the messageid for the email is found in this folder then create the link to the message
        ' if the messageid is not in this folder then the email was not previously seen here and maybe it was never seen in this client, so we create the link as it is unlnown

        ' we will handle showing the notes in the CurrentFolder event, because the mailitem is shown before the notes
        ' are created, this event will not make the notes

        ' here we are Changing the value in the itemid

        Dim olNewItem As Object = Nothing
        Dim olFolder As Outlook.MAPIFolder

        Dim blnFlagDeletedItem As Boolean = False
        Dim blnSentEmailMovedFromOutbox As Boolean = False

        Dim olOldParentFolder As Outlook.MAPIFolder = Nothing

        ' Create the DeletedItems variable set to an empty string to intilaize the variable
        Dim strDeletedItemsEID As String = ""

        If golApp Is Nothing Then golApp = CreateObject("Outlook.Application")

        ' Moves into the default Outbox are ignored, the same way as in the created handler.
        If NewParentEntryID.ToString.Equals(golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString) = True Then
            Exit Sub
        End If


        On Error Resume Next

        olFolder = golApp.GetNamespace("MAPI").GetFolderFromID(NewParentEntryID)

        If CurrFldrIsOutboxFldr(olFolder) = True Then
            GoTo CleanUp
        End If

        If Err.Number <> 0 Then
            Call Err.Clear()
        End If

        olNewItem = golApp.GetNamespace("MAPI").GetItemFromID(EntryID)
        If Err.Number <> 0 Then
            Call Err.Clear()
        End If

        On Error GoTo 0

        ' Anything that is not an existing mail item with notes goes straight to cleanup.
        If olNewItem Is Nothing Then GoTo CleanUp

        ' if the item is a mailitem change the property and other settings
        If olNewItem.Class <> Outlook.OlObjectClass.olMail Then GoTo CleanUp

        ' If the email doesn't have email notes, don't bother, don't waste cycles
        If EmailHasNotes(olNewItem) = False Then GoTo CleanUp

        ' The old parent is only looked up once the email is known to carry notes. A sent email
        ' leaving the Outbox is recorded on its notes through SentEmailFromOutbox.
        olOldParentFolder = golApp.GetNamespace("MAPI").GetFolderFromID(OldParentEntryId)

        If CurrFldrIsOutboxFldr(olOldParentFolder) = True Then
            ' if the current item was sent, set blnSentEmail to true
            If olNewItem.Sent.Equals(True) = True Then
                blnSentEmailMovedFromOutbox = True
            End If
        End If


        ' we will only change the "deleted" field AFTER searching the deleted items folder

        If g_OutlookVersion > 12 Then
            strDeletedItemsEID = olFolder.Store.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID.ToString
        Else
            ' use the Redemption store for backwards compatibility
            strDeletedItemsEID = CObj(m_objStore).GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID.ToString
        End If

        ' The destination folder decides the deleted flag. This is the same comparison the created
        ' handler makes against the item's own parent.
        If olFolder.EntryID.ToString.Equals(strDeletedItemsEID) = True Then
            ' if the item is moved via create to the deleted items folder
            ' create the link to the deleted file
            Call UpdateNotesToMessageLink(EntryID, True, blnSentEmailMovedFromOutbox)
            blnFlagDeletedItem = True
        Else
            ' create the link to the NON deleted file
            Call UpdateNotesToMessageLink(EntryID, False, blnSentEmailMovedFromOutbox)
            blnFlagDeletedItem = False
        End If

        ' always make sure the explorer shows the item regardless of the users folder settings
        ' figured out how to fool outlook into thinking that a item was put at the top, and format for the window properly
        ' this code should be used in the copy event too, because a copy to a folder outside of the synced folders causes this problem

        If olNewItem.FlagRequest <> "" Then
            ' if the item is flagged then blnFlagDeletedItem is always false
            blnFlagDeletedItem = False
        End If

        ' the code below only runs in outlook versions later than 2007
        On Error Resume Next
        ' The selection is refreshed only in newer versions, and only when the item is neither in
        ' Deleted Items nor flagged.
        If g_OutlookVersion > 12 Then
            ' if there are notes in this item, perform the next trick
            If blnFlagDeletedItem.Equals(False) Then
                On Error Resume Next
                ' if the item is not flag to go to the top then perform the sort trick below
                ' this will always sort on the last modified date
                For Each clsEX As clsExplWrap In g_colExplWrap
                    ' Explorers are matched by caption, so every wrapper whose caption equals the
                    ' active explorer's is refreshed. If there is no active explorer, the error is
                    ' cleared and nothing happens.
                    If clsEX.Explorer.Caption = golApp.ActiveExplorer.Caption Then
                        clsEX.SetCorrectItemSelection()
                        If Err.Number <> 0 Then
                            Call Err.Clear()
                        End If
                    End If
                Next
                If Err.Number <> 0 Then
                    Call Err.Clear()
                End If
            Else
                ' don't do the sort trick but clear the error
                If Err.Number <> 0 Then
                    Call Err.Clear()
                End If
            End If
        End If

CleanUp:
        olNewItem = Nothing
        olFolder = Nothing
        olOldParentFolder = Nothing
        strDeletedItemsEID = Nothing
        GC.Collect()

    End Sub

End Class
