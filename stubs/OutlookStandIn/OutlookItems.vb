' Stand-in for Outlook's items (Microsoft.Office.Interop.Outlook: MailItem, PostItem, user properties,
' recipients, attachments): plain in-memory work for the EmailNotes add-in on Linux; not Microsoft's
' library. An item keeps one store of user properties that every path reads and writes: Outlook's
' UserProperties, PropertyAccessor, the filters of Restrict/GetTable, and the Redemption views.
' Methods that share a name with an event (Reply, ReplyAll, Forward, Send) are on _MailItem, the events
' on MailItem, as the interop assemblies split them.

Namespace Microsoft.Office.Interop.Outlook

    ''' <summary>What mail and post items have in common; unsaved until Save gives it an EntryID.</summary>
    Public MustInherit Class OutlookItem
        Friend Shared ReadOnly NoDate As New Date(4501, 1, 1)
        Friend m_Folder As MAPIFolder
        Friend m_EntryID As String
        Friend m_Subject As String = ""
        Friend m_Body As String = ""
        Friend m_Html As String = ""
        Friend m_SenderName As String = ""
        Friend m_SenderAddress As String = ""
        Friend m_ReceivedBy As String = ""
        Friend m_Sent As Boolean
        Friend m_SentOn As Date = NoDate
        Friend m_Received As Date = NoDate
        Friend m_Topic As String
        Friend m_ConversationID As String = [NameSpace].NewID()
        Friend m_FlagRequest As String = ""
        Friend m_Recipients As New List(Of Recipient)
        Friend m_Props As New List(Of UserProperty)
        Friend m_Attachments As New List(Of Attachment)
        Friend m_Saved As Boolean

        Friend Sub New(ByVal objFolder As MAPIFolder)
            m_Folder = objFolder
        End Sub

        Public MustOverride ReadOnly Property [Class] As OlObjectClass
        Friend MustOverride Function NewOfKind() As OutlookItem

        Friend ReadOnly Property Session As [NameSpace]
            Get
                Return m_Folder.TheStore.Session
            End Get
        End Property

        Public ReadOnly Property EntryID As String
            Get
                Return m_EntryID
            End Get
        End Property

        ''' <summary>The folder that holds the item, or that Save will put it in.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return m_Folder
            End Get
        End Property

        Public ReadOnly Property Saved As Boolean
            Get
                Return m_Saved
            End Get
        End Property

        Public Property Subject As String
            Get
                Return m_Subject
            End Get
            Set(ByVal value As String)
                m_Subject = value
                m_Saved = False
            End Set
        End Property

        ''' <summary>Setting Body sets HTMLBody to the same text, and the other way round.</summary>
        Public Property Body As String
            Get
                Return m_Body
            End Get
            Set(ByVal value As String)
                m_Body = value
                m_Html = "<html><body>" & Net.WebUtility.HtmlEncode(value).Replace(vbCrLf, "<br>" & vbCrLf) & "</body></html>"
                m_Saved = False
            End Set
        End Property

        Public Property HTMLBody As String
            Get
                Return m_Html
            End Get
            Set(ByVal value As String)
                m_Html = value
                m_Body = HtmlToText(value)
                m_Saved = False
            End Set
        End Property

        Public ReadOnly Property ConversationTopic As String
            Get
                If m_Topic IsNot Nothing Then Return m_Topic
                Return Regex.Replace(m_Subject, "^(\s*(re|fw|fwd)\s*:\s*)+", "", RegexOptions.IgnoreCase)
            End Get
        End Property

        Public ReadOnly Property ConversationID As String
            Get
                Return m_ConversationID
            End Get
        End Property

        Public ReadOnly Property SenderName As String
            Get
                Return m_SenderName
            End Get
        End Property

        Public ReadOnly Property SenderEmailAddress As String
            Get
                Return m_SenderAddress
            End Get
        End Property

        ''' <summary>
        ''' This stub gives "SMTP" for any sender with an address and "" for none. Outlook reports
        ''' the sender's real address type, such as "EX" for an Exchange sender, so code that
        ''' branches on "EX" never takes that branch here.
        ''' </summary>
        Friend ReadOnly Property SenderEmailType As String
            Get
                Return If(m_SenderAddress = "", "", "SMTP")
            End Get
        End Property

        Public ReadOnly Property ReceivedTime As Date
            Get
                Return m_Received
            End Get
        End Property

        Public ReadOnly Property UserProperties As UserProperties
            Get
                Return New UserProperties(Me)
            End Get
        End Property

        Public ReadOnly Property PropertyAccessor As PropertyAccessor
            Get
                Return New PropertyAccessor(Me)
            End Get
        End Property

        Public ReadOnly Property Attachments As Attachments
            Get
                Return New Attachments(Me)
            End Get
        End Property

        ''' <summary>A new item gets its EntryID and joins its folder (store event OnMessageCreatedEx).</summary>
        Public Sub Save()
            m_Saved = True
            If m_EntryID IsNot Nothing Then Exit Sub
            m_EntryID = [NameSpace].NewID()
            m_Folder.ItemList.Add(Me)
            m_Folder.TheStore.Rdo.OnCreated(m_EntryID, m_Folder.EntryID)
        End Sub

        Public Function Move(ByVal DestFldr As MAPIFolder) As Object
            If m_EntryID Is Nothing Then
                m_Folder = DestFldr
                Save()
            ElseIf Not Relocate(DestFldr) Then
                Throw New COMException("The operation was cancelled.")
            End If
            Return Me
        End Function

        ''' <summary>A saved copy in the same folder (store event OnMessageCopied).</summary>
        Public Function Copy() As Object
            Dim objCopy As OutlookItem = NewOfKind()
            objCopy.m_Subject = m_Subject
            objCopy.m_Body = m_Body
            objCopy.m_Html = m_Html
            objCopy.m_SenderName = m_SenderName
            objCopy.m_SenderAddress = m_SenderAddress
            objCopy.m_ReceivedBy = m_ReceivedBy
            objCopy.m_Sent = m_Sent
            objCopy.m_SentOn = m_SentOn
            objCopy.m_Received = m_Received
            objCopy.m_Topic = m_Topic
            objCopy.m_ConversationID = m_ConversationID
            objCopy.m_FlagRequest = m_FlagRequest
            objCopy.m_Recipients = m_Recipients.Select(Function(r) New Recipient(r.Name, r.Address, r.Type)).ToList()
            objCopy.m_Props = m_Props.Select(Function(p) New UserProperty(objCopy, p.Name, p.Type, p.Value)).ToList()
            objCopy.m_Attachments.AddRange(m_Attachments)
            objCopy.m_EntryID = [NameSpace].NewID()
            objCopy.m_Saved = True
            m_Folder.ItemList.Add(objCopy)
            m_Folder.TheStore.Rdo.OnCopied(objCopy.m_EntryID)
            Return objCopy
        End Function

        ''' <summary>Moves the item to Deleted Items; in Deleted Items, deletes it for good.</summary>
        Public Sub Delete()
            If m_EntryID Is Nothing Then Exit Sub
            Dim objBin As MAPIFolder = m_Folder.TheStore.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)
            Relocate(If(m_Folder Is objBin, Nothing, objBin))
        End Sub

        ''' <summary>
        ''' The Modal argument is ignored here, and the item is handed to the session to show. In
        ''' Outlook, True makes the inspector modal.
        ''' </summary>
        Public Sub Display(Optional ByVal Modal As Object = Nothing)
            ' The Modal argument never reaches ShowItem.
            Session.ShowItem(Me)
        End Sub

        ''' <summary>Raises Folder.BeforeItemMove, then moves the item (OnMessageMovedEx) or, with no
        ''' destination, deletes it for good (OnMessageDeletedEx). False when a handler cancelled.</summary>
        Friend Function Relocate(ByVal objDest As MAPIFolder) As Boolean
            Dim objSource As MAPIFolder = m_Folder
            If DirectCast(objSource, Folder).OnBeforeItemMove(Me, objDest) Then Return False
            If objDest Is Nothing Then
                DeleteForGood()
            Else
                objSource.ItemList.Remove(Me)
                m_Folder = objDest
                objDest.ItemList.Add(Me)
                objDest.TheStore.Rdo.OnMoved(m_EntryID, objSource.EntryID, objDest.EntryID)
            End If
            Return True
        End Function

        ''' <summary>Deletes without Outlook's BeforeItemMove, as MAPI does (Redemption's Delete). The
        ''' store event comes while the item still opens by its EntryID, as the add-in's handler needs.</summary>
        Friend Sub DeleteForGood()
            m_Folder.TheStore.Rdo.OnDeleted(m_EntryID, m_Folder.EntryID)
            m_Folder.ItemList.Remove(Me)
        End Sub

        Friend Function FindProp(ByVal strName As String) As UserProperty
            Return m_Props.FirstOrDefault(Function(p) String.Equals(p.Name, strName, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>The MAPI properties Redemption's Fields reads (Nothing for any other tag).</summary>
        Friend Function FieldValue(ByVal lngTag As Integer) As Object
            Select Case lngTag
                Case &H40001E : Return m_ReceivedBy                     ' PR_RECEIVED_BY_NAME
                Case &H64001E, &HC1E001E : Return SenderEmailType       ' PR_SENT_REPRESENTING_ADDRTYPE, PR_SENDER_ADDRTYPE
                Case &H65001E : Return m_SenderAddress                  ' PR_SENT_REPRESENTING_EMAIL_ADDRESS
            End Select
            Return Nothing
        End Function

        ''' <summary>The plain text of an HTML body, as Outlook derives Body from HTMLBody.</summary>
        Friend Shared Function HtmlToText(ByVal strHtml As String) As String
            Dim s As String = Regex.Replace(strHtml & "", "<(head|style|script)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "\s+", " ")
            s = Regex.Replace(s, "<br\s*/?>|</(p|div|tr|li|h\d)\s*>", vbCrLf, RegexOptions.IgnoreCase)
            s = Net.WebUtility.HtmlDecode(Regex.Replace(s, "<[^>]*>", "")).Replace(ChrW(160), " ")
            Return String.Join(vbCrLf, s.Split({vbCrLf}, StringSplitOptions.None).Select(Function(l) l.Trim())).Trim()
        End Function

        Friend Function ToXml() As XElement
            Return <item class=<%= CInt([Class]) %> id=<%= m_EntryID %> subject=<%= m_Subject %> sender=<%= m_SenderName %>
                       senderaddress=<%= m_SenderAddress %> receivedby=<%= m_ReceivedBy %> sent=<%= m_Sent %>
                       senton=<%= m_SentOn %> received=<%= m_Received %> topic=<%= m_Topic %>
                       conversation=<%= m_ConversationID %> flag=<%= m_FlagRequest %>>
                       <body><%= m_Body %></body>
                       <html><%= m_Html %></html>
                       <%= From r In m_Recipients Select <recipient type=<%= r.Type %> name=<%= r.Name %> address=<%= r.Address %>/> %>
                       <%= From p In m_Props Select <property name=<%= p.Name %> type=<%= CInt(p.Type) %>><%= CStr(p.Value) %></property> %>
                       <%= m_Attachments.Select(Function(a) a.ToXml()) %>
                   </item>
        End Function

        Friend Shared Function FromXml(ByVal x As XElement, ByVal objFolder As MAPIFolder) As OutlookItem
            Dim objItem As OutlookItem = If(x.@class = CStr(CInt(OlObjectClass.olPost)), CType(New PostItem(objFolder), OutlookItem), New MailItem(objFolder))
            objItem.m_EntryID = x.@id
            objItem.m_Subject = x.@subject
            objItem.m_SenderName = x.@sender
            objItem.m_SenderAddress = x.@senderaddress
            objItem.m_ReceivedBy = x.@receivedby
            objItem.m_Sent = CBool(x.Attribute("sent"))
            objItem.m_SentOn = CDate(x.Attribute("senton"))
            objItem.m_Received = CDate(x.Attribute("received"))
            objItem.m_Topic = x.@topic
            objItem.m_ConversationID = x.@conversation
            objItem.m_FlagRequest = x.@flag
            objItem.m_Body = x.<body>.Value
            objItem.m_Html = x.<html>.Value
            objItem.m_Recipients = x.<recipient>.Select(Function(r) New Recipient(r.@name, r.@address, CInt(r.@type))).ToList()
            objItem.m_Props = x.<property>.Select(Function(p) New UserProperty(objItem, p.@name, CType(CInt(p.@type), OlUserPropertyType), p.Value)).ToList()
            objItem.m_Attachments = x.<attachment>.Select(Function(a) Attachment.FromXml(a)).ToList()
            objItem.m_Saved = True
            Return objItem
        End Function
    End Class

    Public MustInherit Class _MailItem
        Inherits OutlookItem

        Friend Sub New(ByVal objFolder As MAPIFolder)
            MyBase.New(objFolder)
        End Sub

        ''' <summary>Raises Send (0), Reply (1), ReplyAll (2) or Forward (3); True when cancelled.</summary>
        Friend MustOverride Function Fire(ByVal intKind As Integer, ByVal objResponse As MailItem) As Boolean

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olMail
            End Get
        End Property

        Public Property [To] As String
            Get
                Return Names(1)
            End Get
            Set(ByVal value As String)
                SetNames(1, value)
            End Set
        End Property

        Public Property CC As String
            Get
                Return Names(2)
            End Get
            Set(ByVal value As String)
                SetNames(2, value)
            End Set
        End Property

        Public Property BCC As String
            Get
                Return Names(3)
            End Get
            Set(ByVal value As String)
                SetNames(3, value)
            End Set
        End Property

        Private Function Names(ByVal intType As Integer) As String
            Return String.Join("; ", m_Recipients.Where(Function(r) r.Type = intType).Select(Function(r) r.Name))
        End Function

        Private Sub SetNames(ByVal intType As Integer, ByVal strNames As String)
            m_Recipients.RemoveAll(Function(r) r.Type = intType)
            For Each strName As String In Split(strNames & "", ";")
                If strName.Trim() <> "" Then m_Recipients.Add(Recipient.Parse(strName, intType))
            Next
            m_Saved = False
        End Sub

        Public ReadOnly Property Recipients As Recipients
            Get
                Return New Recipients(Me)
            End Get
        End Property

        Public ReadOnly Property Sender As AddressEntry
            Get
                Return New AddressEntry(m_SenderName, m_SenderAddress, SenderEmailType)
            End Get
        End Property

        Public ReadOnly Property Sent As Boolean
            Get
                Return m_Sent
            End Get
        End Property

        Public ReadOnly Property SentOn As Date
            Get
                Return m_SentOn
            End Get
        End Property

        Public ReadOnly Property FlagRequest As String
            Get
                Return m_FlagRequest
            End Get
        End Property

        Public Function Reply() As MailItem
            Return Respond(1)
        End Function

        Public Function ReplyAll() As MailItem
            Return Respond(2)
        End Function

        Public Function Forward() As MailItem
            Return Respond(3)
        End Function

        ''' <summary>A new unsaved mail in Drafts quoting this one; Nothing when the event was cancelled.</summary>
        Private Function Respond(ByVal intKind As Integer) As MailItem
            Dim objNew As New MailItem(m_Folder.TheStore.GetDefaultFolder(OlDefaultFolders.olFolderDrafts))
            objNew.m_Subject = If(intKind = 3, "FW: ", "RE: ") & ConversationTopic
            objNew.m_Topic = ConversationTopic
            objNew.m_ConversationID = m_ConversationID
            objNew.Body = vbCrLf & "-----Original Message-----" & vbCrLf & "From: " & m_SenderName & vbCrLf &
                "Subject: " & m_Subject & vbCrLf & vbCrLf & m_Body
            If intKind = 3 Then
                objNew.m_Attachments.AddRange(m_Attachments)
            ElseIf m_SenderAddress <> "" Then
                objNew.m_Recipients.Add(New Recipient(m_SenderName, m_SenderAddress, 1))
            End If
            If intKind = 2 Then
                For Each objRecip As Recipient In m_Recipients.Where(Function(r) r.Type <> 3)
                    If Not String.Equals(objRecip.Address, Session.CurrentUser.Address, StringComparison.OrdinalIgnoreCase) AndAlso
                       Not objNew.m_Recipients.Any(Function(r) r.Address = objRecip.Address) Then
                        objNew.m_Recipients.Add(New Recipient(objRecip.Name, objRecip.Address, objRecip.Type))
                    End If
                Next
            End If
            If Fire(intKind, objNew) Then Return Nothing
            Return objNew
        End Function

        ''' <summary>Raises Send and Application.ItemSend, closes the item's inspector, and sends it
        ''' through the Outbox into Sent Items, signed by the session's current user.</summary>
        Public Sub Send()
            If Fire(0, Nothing) OrElse Application.RaiseItemSend(Me) Then Exit Sub
            Dim objStore As Store = m_Folder.TheStore
            m_Sent = True
            m_SentOn = Now
            m_SenderName = Session.CurrentUser.Name
            m_SenderAddress = Session.CurrentUser.Address
            Session.CloseInspectorsOf(Me)
            Move(objStore.GetDefaultFolder(OlDefaultFolders.olFolderOutbox))
            Relocate(objStore.GetDefaultFolder(OlDefaultFolders.olFolderSentMail))
        End Sub
    End Class

    Public Class MailItem
        Inherits _MailItem

        Public Shadows Event Reply(ByVal Response As Object, ByRef Cancel As Boolean)
        Public Shadows Event ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean)
        Public Shadows Event Forward(ByVal Forward As Object, ByRef Cancel As Boolean)
        Public Shadows Event Send(ByRef Cancel As Boolean)

        Friend Sub New(ByVal objFolder As MAPIFolder)
            MyBase.New(objFolder)
        End Sub

        Friend Overrides Function NewOfKind() As OutlookItem
            Return New MailItem(m_Folder)
        End Function

        Friend Overrides Function Fire(ByVal intKind As Integer, ByVal objResponse As MailItem) As Boolean
            Dim blnCancel As Boolean
            Select Case intKind
                Case 0 : RaiseEvent Send(blnCancel)
                Case 1 : RaiseEvent Reply(objResponse, blnCancel)
                Case 2 : RaiseEvent ReplyAll(objResponse, blnCancel)
                Case 3 : RaiseEvent Forward(objResponse, blnCancel)
            End Select
            Return blnCancel
        End Function
    End Class

    Public Class PostItem
        Inherits OutlookItem

        Friend Sub New(ByVal objFolder As MAPIFolder)
            MyBase.New(objFolder)
        End Sub

        Public Overrides ReadOnly Property [Class] As OlObjectClass
            Get
                Return OlObjectClass.olPost
            End Get
        End Property

        Friend Overrides Function NewOfKind() As OutlookItem
            Return New PostItem(m_Folder)
        End Function
    End Class

    ''' <summary>Item kinds the add-in only tests for; this store holds none of them.</summary>
    Public Class AppointmentItem
    End Class

    Public Class NoteItem
    End Class

    Public Class UserProperties
        Private ReadOnly m_Item As OutlookItem

        Friend Sub New(ByVal objItem As OutlookItem)
            m_Item = objItem
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.m_Props.Count
            End Get
        End Property

        ''' <summary>By name (Nothing when there is none) or 1-based position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As UserProperty
            Get
                ' A name with no match gives Nothing here rather than raising an error.
                If TypeOf Index Is String Then Return m_Item.FindProp(CStr(Index))
                Return m_Item.m_Props(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>
        ''' The Custom argument is ignored, and only the item's user properties are searched, by
        ''' case-insensitive name. In Outlook, Custom set to False also searches built-in
        ''' properties, which this stub never finds.
        ''' </summary>
        Public Function Find(ByVal Name As String, Optional ByVal Custom As Object = Nothing) As UserProperty
            Return m_Item.FindProp(Name)
        End Function

        ''' <summary>Adds the property (an existing one of that name is returned as it is) and, unless
        ''' AddToFolderFields is False, defines it in the item's folder.</summary>
        Public Function Add(ByVal Name As String, ByVal Type As OlUserPropertyType, Optional ByVal AddToFolderFields As Object = True,
                            Optional ByVal DisplayFormat As Object = Nothing) As UserProperty
            Dim objProp As UserProperty = m_Item.FindProp(Name)
            If objProp Is Nothing Then
                objProp = New UserProperty(m_Item, Name, Type, "")
                m_Item.m_Props.Add(objProp)
            End If
            Dim colFields As List(Of String) = m_Item.m_Folder.FieldNames
            If CBool(AddToFolderFields) AndAlso Not colFields.Contains(Name, StringComparer.OrdinalIgnoreCase) Then colFields.Add(Name)
            Return objProp
        End Function
    End Class

    Public Class UserProperty
        Private ReadOnly m_Item As OutlookItem
        Private ReadOnly m_Name As String
        Private ReadOnly m_Type As OlUserPropertyType
        ''' <summary>Redemption's Printable flag of the property.</summary>
        Friend Printable As Boolean = True

        Friend Sub New(ByVal objItem As OutlookItem, ByVal strName As String, ByVal intType As OlUserPropertyType, ByVal varValue As Object)
            m_Item = objItem
            m_Name = strName
            m_Type = intType
            Value = varValue
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Friend ReadOnly Property Type As OlUserPropertyType
            Get
                Return m_Type
            End Get
        End Property

        ''' <summary>
        ''' Any value is stored exactly as given, with no conversion to the property's Type. Outlook
        ''' coerces an assigned value to the declared property type, so a string put into a number
        ''' property stays a string here.
        ''' </summary>
        Public Property Value As Object

        Public Sub Delete()
            m_Item.m_Props.Remove(Me)
        End Sub
    End Class

    ''' <summary>Reads a user property by its DASL name (PS_PUBLIC_STRINGS namespace + name).</summary>
    Public Class PropertyAccessor
        Friend Const PS_PUBLIC_STRINGS As String = "http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/"
        Private ReadOnly m_Item As OutlookItem

        Friend Sub New(ByVal objItem As OutlookItem)
            m_Item = objItem
        End Sub

        ''' <summary>
        ''' Only string-named properties in the PS_PUBLIC_STRINGS namespace are read, and those come
        ''' from the user properties. Every other schema name throws a COMException here, including
        ''' proptag and id names. Outlook reads those as real MAPI properties.
        ''' </summary>
        Public Function GetProperty(ByVal SchemaName As String) As Object
            If SchemaName.StartsWith(PS_PUBLIC_STRINGS, StringComparison.OrdinalIgnoreCase) Then
                Dim objProp As UserProperty = m_Item.FindProp(SchemaName.Substring(PS_PUBLIC_STRINGS.Length))
                If objProp IsNot Nothing Then Return objProp.Value
            End If
            Throw New COMException("The property """ & SchemaName & """ is unknown or cannot be found.")
        End Function
    End Class

    Public Class Recipients
        Implements IEnumerable
        Private ReadOnly m_Item As OutlookItem

        Friend Sub New(ByVal objItem As OutlookItem)
            m_Item = objItem
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.m_Recipients.Count
            End Get
        End Property

        ''' <summary>
        ''' Only a numeric one-based index works here, and a name string fails in CInt. Outlook's
        ''' Recipients.Item also accepts a value matched against the recipient's name.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Recipient
            Get
                Return m_Item.m_Recipients(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>True when every recipient has an address.</summary>
        Public Function ResolveAll() As Boolean
            ' Resolving here only checks that each recipient already has an address. A bare name
            ' typed into To, CC or BCC stays unresolved, and no address book is searched. Outlook
            ' tries to resolve such names against its address lists.
            Return m_Item.m_Recipients.All(Function(r) r.Resolve())
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Item.m_Recipients.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Recipient
        Private ReadOnly m_Name As String
        Private ReadOnly m_Address As String
        Private ReadOnly m_Type As Integer

        Friend Sub New(ByVal strName As String, ByVal strAddress As String, ByVal intType As Integer)
            m_Name = strName
            m_Address = strAddress
            m_Type = intType
        End Sub

        ''' <summary>"Name &lt;address&gt;", "address" or a bare name (left unresolved).</summary>
        Friend Shared Function Parse(ByVal strText As String, ByVal intType As Integer) As Recipient
            Dim m As Match = Regex.Match(strText.Trim(), "^(.*?)\s*<([^>]+)>$")
            If m.Success Then Return New Recipient(If(m.Groups(1).Value = "", m.Groups(2).Value, m.Groups(1).Value), m.Groups(2).Value, intType)
            Return New Recipient(strText.Trim(), If(strText.Contains("@"), strText.Trim(), ""), intType)
        End Function

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return m_Address
            End Get
        End Property

        ''' <summary>1 To, 2 CC, 3 BCC.</summary>
        Public ReadOnly Property Type As Integer
            Get
                Return m_Type
            End Get
        End Property

        ''' <summary>
        ''' Outlook's Recipient.Resolve checks the name against the address book. This one only
        ''' reports whether the address is non-empty.
        ''' </summary>
        Friend Function Resolve() As Boolean
            Return m_Address <> ""
        End Function

        Public ReadOnly Property AddressEntry As AddressEntry
            Get
                ' The address type is fixed as "SMTP" for any recipient with an address, and ""
                ' otherwise. It is never an Exchange type, unlike Outlook.
                Return New AddressEntry(m_Name, m_Address, If(m_Address = "", "", "SMTP"))
            End Get
        End Property
    End Class

    Public Class AddressEntry
        Private ReadOnly m_Name As String
        Private ReadOnly m_Address As String
        Private ReadOnly m_Type As String

        Friend Sub New(ByVal strName As String, ByVal strAddress As String, ByVal strType As String)
            m_Name = strName
            m_Address = strAddress
            m_Type = strType
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return m_Address
            End Get
        End Property

        Public ReadOnly Property Type As String
            Get
                Return m_Type
            End Get
        End Property
    End Class

    Public Class Attachments
        Implements IEnumerable
        Private ReadOnly m_Item As OutlookItem

        Friend Sub New(ByVal objItem As OutlookItem)
            m_Item = objItem
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Item.m_Attachments.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Attachment
            Get
                Return m_Item.m_Attachments(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Attaches a copy of the file at Source.</summary>
        Public Function Add(ByVal Source As Object, Optional ByVal Type As Object = Nothing, Optional ByVal Position As Object = Nothing,
                            Optional ByVal DisplayName As Object = Nothing) As Attachment
            ' Source must be a file path, and Type, Position and DisplayName are ignored, so every
            ' attachment is a by-value copy named after the file. Outlook also accepts an Outlook
            ' item as Source, to embed it, and honours the other arguments.
            Dim objAtt As New Attachment(Path.GetFileName(CStr(Source)), File.ReadAllBytes(CStr(Source)))
            m_Item.m_Attachments.Add(objAtt)
            Return objAtt
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_Item.m_Attachments.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Attachment
        Private ReadOnly m_FileName As String
        Private ReadOnly m_Data As Byte()
        ''' <summary>MAPI properties of the attachment by tag (e.g. PR_ATTACH_CONTENT_ID_W).</summary>
        Private ReadOnly m_Fields As New Dictionary(Of Integer, String)

        Friend Sub New(ByVal strFileName As String, ByVal bytData As Byte())
            m_FileName = strFileName
            m_Data = bytData
        End Sub

        Public ReadOnly Property FileName As String
            Get
                Return m_FileName
            End Get
        End Property

        ''' <summary>
        ''' Outlook's Attachment has no Fields member. Here any tag not set when the attachment was
        ''' loaded gives Nothing rather than an error.
        ''' </summary>
        Public ReadOnly Property Fields(ByVal PropTag As Integer) As Object
            Get
                Dim strValue As String = Nothing
                m_Fields.TryGetValue(PropTag, strValue)
                Return strValue
            End Get
        End Property

        Public Sub SaveAsFile(ByVal Path As String)
            File.WriteAllBytes(Path, m_Data)
        End Sub

        Friend Function ToXml() As XElement
            Return <attachment name=<%= m_FileName %> data=<%= Convert.ToBase64String(m_Data) %>>
                       <%= From f In m_Fields Select <field tag=<%= f.Key %>><%= f.Value %></field> %>
                   </attachment>
        End Function

        Friend Shared Function FromXml(ByVal x As XElement) As Attachment
            Dim objAtt As New Attachment(x.@name, Convert.FromBase64String(x.@data))
            For Each xField As XElement In x.<field>
                objAtt.m_Fields(CInt(xField.@tag)) = xField.Value
            Next
            Return objAtt
        End Function
    End Class

End Namespace
