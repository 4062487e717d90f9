' Stand-in for Outlook's object model (Microsoft.Office.Interop.Outlook: Application, NameSpace, Store,
' folders, item collections, tables, views): plain in-memory work for the EmailNotes add-in on Linux;
' not Microsoft's library. Only the members the add-in calls, plus the host-facing members below.
'
' One shared session: every Application (New or CreateObject("Outlook.Application")) sees the same
' NameSpace, store, explorers and inspectors. The store is an online primary mailbox whose root holds
' Inbox, Outbox, Sent Items, Deleted Items and Drafts; items and folders carry unique EntryIDs.
'
' Host-facing members (for stubs/OutlookHost; the add-in does not call them):
'   NameSpace.SaveTo(path) / LoadFrom(path)  write the mailbox (folders, items, user properties, EntryIDs,
'                                            views, current user) to an XML file / replace it from one,
'                                            or with a fresh mailbox when the file does not exist
'                                            (call LoadFrom before windows open and the add-in connects)
'   NameSpace.Folders, CurrentUser           the store's root folder; the user Send signs mail with
'                                            (the file's user and address)
'   Explorers.Add(folder)                    a new explorer window (raises NewExplorer)
'   _Explorer: Activate, Close, AddToSelection, ClearSelection (raise Activate/Deactivate, Close,
'              SelectionChange); setting CurrentFolder raises FolderSwitch and SelectionChange
'   Inspectors.Add(item) or item.Display     a new inspector window (raises NewInspector)
'   _Inspector: Activate, Close(OlInspectorClose)
'   NameSpace.Deactivate                     no window active any more (a dialog has the focus)
'   Application.RaiseItemContextMenuDisplay(commandBar, selection)
'   _MailItem.Send, Copy; Office: CommandBarControl.Execute (a click), CTPFactory.PaneCreated,
'   CustomTaskPane.Changed, RibbonUI.Invalidated, RibbonControl and COMAddIn constructors (Office.vb)
'
' The mailbox file: <mailbox user address storeid><folder name id fields><view>xml</view>
'   <item class (43 mail, 45 post) id subject sender senderaddress receivedby sent senton received
'         topic conversation flag><body/><html/><recipient type (1 To, 2 CC, 3 BCC) name address/>
'         <property name type>value</property><attachment name data (base64)><field tag/></attachment>
'   </item>… sub-folders …</folder></mailbox>

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>
    ''' Keeps one shared session behind every Application: a NameSpace that owns the explorer and
    ''' inspector lists, whose last entry counts as the active window, and a Store whose root Folder
    ''' holds the whole folder tree. Folders, Items and Table wrap the folders' live lists, so an
    ''' added or removed item shows at once in every wrapper. GetTable and Restrict pass their
    ''' filter through Dasl before any row is read. Window activation, closing and the Deactivate
    ''' call all go through the NameSpace, which raises the matching event on the window.
    ''' </summary>
    Public Enum OlDefaultFolders
        olFolderDeletedItems = 3
        olFolderOutbox = 4
        olFolderSentMail = 5
        olFolderInbox = 6
        olFolderDrafts = 16
    End Enum

    Public Enum OlItemType
        olMailItem = 0
        olContactItem = 2
        olPostItem = 6
    End Enum

    Public Enum OlObjectClass
        olMail = 43
        olPost = 45
    End Enum

    Public Enum OlUserPropertyType
        olText = 1
    End Enum

    Public Enum OlTableContents
        olUserItems = 0
    End Enum

    Public Enum OlEditorType
        olEditorHTML = 2
        olEditorWord = 4
    End Enum

    Public Enum OlFolderDisplayMode
        olFolderDisplayNormal = 0
    End Enum

    Public Enum OlWindowState
        olMaximized = 0
        olNormalWindow = 2
    End Enum

    Public Enum OlExchangeStoreType
        olPrimaryExchangeMailbox = 0
        olExchangePublicFolder = 2
    End Enum

    Public Enum OlInspectorClose
        olSave = 0
        olDiscard = 1
    End Enum

    <ProgId("Outlook.Application")>
    Public Class Application
        Private Shared ReadOnly s_Apps As New List(Of Application)
        Private Shared s_Session As [NameSpace]

        Public Event ItemSend(ByVal Item As Object, ByRef Cancel As Boolean)
        Public Event ItemContextMenuDisplay(ByVal CommandBar As Office.Core.CommandBar, ByVal Selection As Selection)

        Public Sub New()
            s_Apps.Add(Me)
        End Sub

        Friend Shared Function TheSession() As [NameSpace]
            If s_Session Is Nothing Then s_Session = New [NameSpace]
            Return s_Session
        End Function

        Public ReadOnly Property Version As String
            Get
                ' A fixed version string here, whereas Outlook reports the version that is
                ' installed.
                Return "14.0.0.0"
            End Get
        End Property

        ''' <summary>The application is the top object: it has no parent.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Session As [NameSpace]
            Get
                Return TheSession()
            End Get
        End Property

        ''' <summary>
        ''' Type is ignored here; Outlook accepts only "MAPI" there.
        ''' </summary>
        Public Function GetNamespace(ByVal Type As String) As [NameSpace]
            Return TheSession()
        End Function

        Public ReadOnly Property Explorers As Explorers
            Get
                Return TheSession().m_Explorers
            End Get
        End Property

        Public ReadOnly Property Inspectors As Inspectors
            Get
                Return TheSession().m_Inspectors
            End Get
        End Property

        Public Function ActiveExplorer() As Explorer
            Return DirectCast(TheSession().ExplorerList.LastOrDefault(), Explorer)
        End Function

        Public Function ActiveInspector() As Inspector
            Return DirectCast(TheSession().InspectorList.LastOrDefault(), Inspector)
        End Function

        ''' <summary>
        ''' Any other item type, such as olContactItem, gives a MailItem here, whereas Outlook
        ''' creates an item of the asked type.
        ''' </summary>
        Public Function CreateItem(ByVal ItemType As OlItemType) As Object
            Dim objStore As Store = TheSession().TheStore
            If ItemType = OlItemType.olPostItem Then Return New PostItem(objStore.GetDefaultFolder(OlDefaultFolders.olFolderInbox))
            Return New MailItem(objStore.GetDefaultFolder(OlDefaultFolders.olFolderDrafts))
        End Function

        ''' <summary>Closes every inspector and explorer, as Outlook does when it shuts down.</summary>
        Public Sub Quit()
            Dim ns As [NameSpace] = TheSession()
            For Each objInsp As _Inspector In ns.InspectorList.ToArray()
                objInsp.Close(OlInspectorClose.olDiscard)
            Next
            For Each objExpl As _Explorer In ns.ExplorerList.ToArray()
                objExpl.Close()
            Next
        End Sub

        ''' <summary>Host-facing: raises ItemContextMenuDisplay on every Application.</summary>
        Public Sub RaiseItemContextMenuDisplay(ByVal CommandBar As Office.Core.CommandBar, ByVal Selection As Selection)
            For Each objApp As Application In s_Apps.ToArray()
                objApp.OnItemContextMenuDisplay(CommandBar, Selection)
            Next
        End Sub

        Private Sub OnItemContextMenuDisplay(ByVal CommandBar As Office.Core.CommandBar, ByVal Selection As Selection)
            RaiseEvent ItemContextMenuDisplay(CommandBar, Selection)
        End Sub

        ''' <summary>Raises ItemSend on every Application; True when a handler cancelled.</summary>
        Friend Shared Function RaiseItemSend(ByVal Item As Object) As Boolean
            Dim blnCancel As Boolean
            For Each objApp As Application In s_Apps.ToArray()
                objApp.OnItemSend(Item, blnCancel)
            Next
            Return blnCancel
        End Function

        Private Sub OnItemSend(ByVal Item As Object, ByRef Cancel As Boolean)
            RaiseEvent ItemSend(Item, Cancel)
        End Sub
    End Class

    Public Class [NameSpace]
        Friend ReadOnly ExplorerList As New List(Of _Explorer)
        Friend ReadOnly InspectorList As New List(Of _Inspector)
        Friend ReadOnly m_Explorers As Explorers
        Friend ReadOnly m_Inspectors As Inspectors
        Friend TheStore As Store
        Private m_Active As Object
        Private m_User As Recipient

        Friend Sub New()
            m_Explorers = New Explorers(Me)
            m_Inspectors = New Inspectors(Me)
            LoadFrom("")
        End Sub

        Friend Shared Function NewID() As String
            Return Guid.NewGuid().ToString("N").ToUpperInvariant()
        End Function

        Friend Shared Function NotFound() As Exception
            Return New COMException("The attempted operation failed.  An object could not be found.", &H8004010F)
        End Function

        ''' <summary>
        ''' Returns the NameSpace itself here, not a MAPI session object as Outlook does.
        ''' </summary>
        Public ReadOnly Property MAPIOBJECT As Object
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property CurrentUser As Recipient
            Get
                Return m_User
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                ' Only this one store's root is listed here; Outlook lists a root folder for each
                ' store in the profile.
                Return New Folders(Nothing, New List(Of MAPIFolder) From {TheStore.Root})
            End Get
        End Property

        Public ReadOnly Property Accounts As Accounts
            Get
                ' Always one account built from the current user here, whatever accounts Outlook's
                ' profile would hold.
                Return New Accounts(m_User)
            End Get
        End Property

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Return TheStore.GetDefaultFolder(FolderType)
        End Function

        ''' <summary>
        ''' EntryIDStore is ignored: the lookup searches only this one store.
        ''' </summary>
        Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing) As MAPIFolder
            Dim objFolder As MAPIFolder = AllFolders().FirstOrDefault(Function(f) SameID(f.EntryID, EntryIDFolder))
            If objFolder Is Nothing Then Throw NotFound()
            Return objFolder
        End Function

        Public Function GetItemFromID(ByVal EntryIDItem As String, Optional ByVal EntryIDStore As Object = Nothing) As Object
            Return FindItem(EntryIDItem)
        End Function

        Friend Function FindItem(ByVal strEntryID As String) As OutlookItem
            For Each objFolder As MAPIFolder In AllFolders()
                For Each objItem As OutlookItem In objFolder.ItemList
                    If SameID(objItem.EntryID, strEntryID) Then Return objItem
                Next
            Next
            Throw NotFound()
        End Function

        Private Shared Function SameID(ByVal a As String, ByVal b As String) As Boolean
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        Friend Function AllFolders() As List(Of MAPIFolder)
            Dim colFolders As New List(Of MAPIFolder) From {TheStore.Root}
            Dim i As Integer = 0
            Do While i < colFolders.Count
                colFolders.AddRange(colFolders(i).FolderList)
                i += 1
            Loop
            Return colFolders
        End Function

        ''' <summary>Makes the window the active one: Deactivate on the previous window, then Activate.</summary>
        Friend Sub Activate(ByVal objWindow As Object)
            If objWindow Is m_Active Then Exit Sub
            Dim objOld As Object = m_Active
            m_Active = objWindow
            If TypeOf objWindow Is _Explorer Then
                ExplorerList.Remove(DirectCast(objWindow, _Explorer))
                ExplorerList.Add(DirectCast(objWindow, _Explorer))
            Else
                InspectorList.Remove(DirectCast(objWindow, _Inspector))
                InspectorList.Add(DirectCast(objWindow, _Inspector))
            End If
            If objOld IsNot Nothing Then Fire(objOld, WindowEvent.Deactivate)
            Fire(objWindow, WindowEvent.Activate)
        End Sub

        ''' <summary>Host-facing: the focus leaves Outlook's windows (e.g. for a dialog); returns the window that had it, which raises Deactivate.</summary>
        Public Function Deactivate() As Object
            Dim objOld As Object = m_Active
            m_Active = Nothing
            If objOld IsNot Nothing Then Fire(objOld, WindowEvent.Deactivate)
            Return objOld
        End Function

        Friend Sub CloseWindow(ByVal objWindow As Object)
            If Not (ExplorerList.Remove(TryCast(objWindow, _Explorer)) Or InspectorList.Remove(TryCast(objWindow, _Inspector))) Then Exit Sub
            If objWindow Is m_Active Then m_Active = Nothing
            Fire(objWindow, WindowEvent.Close)
        End Sub

        Private Shared Sub Fire(ByVal objWindow As Object, ByVal evt As WindowEvent)
            If TypeOf objWindow Is _Explorer Then
                DirectCast(objWindow, _Explorer).Fire(evt)
            Else
                DirectCast(objWindow, _Inspector).Fire(evt)
            End If
        End Sub

        Friend Sub ShowItem(ByVal objItem As OutlookItem)
            Dim objInsp As _Inspector = InspectorList.FirstOrDefault(Function(i) i.CurrentItem Is objItem)
            If objInsp Is Nothing Then objInsp = m_Inspectors.Add(objItem)
            Activate(objInsp)
        End Sub

        Friend Sub CloseInspectorsOf(ByVal objItem As OutlookItem)
            For Each objInsp As _Inspector In InspectorList.Where(Function(i) i.CurrentItem Is objItem).ToArray()
                CloseWindow(objInsp)
            Next
        End Sub

        Public Sub SaveTo(ByVal Path As String)
            Dim xMailbox As XElement = <mailbox user=<%= m_User.Name %> address=<%= m_User.Address %> storeid=<%= TheStore.StoreID %>>
                                           <%= FolderXml(TheStore.Root) %>
                                       </mailbox>
            xMailbox.Save(Path)
        End Sub

        Private Shared Function FolderXml(ByVal objFolder As MAPIFolder) As XElement
            Return <folder name=<%= objFolder.Name %> id=<%= objFolder.EntryID %> fields=<%= String.Join(",", objFolder.FieldNames) %>>
                       <view><%= objFolder.ViewXML %></view>
                       <%= From objItem In objFolder.ItemList Select objItem.ToXml() %>
                       <%= From objSub In objFolder.FolderList Select FolderXml(objSub) %>
                   </folder>
        End Function

        Public Sub LoadFrom(ByVal Path As String)
            If Path <> "" AndAlso File.Exists(Path) Then
                Dim xMailbox As XElement = XElement.Load(Path)
                m_User = New Recipient(xMailbox.@user, xMailbox.@address, 1)
                TheStore = New Store(Me, xMailbox.@storeid)
                TheStore.Root = FolderFromXml(xMailbox.<folder>.First(), Nothing)
            Else
                m_User = New Recipient(Environment.UserName, Environment.UserName & "@localhost.localdomain", 1)
                TheStore = New Store(Me, NewID())
                TheStore.Root = New Folder(TheStore, Nothing, "Mailbox - " & m_User.Name, NewID())
                For Each strName As String In {"Inbox", "Outbox", "Sent Items", "Deleted Items", "Drafts"}
                    TheStore.Root.Folders.Add(strName)
                Next
            End If
        End Sub

        Private Function FolderFromXml(ByVal x As XElement, ByVal objParent As MAPIFolder) As MAPIFolder
            Dim objFolder As New Folder(TheStore, objParent, x.@name, x.@id)
            If x.@fields <> "" Then objFolder.FieldNames.AddRange(x.@fields.Split(","c))
            objFolder.ViewXML = x.<view>.Value
            For Each xItem As XElement In x.<item>
                objFolder.ItemList.Add(OutlookItem.FromXml(xItem, objFolder))
            Next
            For Each xSub As XElement In x.<folder>
                objFolder.FolderList.Add(FolderFromXml(xSub, objFolder))
            Next
            Return objFolder
        End Function
    End Class

    Public Class Accounts
        Private ReadOnly m_User As Recipient

        Friend Sub New(ByVal objUser As Recipient)
            m_User = objUser
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                ' Fixed at one account, unlike Outlook, where the count follows the profile.
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Account
            Get
                If CInt(Index) <> 1 Then Throw New IndexOutOfRangeException("Array index out of bounds.")
                Return New Account(m_User.Address)
            End Get
        End Property
    End Class

    Public Class Account
        Private ReadOnly m_Address As String

        Friend Sub New(ByVal strAddress As String)
            m_Address = strAddress
        End Sub

        Public ReadOnly Property SmtpAddress As String
            Get
                Return m_Address
            End Get
        End Property
    End Class

    Public Class Store
        Friend ReadOnly Session As [NameSpace]
        Friend Root As MAPIFolder
        Private ReadOnly m_ID As String
        Private m_Rdo As Redemption.RDOStore

        Friend Sub New(ByVal ns As [NameSpace], ByVal strID As String)
            Session = ns
            m_ID = strID
        End Sub

        Friend ReadOnly Property StoreID As String
            Get
                Return m_ID
            End Get
        End Property

        Friend ReadOnly Property DisplayName As String
            Get
                Return Root.Name
            End Get
        End Property

        Public ReadOnly Property ExchangeStoreType As OlExchangeStoreType
            Get
                ' Fixed here; Outlook reports the store's actual type.
                Return OlExchangeStoreType.olPrimaryExchangeMailbox
            End Get
        End Property

        Public Function GetRootFolder() As MAPIFolder
            Return Root
        End Function

        Public Function GetDefaultFolder(ByVal FolderType As OlDefaultFolders) As MAPIFolder
            Select Case FolderType
                Case OlDefaultFolders.olFolderDeletedItems : Return Root.Folders("Deleted Items")
                Case OlDefaultFolders.olFolderOutbox : Return Root.Folders("Outbox")
                Case OlDefaultFolders.olFolderSentMail : Return Root.Folders("Sent Items")
                Case OlDefaultFolders.olFolderDrafts : Return Root.Folders("Drafts")
                ' Any other folder type, such as a calendar or contacts folder, gives the Inbox
                ' here, whereas Outlook returns that default folder.
                Case Else : Return Root.Folders("Inbox")
            End Select
        End Function

        ''' <summary>The one Redemption view of this store; it raises the store's message events.</summary>
        Friend ReadOnly Property Rdo As Redemption.RDOStore
            Get
                If m_Rdo Is Nothing Then m_Rdo = New Redemption.RDOStore(Me)
                Return m_Rdo
            End Get
        End Property
    End Class

    Public Class MAPIFolder
        Friend ReadOnly ItemList As New List(Of OutlookItem)
        Friend ReadOnly FolderList As New List(Of MAPIFolder)
        ''' <summary>Names of the user properties defined in this folder (added to its items).</summary>
        Friend ReadOnly FieldNames As New List(Of String)
        Friend ReadOnly TheStore As Store
        Friend ViewXML As String = "<?xml version=""1.0""?><view type=""table""><viewname>Messages</viewname>" &
            "<column><heading>From</heading><prop>urn:schemas:httpmail:fromname</prop></column>" &
            "<column><heading>Subject</heading><prop>urn:schemas:httpmail:subject</prop></column>" &
            "<column><heading>Received</heading><prop>urn:schemas:httpmail:datereceived</prop></column></view>"
        Private ReadOnly m_Parent As MAPIFolder
        Private ReadOnly m_ID As String
        Private m_Name As String

        Friend Sub New(ByVal objStore As Store, ByVal objParent As MAPIFolder, ByVal strName As String, ByVal strID As String)
            TheStore = objStore
            m_Parent = objParent
            m_Name = strName
            m_ID = strID
        End Sub

        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public Property Description As String = ""

        Public ReadOnly Property EntryID As String
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property StoreID As String
            Get
                Return TheStore.StoreID
            End Get
        End Property

        Public ReadOnly Property Store As Store
            Get
                Return TheStore
            End Get
        End Property

        ''' <summary>The parent folder; for the store's root, the NameSpace.</summary>
        Public ReadOnly Property Parent As Object
            Get
                If m_Parent Is Nothing Then Return TheStore.Session
                Return m_Parent
            End Get
        End Property

        Public ReadOnly Property Folders As Folders
            Get
                Return New Folders(Me, FolderList)
            End Get
        End Property

        Public ReadOnly Property Items As Items
            Get
                Return New Items(Me, ItemList)
            End Get
        End Property

        ''' <summary>Every folder of this store is a mail folder.</summary>
        Public ReadOnly Property DefaultItemType As OlItemType
            Get
                ' Fixed here; in Outlook it follows the folder's kind, so calendar or contacts
                ' folders report other types.
                Return OlItemType.olMailItem
            End Get
        End Property

        ''' <summary>
        ''' TableContents is ignored, and only the filters Dasl understands are accepted.
        ''' </summary>
        Public Function GetTable(Optional ByVal Filter As Object = Nothing, Optional ByVal TableContents As Object = Nothing) As Table
            Return New Table(Dasl.Apply(ItemList, Filter))
        End Function

        ''' <summary>
        ''' DisplayMode is ignored here.
        ''' </summary>
        Public Function GetExplorer(Optional ByVal DisplayMode As Object = Nothing) As Explorer
            Return TheStore.Session.m_Explorers.Add(Me)
        End Function

        ' A folder compares with a string by its Name, the default property of Outlook's folder.
        Public Shared Operator =(ByVal objFolder As MAPIFolder, ByVal strName As String) As Boolean
            Return objFolder.Name = strName
        End Operator

        Public Shared Operator <>(ByVal objFolder As MAPIFolder, ByVal strName As String) As Boolean
            Return objFolder.Name <> strName
        End Operator
    End Class

    Public Class Folder
        Inherits MAPIFolder

        Public Event BeforeItemMove(ByVal Item As Object, ByVal MoveTo As MAPIFolder, ByRef Cancel As Boolean)

        Friend Sub New(ByVal objStore As Store, ByVal objParent As MAPIFolder, ByVal strName As String, ByVal strID As String)
            MyBase.New(objStore, objParent, strName, strID)
        End Sub

        ''' <summary>True when a handler cancelled the move (MoveTo Nothing: permanent delete).</summary>
        Friend Function OnBeforeItemMove(ByVal Item As Object, ByVal MoveTo As MAPIFolder) As Boolean
            Dim blnCancel As Boolean
            RaiseEvent BeforeItemMove(Item, MoveTo, blnCancel)
            Return blnCancel
        End Function
    End Class

    Public Class Folders
        Implements IEnumerable
        Private ReadOnly m_Owner As MAPIFolder
        Private ReadOnly m_List As List(Of MAPIFolder)

        Friend Sub New(ByVal objOwner As MAPIFolder, ByVal colList As List(Of MAPIFolder))
            m_Owner = objOwner
            m_List = colList
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        ''' <summary>By name (any case) or 1-based position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As MAPIFolder
            Get
                If TypeOf Index Is String Then
                    Dim objFolder As MAPIFolder = m_List.FirstOrDefault(Function(f) String.Equals(f.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If objFolder Is Nothing Then Throw [NameSpace].NotFound()
                    Return objFolder
                End If
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' Type is ignored: every new folder is a plain Folder here.
        ''' </summary>
        Public Function Add(ByVal Name As String, Optional ByVal Type As Object = Nothing) As MAPIFolder
            If m_List.Any(Function(f) String.Equals(f.Name, Name, StringComparison.OrdinalIgnoreCase)) Then
                Throw New COMException("Cannot create the folder.")
            End If
            Dim objFolder As New Folder(m_Owner.TheStore, m_Owner, Name, [NameSpace].NewID())
            m_List.Add(objFolder)
            Return objFolder
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Items
        Implements IEnumerable
        Private ReadOnly m_Folder As MAPIFolder
        Private ReadOnly m_List As List(Of OutlookItem)

        Friend Sub New(ByVal objFolder As MAPIFolder, ByVal colList As List(Of OutlookItem))
            m_Folder = objFolder
            m_List = colList
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                ' Only a number works here; Outlook also takes a string matched against the items'
                ' default property.
                If CInt(Index) < 1 OrElse CInt(Index) > m_List.Count Then Throw New IndexOutOfRangeException("Array index out of bounds.")
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function Restrict(ByVal Filter As String) As Items
            Return New Items(m_Folder, Dasl.Apply(m_List, Filter))
        End Function

        ''' <summary>A new, unsaved item that Save puts in this folder: a post for olPostItem or
        ''' "IPM.Post", otherwise a mail.</summary>
        Public Function Add(Optional ByVal Type As Object = Nothing) As Object
            If Type IsNot Nothing AndAlso (Type.Equals(OlItemType.olPostItem) OrElse Type.ToString() = "IPM.Post") Then Return New PostItem(m_Folder)
            Return New MailItem(m_Folder)
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToArray().GetEnumerator()
        End Function
    End Class

    ''' <summary>Evaluates the one-condition DASL filters the add-in builds against user properties:
    ''' [@SQL=][(]"…/string/{00020329-…}/Name" = 'value'[)] and the same with LIKE '%…%'.</summary>
    Friend NotInheritable Class Dasl
        ''' <summary>
        ''' Outlook also takes compound DASL and Jet filters; anything beyond one user-property
        ''' condition throws here.
        ''' </summary>
        Friend Shared Function Apply(ByVal colItems As IEnumerable(Of OutlookItem), ByVal Filter As Object) As List(Of OutlookItem)
            Dim strFilter As String = Trim(CStr(Filter))
            If strFilter = "" Then Return colItems.ToList()
            If strFilter.StartsWith("@SQL=", StringComparison.OrdinalIgnoreCase) Then strFilter = strFilter.Substring(5).Trim()
            If strFilter.StartsWith("(") AndAlso strFilter.EndsWith(")") Then strFilter = strFilter.Substring(1, strFilter.Length - 2).Trim()
            Dim m As Match = Regex.Match(strFilter, "^""" & Regex.Escape(PropertyAccessor.PS_PUBLIC_STRINGS) & "([^""]+)""\s+(=|LIKE)\s+'(.*)'$",
                                         RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not m.Success Then Throw New COMException("Cannot parse condition. Error at """ & strFilter & """.")
            Dim strValue As String = m.Groups(3).Value.Replace("''", "'")
            Dim strPattern As String = "^" & If(m.Groups(2).Value = "=", Regex.Escape(strValue), Regex.Escape(strValue).Replace("%", ".*")) & "$"
            Return colItems.Where(Function(i)
                                      Dim objProp As UserProperty = i.FindProp(m.Groups(1).Value)
                                      Return objProp IsNot Nothing AndAlso Regex.IsMatch(CStr(objProp.Value), strPattern, RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                                  End Function).ToList()
        End Function
    End Class

    Public Class Table
        Private m_Rows As List(Of OutlookItem)
        Private ReadOnly m_Columns As New Columns
        Private m_Pos As Integer

        Friend Sub New(ByVal colRows As List(Of OutlookItem))
            m_Rows = colRows
        End Sub

        Public ReadOnly Property Columns As Columns
            Get
                Return m_Columns
            End Get
        End Property

        Public ReadOnly Property EndOfTable As Boolean
            Get
                Return m_Pos >= m_Rows.Count
            End Get
        End Property

        Public Function GetNextRow() As Row
            If EndOfTable Then Return Nothing
            m_Pos += 1
            Return New Row(m_Rows(m_Pos - 1))
        End Function

        Public Sub MoveToStart()
            m_Pos = 0
        End Sub

        ''' <summary>
        ''' Values are compared here as strings, ignoring case, so dates and numbers sort by their
        ''' text, unlike Outlook, which sorts by the property's type.
        ''' </summary>
        Public Sub Sort(ByVal SortProperty As String, Optional ByVal Descending As Object = False)
            Dim colSorted As IEnumerable(Of OutlookItem) = m_Rows.OrderBy(Function(i) CStr(New Row(i).Item(SortProperty)), StringComparer.OrdinalIgnoreCase)
            m_Rows = If(CBool(Descending), colSorted.Reverse(), colSorted).ToList()
        End Sub
    End Class

    Public Class Columns
        Private ReadOnly m_Names As New List(Of String)

        ''' <summary>
        ''' The names are only recorded here; Row does not use them.
        ''' </summary>
        Public Sub Add(ByVal Name As String)
            m_Names.Add(Name)
        End Sub
    End Class

    Public Class Row
        Private ReadOnly m_Item As OutlookItem

        Friend Sub New(ByVal objItem As OutlookItem)
            m_Item = objItem
        End Sub

        ''' <summary>EntryID, Subject, or the value of the user property of that name (Nothing if unset).</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                ' Any name is accepted here whether or not it was added as a column, and only
                ' EntryID and Subject are built-in.
                Select Case CStr(Index)
                    Case "EntryID" : Return m_Item.EntryID
                    Case "Subject" : Return m_Item.Subject
                End Select
                Dim objProp As UserProperty = m_Item.FindProp(CStr(Index))
                Return If(objProp Is Nothing, Nothing, objProp.Value)
            End Get
        End Property
    End Class

    ''' <summary>The folder's table view. Apply fails ("The operation failed.") when XML is not a
    ''' well-formed view definition.</summary>
    Public Class View
        Private ReadOnly m_Folder As MAPIFolder

        Friend Sub New(ByVal objFolder As MAPIFolder)
            m_Folder = objFolder
        End Sub

        Public Property XML As String
            Get
                Return m_Folder.ViewXML
            End Get
            Set(ByVal value As String)
                m_Folder.ViewXML = value
            End Set
        End Property

        ''' <summary>Outlook reads the view, then gives its XML back in its own layout: one element a
        ''' line, indented by tabs.</summary>
        Public Sub Apply()
            Dim xView As XElement
            Dim sbXml As New Text.StringBuilder("<?xml version=""1.0""?>" & vbCrLf)
            Try
                xView = XElement.Parse(m_Folder.ViewXML)
            Catch ex As Exception
                Throw New COMException("The operation failed.")
            End Try
            Using xwView As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(sbXml, New System.Xml.XmlWriterSettings With {.Indent = True, .IndentChars = vbTab, .NewLineChars = vbCrLf, .OmitXmlDeclaration = True})
                xView.Save(xwView)
            End Using
            m_Folder.ViewXML = sbXml.ToString()
        End Sub
    End Class

    ''' <summary>
    ''' Empty here: it has none of Outlook's form region members.
    ''' </summary>
    Public Class FormRegion
    End Class

End Namespace
