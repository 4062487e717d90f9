' Stand-in for Outlook's windows (Microsoft.Office.Interop.Outlook: Explorers, Explorer, Inspectors,
' Inspector, Selection): plain in-memory work for the EmailNotes add-in on Linux; not Microsoft's
' library. The windows have no screen of their own: a host shows them and drives them through the
' members marked host-facing in OutlookSession.vb. Methods that share a name with an event (Activate,
' Close) are on _Explorer and _Inspector, the events on Explorer and Inspector, as the interop
' assemblies split them.

Namespace Microsoft.Office.Interop.Outlook

    Friend Enum WindowEvent
        Activate
        Deactivate
        Close
        SelectionChange
        FolderSwitch
    End Enum

    Public Class Explorers
        Implements IEnumerable
        Private ReadOnly m_NS As [NameSpace]

        Public Event NewExplorer(ByVal Explorer As Explorer)

        Friend Sub New(ByVal ns As [NameSpace])
            m_NS = ns
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_NS.ExplorerList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Explorer
            Get
                Return DirectCast(m_NS.ExplorerList(CInt(Index) - 1), Explorer)
            End Get
        End Property

        ''' <summary>A new explorer on the folder, behind the others until it is activated.</summary>
        Public Function Add(ByVal Folder As Object, Optional ByVal DisplayMode As Object = Nothing) As Explorer
            Dim objExpl As New Explorer(m_NS, DirectCast(Folder, MAPIFolder))
            m_NS.ExplorerList.Insert(0, objExpl)
            RaiseEvent NewExplorer(objExpl)
            Return objExpl
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_NS.ExplorerList.ToArray().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class _Explorer
        Private ReadOnly m_NS As [NameSpace]
        Private ReadOnly m_Selection As New List(Of Object)
        Private m_Folder As MAPIFolder
        Private m_Bars As Office.Core.CommandBars

        Friend Sub New(ByVal ns As [NameSpace], ByVal objFolder As MAPIFolder)
            m_NS = ns
            m_Folder = objFolder
        End Sub

        Friend MustOverride Sub Fire(ByVal evt As WindowEvent)

        ''' <summary>Setting it empties the selection and raises FolderSwitch and SelectionChange.</summary>
        Public Property CurrentFolder As MAPIFolder
            Get
                Return m_Folder
            End Get
            Set(ByVal value As MAPIFolder)
                m_Folder = value
                m_Selection.Clear()
                Fire(WindowEvent.FolderSwitch)
                Fire(WindowEvent.SelectionChange)
            End Set
        End Property

        Public ReadOnly Property Selection As Selection
            Get
                Return New Selection(m_Selection)
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Return m_Folder.Name & " - Microsoft Outlook"
            End Get
        End Property

        Public ReadOnly Property CommandBars As Office.Core.CommandBars
            Get
                If m_Bars Is Nothing Then m_Bars = New Office.Core.CommandBars(Me)
                Return m_Bars
            End Get
        End Property

        Public ReadOnly Property CurrentView As Object
            Get
                Return New View(m_Folder)
            End Get
        End Property

        Public Property WindowState As OlWindowState = OlWindowState.olNormalWindow

        Public Sub Display()
            m_NS.Activate(Me)
        End Sub

        Public Sub Activate()
            m_NS.Activate(Me)
        End Sub

        Public Sub SelectFolder(ByVal Folder As MAPIFolder)
            CurrentFolder = Folder
        End Sub

        Public Sub Close()
            m_NS.CloseWindow(Me)
        End Sub

        Public Sub AddToSelection(ByVal Item As Object)
            m_Selection.Add(Item)
            Fire(WindowEvent.SelectionChange)
        End Sub

        Public Sub ClearSelection()
            m_Selection.Clear()
            Fire(WindowEvent.SelectionChange)
        End Sub
    End Class

    Public Class Explorer
        Inherits _Explorer

        Public Shadows Event Activate()
        Public Event Deactivate()
        Public Shadows Event Close()
        Public Event SelectionChange()
        Public Event FolderSwitch()

        Friend Sub New(ByVal ns As [NameSpace], ByVal objFolder As MAPIFolder)
            MyBase.New(ns, objFolder)
        End Sub

        Friend Overrides Sub Fire(ByVal evt As WindowEvent)
            Select Case evt
                Case WindowEvent.Activate : RaiseEvent Activate()
                Case WindowEvent.Deactivate : RaiseEvent Deactivate()
                Case WindowEvent.Close : RaiseEvent Close()
                Case WindowEvent.SelectionChange : RaiseEvent SelectionChange()
                Case WindowEvent.FolderSwitch : RaiseEvent FolderSwitch()
            End Select
        End Sub
    End Class

    Public Class Inspectors
        Implements IEnumerable
        Private ReadOnly m_NS As [NameSpace]

        Public Event NewInspector(ByVal Inspector As Inspector)

        Friend Sub New(ByVal ns As [NameSpace])
            m_NS = ns
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_NS.InspectorList.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Inspector
            Get
                Return DirectCast(m_NS.InspectorList(CInt(Index) - 1), Inspector)
            End Get
        End Property

        ''' <summary>A new inspector on the item, behind the others until it is activated.</summary>
        Public Function Add(ByVal Item As Object) As Inspector
            Dim objInsp As New Inspector(m_NS, Item)
            m_NS.InspectorList.Insert(0, objInsp)
            RaiseEvent NewInspector(objInsp)
            Return objInsp
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_NS.InspectorList.ToArray().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class _Inspector
        Private ReadOnly m_NS As [NameSpace]
        Private ReadOnly m_Item As Object
        Private m_Bars As Office.Core.CommandBars

        Friend Sub New(ByVal ns As [NameSpace], ByVal objItem As Object)
            m_NS = ns
            m_Item = objItem
        End Sub

        Friend MustOverride Sub Fire(ByVal evt As WindowEvent)

        Public ReadOnly Property CurrentItem As Object
            Get
                Return m_Item
            End Get
        End Property

        Public ReadOnly Property Caption As String
            Get
                Dim strSubject As String = DirectCast(m_Item, OutlookItem).Subject
                Return If(strSubject = "", "Untitled", strSubject) & " - Message"
            End Get
        End Property

        Public ReadOnly Property CommandBars As Office.Core.CommandBars
            Get
                If m_Bars Is Nothing Then m_Bars = New Office.Core.CommandBars(Me)
                Return m_Bars
            End Get
        End Property

        ''' <summary>The stand-in edits items in HTML, never in Word.</summary>
        Public ReadOnly Property EditorType As OlEditorType
            Get
                Return OlEditorType.olEditorHTML
            End Get
        End Property

        Public ReadOnly Property WordEditor As Object
            Get
                ' Always Nothing here, where Outlook gives the item's Word document when Word is
                ' its editor.
                Return Nothing
            End Get
        End Property

        Public Function IsWordMail() As Boolean
            ' Always False here, where Outlook gives True when the item is edited in Word.
            Return False
        End Function

        Public Sub Display()
            m_NS.Activate(Me)
        End Sub

        Public Sub Activate()
            m_NS.Activate(Me)
        End Sub

        Public Sub Close(ByVal SaveMode As OlInspectorClose)
            ' Only olSave saves. olPromptForSave closes without asking or saving here, where
            ' Outlook asks the user first; olDiscard closes without saving, as in Outlook.
            If SaveMode = OlInspectorClose.olSave Then DirectCast(m_Item, OutlookItem).Save()
            m_NS.CloseWindow(Me)
        End Sub
    End Class

    Public Class Inspector
        Inherits _Inspector

        Public Shadows Event Activate()
        Public Event Deactivate()
        Public Shadows Event Close()

        Friend Sub New(ByVal ns As [NameSpace], ByVal objItem As Object)
            MyBase.New(ns, objItem)
        End Sub

        Friend Overrides Sub Fire(ByVal evt As WindowEvent)
            Select Case evt
                Case WindowEvent.Activate : RaiseEvent Activate()
                Case WindowEvent.Deactivate : RaiseEvent Deactivate()
                Case WindowEvent.Close : RaiseEvent Close()
            End Select
        End Sub
    End Class

    Public Class Selection
        Implements IEnumerable
        Private ReadOnly m_List As Object()

        Friend Sub New(ByVal colItems As List(Of Object))
            m_List = colItems.ToArray()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Length
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal Index As Object) As Object
            Get
                If CInt(Index) < 1 OrElse CInt(Index) > m_List.Length Then Throw New IndexOutOfRangeException("Array index out of bounds.")
                Return m_List(CInt(Index) - 1)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.GetEnumerator()
        End Function
    End Class

End Namespace
