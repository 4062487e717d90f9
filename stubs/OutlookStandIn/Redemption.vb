' Stand-in for the Redemption library (RDO session, stores, folders and messages; Safe*Item wrappers
' that pass their members through to the Outlook item), created by the add-in under its ProgIds
' "enRedemption.en…": plain in-memory work for the EmailNotes add-in on Linux; not Redemption itself.
' Every view works on the same Outlook item objects, so a user property written here is the one
' Outlook reads, and the other way round.
Imports Outlook = Microsoft.Office.Interop.Outlook

Namespace Redemption

    <ProgId("enRedemption.enRDOSession")>
    Public Class RDOSession
        Private m_NS As Outlook.NameSpace

        ''' <summary>Setting it to Outlook's NameSpace.MAPIOBJECT logs on to Outlook's session.</summary>
        Public Property MAPIOBJECT As Object
            Get
                ' Gives back the Outlook NameSpace in use, where Redemption returns the MAPI
                ' session object.
                Return m_NS
            End Get
            Set(ByVal value As Object)
                m_NS = DirectCast(value, Outlook.NameSpace)
            End Set
        End Property

        Public Sub Logon()
            m_NS = Outlook.Application.TheSession()
        End Sub

        Public ReadOnly Property LoggedOn As Boolean
            Get
                Return m_NS IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Stores As RDOStores
            Get
                Return New RDOStores(m_NS.TheStore)
            End Get
        End Property

        Public Function GetRDOObjectFromOutlookObject(ByVal OutlookObject As Object, Optional ByVal GetFromMAPIOBJECT As Object = Nothing) As Object
            ' Always an RDOMail, whatever kind of Outlook object is passed, and the second
            ' argument is ignored; Redemption gives the RDO object that matches the Outlook
            ' object's kind.
            Return New RDOMail(DirectCast(OutlookObject, Outlook.OutlookItem))
        End Function

        Public Function GetMessageFromID(ByVal EntryIDMessage As String, Optional ByVal EntryIDStore As Object = Nothing, Optional ByVal Flags As Object = Nothing) As RDOMail
            ' The store entry ID and the flags are ignored here, where Redemption opens the
            ' message in the given store.
            Return New RDOMail(m_NS.FindItem(EntryIDMessage))
        End Function

        Public Function GetFolderFromID(ByVal EntryIDFolder As String, Optional ByVal EntryIDStore As Object = Nothing, Optional ByVal Flags As Object = Nothing) As RDOFolder
            ' As in GetMessageFromID, the store entry ID and the flags are ignored here.
            Return New RDOFolder(m_NS.GetFolderFromID(EntryIDFolder))
        End Function
    End Class

    Public Class RDOStores
        Private ReadOnly m_Store As Outlook.Store

        Friend Sub New(ByVal objStore As Outlook.Store)
            m_Store = objStore
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                ' Fixed at 1, the session's one store, where Redemption counts every store in the
                ' profile.
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOStore
            Get
                If CInt(Index) <> 1 Then Throw New IndexOutOfRangeException("Array index out of bounds.")
                Return m_Store.Rdo
            End Get
        End Property
    End Class

    ''' <summary>The session's store, an online (not cached) primary Exchange mailbox; it raises the
    ''' message events as items are created, moved, copied and deleted in it.</summary>
    Public Class RDOStore
        Private ReadOnly m_Store As Outlook.Store

        Public Event OnMessageCreatedEx(ByVal EntryID As String, ByVal ParentEntryID As String)
        Public Event OnMessageMovedEx(ByVal EntryID As String, ByVal OldParentEntryID As String, ByVal NewParentEntryID As String)
        Public Event OnMessageCopied(ByVal EntryID As String)
        Public Event OnMessageDeletedEx(ByVal EntryID As String, ByVal ParentEntryID As String)

        Friend Sub New(ByVal objStore As Outlook.Store)
            m_Store = objStore
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Store.DisplayName
            End Get
        End Property

        ''' <summary>skPrimaryExchangeMailbox.</summary>
        Public ReadOnly Property StoreKind As Integer
            Get
                Return 3
            End Get
        End Property

        Public ReadOnly Property IsCached As Boolean
            Get
                Return False
            End Get
        End Property

        Friend Sub OnCreated(ByVal strEntryID As String, ByVal strParentID As String)
            Notify(Sub() RaiseEvent OnMessageCreatedEx(strEntryID, strParentID))
        End Sub

        Friend Sub OnMoved(ByVal strEntryID As String, ByVal strOldParentID As String, ByVal strNewParentID As String)
            Notify(Sub() RaiseEvent OnMessageMovedEx(strEntryID, strOldParentID, strNewParentID))
        End Sub

        Friend Sub OnCopied(ByVal strEntryID As String)
            Notify(Sub() RaiseEvent OnMessageCopied(strEntryID))
        End Sub

        Friend Sub OnDeleted(ByVal strEntryID As String, ByVal strParentID As String)
            Notify(Sub() RaiseEvent OnMessageDeletedEx(strEntryID, strParentID))
        End Sub

        ''' <summary>Store events are MAPI notifications, apart from the call that changed the store: the
        ''' Err a handler leaves set does not come back to that call.</summary>
        Private Shared Sub Notify(ByVal actRaise As Action)
            Dim blnCallerErr As Boolean = Err.Number <> 0
            actRaise()
            If Not blnCallerErr Then Err.Clear()
        End Sub
    End Class

    Public Class RDOFolder
        Private ReadOnly m_Folder As Outlook.MAPIFolder

        Friend Sub New(ByVal objFolder As Outlook.MAPIFolder)
            m_Folder = objFolder
        End Sub

        ''' <summary>PR_ACCESS: the user may read, modify, delete and create items and folders.</summary>
        Public ReadOnly Property Fields(ByVal PropTag As Integer) As Object
            Get
                If PropTag = &HFF40003 Then Return 63
                ' Every tag but PR_ACCESS gives Nothing here, where Redemption reads that property
                ' of the folder.
                Return Nothing
            End Get
        End Property

        ''' <summary>The user properties defined in the folder.</summary>
        Public ReadOnly Property FolderFields As RDOFolderFields
            Get
                Return New RDOFolderFields(m_Folder.FieldNames)
            End Get
        End Property
    End Class

    Public Class RDOFolderFields
        Private ReadOnly m_Names As List(Of String)

        Friend Sub New(ByVal colNames As List(Of String))
            m_Names = colNames
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_Names.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOFolderField
            Get
                Return New RDOFolderField(m_Names(CInt(Index) - 1))
            End Get
        End Property
    End Class

    Public Class RDOFolderField
        Private ReadOnly m_Name As String

        Friend Sub New(ByVal strName As String)
            m_Name = strName
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property
    End Class

    Public Class RDOMail
        Friend ReadOnly m_Item As Outlook.OutlookItem

        Friend Sub New(ByVal objItem As Outlook.OutlookItem)
            m_Item = objItem
        End Sub

        Public ReadOnly Property UserProperties As RDOUserProperties
            Get
                Return New RDOUserProperties(m_Item.UserProperties)
            End Get
        End Property

        Public Sub Save()
            m_Item.Save()
        End Sub

        ''' <summary>Deletes the message for good (store event OnMessageDeletedEx, no Outlook event).</summary>
        Public Sub Delete()
            m_Item.DeleteForGood()
        End Sub
    End Class

    Public Class RDOUserProperties
        Private ReadOnly m_Props As Outlook.UserProperties

        Friend Sub New(ByVal objProps As Outlook.UserProperties)
            m_Props = objProps
        End Sub

        Public Function Add(ByVal Name As String, Optional ByVal Type As Object = Outlook.OlUserPropertyType.olText,
                            Optional ByVal AddToFolder As Object = True, Optional ByVal DisplayFormat As Object = Nothing) As RDOUserProperty
            ' DisplayFormat is ignored here, where Redemption applies it to the new property.
            Return New RDOUserProperty(m_Props.Add(Name, CType(Type, Outlook.OlUserPropertyType), AddToFolder))
        End Function

        ''' <summary>By name; Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As RDOUserProperty
            Get
                Dim objProp As Outlook.UserProperty = m_Props(Index)
                Return If(objProp Is Nothing, Nothing, New RDOUserProperty(objProp))
            End Get
        End Property
    End Class

    Public Class RDOUserProperty
        Private ReadOnly m_Prop As Outlook.UserProperty

        Friend Sub New(ByVal objProp As Outlook.UserProperty)
            m_Prop = objProp
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return m_Prop.Name
            End Get
        End Property

        Public Property Value As Object
            Get
                Return m_Prop.Value
            End Get
            Set(ByVal value As Object)
                m_Prop.Value = value
            End Set
        End Property

        Public Property Printable As Boolean
            Get
                Return m_Prop.Printable
            End Get
            Set(ByVal value As Boolean)
                m_Prop.Printable = value
            End Set
        End Property

        Public Sub Delete()
            m_Prop.Delete()
        End Sub
    End Class

    ''' <summary>What the Safe* wrappers share: Item (an Outlook item or inspector; an RDO message or
    ''' another wrapper stands for its item), Fields (MAPI properties by tag), and every other member
    ''' passed through to Item, as Redemption passes them through.</summary>
    Public MustInherit Class SafeItem
        Inherits Dynamic.DynamicObject
        Private m_Item As Object

        Public Property Item As Object
            Get
                Return m_Item
            End Get
            Set(ByVal value As Object)
                If TypeOf value Is SafeItem Then
                    m_Item = DirectCast(value, SafeItem).m_Item
                ElseIf TypeOf value Is RDOMail Then
                    m_Item = DirectCast(value, RDOMail).m_Item
                Else
                    m_Item = value
                End If
            End Set
        End Property

        Public ReadOnly Property Fields(ByVal PropTag As Integer) As Object
            Get
                Return DirectCast(m_Item, Outlook.OutlookItem).FieldValue(PropTag)
            End Get
        End Property

        Public Overrides Function TryGetMember(ByVal binder As Dynamic.GetMemberBinder, ByRef result As Object) As Boolean
            result = CompilerServices.NewLateBinding.LateGet(m_Item, Nothing, binder.Name, Nothing, Nothing, Nothing, Nothing)
            Return True
        End Function

        Public Overrides Function TrySetMember(ByVal binder As Dynamic.SetMemberBinder, ByVal value As Object) As Boolean
            CompilerServices.NewLateBinding.LateSet(m_Item, Nothing, binder.Name, {value}, Nothing, Nothing)
            Return True
        End Function

        Public Overrides Function TryInvokeMember(ByVal binder As Dynamic.InvokeMemberBinder, ByVal args() As Object, ByRef result As Object) As Boolean
            result = CompilerServices.NewLateBinding.LateGet(m_Item, Nothing, binder.Name, args, Nothing, Nothing, Nothing)
            Return True
        End Function
    End Class

    <ProgId("enRedemption.enSafeMailItem")>
    Public Class SafeMailItem
        Inherits SafeItem
    End Class

    <ProgId("enRedemption.enSafePostItem")>
    Public Class SafePostItem
        Inherits SafeItem
    End Class

    <ProgId("enRedemption.enSafeReportItem")>
    Public Class SafeReportItem
        Inherits SafeItem
    End Class

    <ProgId("enRedemption.enSafeInspector")>
    Public Class SafeInspector
        Inherits SafeItem
    End Class

    <ProgId("enRedemption.enMAPIUtils")>
    Public Class MAPIUtils
        ''' <summary>Releases cached MAPI objects; this in-memory stand-in caches none.</summary>
        Public Sub Cleanup()
        End Sub
    End Class

End Namespace
