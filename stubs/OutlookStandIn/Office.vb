' Stand-in for the Office shared library (Microsoft.Office.Core: command bars, ribbon, custom task
' panes, COMAddIn), the add-in interface Extensibility.IDTExtensibility2 and OLE's stdole picture types:
' plain in-memory work for the EmailNotes add-in on Linux; not Microsoft's libraries.
'
' Host-facing: New CommandBars / CommandBars.Add (a context menu to pass to
' Application.RaiseItemContextMenuDisplay), CommandBarControl.Execute (a click), CTPFactory (the
' factory to hand to CTPFactoryAvailable; PaneCreated gives each new pane to the host to dock),
' CustomTaskPane.Changed (Visible, Width, Height or docking changed, or Delete), RibbonUI (pass it to
' the onLoad callback; Invalidated tells which control to ask again, Nothing for all), RibbonControl
' and COMAddIn constructors.

Namespace Microsoft.Office.Core

    Public Enum MsoButtonStyle
        msoButtonAutomatic = 0
        msoButtonIcon = 1
        msoButtonCaption = 2
        msoButtonIconAndCaption = 3
    End Enum

    Public Enum MsoControlType
        msoControlButton = 1
        msoControlComboBox = 4
        msoControlPopup = 10
    End Enum

    Public Enum MsoBarPosition
        msoBarTop = 1
    End Enum

    Public Enum MsoComboStyle
        msoComboNormal = 0
    End Enum

    ''' <summary>
    ''' Only Left and Right exist in this stub. Office's MsoCTPDockPosition also has Top (1), Bottom
    ''' (3) and Floating (4).
    ''' </summary>
    Public Enum MsoCTPDockPosition
        msoCTPDockPositionLeft = 0
        msoCTPDockPositionRight = 2
    End Enum

    Public Enum MsoCTPDockPositionRestrict
        msoCTPDockPositionRestrictNone = 0
        msoCTPDockPositionRestrictNoChange = 1
    End Enum

    Public Class CommandBars
        Implements IEnumerable
        Friend ReadOnly m_List As New List(Of CommandBar)
        Friend ReadOnly m_Parent As Object

        ''' <summary>The command bars of a window (Parent), or of a host's context menu.</summary>
        Public Sub New(Optional ByVal Parent As Object = Nothing)
            m_Parent = Parent
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        ''' <summary>By name (any case) or 1-based position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBar
            Get
                Dim objBar As CommandBar
                If TypeOf Index Is String Then
                    objBar = m_List.FirstOrDefault(Function(b) String.Equals(b.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    objBar = m_List.ElementAtOrDefault(CInt(Index) - 1)
                End If
                If objBar Is Nothing Then Throw New ArgumentException("Invalid procedure call or argument")
                Return objBar
            End Get
        End Property

        ''' <summary>
        ''' This stub ignores Position, MenuBar and Temporary. In Office they set where the bar
        ''' docks, whether it becomes the menu bar, and whether it is removed when the application
        ''' closes.
        ''' </summary>
        Public Function Add(Optional ByVal Name As Object = Nothing, Optional ByVal Position As Object = Nothing,
                            Optional ByVal MenuBar As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBar
            Dim objBar As New CommandBar(Me, CStr(If(TypeOf Name Is String, Name, "")))
            m_List.Add(objBar)
            Return objBar
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class CommandBar
        Private ReadOnly m_Bars As CommandBars
        Private ReadOnly m_Controls As CommandBarControls

        Friend Sub New(ByVal objBars As CommandBars, ByVal strName As String)
            m_Bars = objBars
            Name = strName
            m_Controls = New CommandBarControls(Me)
        End Sub

        Public Property Name As String
        Public Property Visible As Boolean
        Public Property Enabled As Boolean = True

        Public ReadOnly Property Controls As CommandBarControls
            Get
                Return m_Controls
            End Get
        End Property

        ''' <summary>The window the bar belongs to.</summary>
        Public ReadOnly Property Parent As Object
            Get
                Return If(m_Bars Is Nothing, Nothing, m_Bars.m_Parent)
            End Get
        End Property

        Public Sub Delete()
            m_Bars.m_List.Remove(Me)
        End Sub

        ''' <summary>The first control of that type and tag (either may be omitted), searching popups too
        ''' when Recursive is True; Nothing when there is none.</summary>
        Public Function FindControl(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing,
                                    Optional ByVal Tag As Object = Nothing, Optional ByVal Visible As Object = Nothing,
                                    Optional ByVal Recursive As Object = Nothing) As CommandBarControl
            For Each objCtl As CommandBarControl In m_Controls.m_List
                ' This stub never compares Id. Here it is only passed on to popups. In Office, Id
                ' restricts the search to controls with that built-in identifier.
                If (Not Given(Type) OrElse objCtl.Type = CType(Type, MsoControlType)) AndAlso (Not Given(Tag) OrElse objCtl.Tag = CStr(Tag)) AndAlso
                   (Not Given(Visible) OrElse Not CBool(Visible) OrElse objCtl.Visible) Then Return objCtl
                If Given(Recursive) AndAlso CBool(Recursive) AndAlso TypeOf objCtl Is CommandBarPopup Then
                    Dim objFound As CommandBarControl = DirectCast(objCtl, CommandBarPopup).CommandBar.FindControl(Type, Id, Tag, Visible, Recursive)
                    If objFound IsNot Nothing Then Return objFound
                End If
            Next
            Return Nothing
        End Function

        Private Shared Function Given(ByVal varArg As Object) As Boolean
            Return varArg IsNot Nothing AndAlso Not TypeOf varArg Is System.Reflection.Missing
        End Function
    End Class

    Public Class CommandBarControls
        Implements IEnumerable
        Friend ReadOnly m_List As New List(Of CommandBarControl)
        Private ReadOnly m_Bar As CommandBar

        Friend Sub New(ByVal objBar As CommandBar)
            m_Bar = objBar
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return m_List.Count
            End Get
        End Property

        ''' <summary>By caption (any case) or 1-based position.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As CommandBarControl
            Get
                Dim objCtl As CommandBarControl
                If TypeOf Index Is String Then
                    objCtl = m_List.FirstOrDefault(Function(c) String.Equals(c.Caption, CStr(Index), StringComparison.OrdinalIgnoreCase))
                Else
                    objCtl = m_List.ElementAtOrDefault(CInt(Index) - 1)
                End If
                If objCtl Is Nothing Then Throw New ArgumentException("Invalid procedure call or argument")
                Return objCtl
            End Get
        End Property

        ''' <summary>A button, popup or combo box, at the end or before the 1-based position Before.</summary>
        Public Function Add(Optional ByVal Type As Object = Nothing, Optional ByVal Id As Object = Nothing, Optional ByVal Parameter As Object = Nothing,
                            Optional ByVal Before As Object = Nothing, Optional ByVal Temporary As Object = Nothing) As CommandBarControl
            Dim objCtl As CommandBarControl
            ' Only a value typed as MsoControlType picks the kind here, so a plain number such as
            ' 10 gives a button. Office accepts the number and makes edit and drop-down types
            ' combo boxes. This stub also ignores Id and Parameter, which Office uses for a
            ' built-in control and the new control's Parameter.
            Select Case If(TypeOf Type Is MsoControlType, CType(Type, MsoControlType), MsoControlType.msoControlButton)
                Case MsoControlType.msoControlPopup : objCtl = New CommandBarPopup(m_Bar)
                Case MsoControlType.msoControlComboBox : objCtl = New CommandBarComboBox(m_Bar)
                Case Else : objCtl = New CommandBarButton(m_Bar)
            End Select
            If TypeOf Before Is Integer OrElse TypeOf Before Is Long Then
                m_List.Insert(Math.Max(0, Math.Min(CInt(Before) - 1, m_List.Count)), objCtl)
            Else
                m_List.Add(objCtl)
            End If
            Return objCtl
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_List.ToArray().GetEnumerator()
        End Function
    End Class

    Public MustInherit Class CommandBarControl
        Private ReadOnly m_Bar As CommandBar

        Friend Sub New(ByVal objBar As CommandBar)
            m_Bar = objBar
        End Sub

        Friend MustOverride ReadOnly Property Type As MsoControlType

        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Property Enabled As Boolean = True
        Public Property BeginGroup As Boolean
        Public Property Tag As String = ""
        Public Property OnAction As String = ""
        Public Property TooltipText As String = ""
        Public Property Parameter As String = ""

        Public ReadOnly Property Index As Integer
            Get
                Return m_Bar.Controls.m_List.IndexOf(Me) + 1
            End Get
        End Property

        Public ReadOnly Property Parent As CommandBar
            Get
                Return m_Bar
            End Get
        End Property

        Public Sub Delete(Optional ByVal Temporary As Object = Nothing)
            m_Bar.Controls.m_List.Remove(Me)
        End Sub

        ''' <summary>Host-facing: the user clicks the control (a button raises Click).</summary>
        Public Overridable Sub Execute()
        End Sub
    End Class

    Public Class CommandBarButton
        Inherits CommandBarControl

        Public Event Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)

        Friend Sub New(ByVal objBar As CommandBar)
            MyBase.New(objBar)
        End Sub

        Friend Overrides ReadOnly Property Type As MsoControlType
            Get
                Return MsoControlType.msoControlButton
            End Get
        End Property

        Public Property Style As MsoButtonStyle
        Public Property FaceId As Integer

        ''' <summary>
        ''' In this stub, Execute only raises Click. OnAction is never run, and the CancelDefault a
        ''' handler sets is discarded. Office runs the OnAction macro and the built-in action unless
        ''' a handler cancels it.
        ''' </summary>
        Public Overrides Sub Execute()
            Dim blnCancel As Boolean
            RaiseEvent Click(Me, blnCancel)
        End Sub
    End Class

    Public Class CommandBarPopup
        Inherits CommandBarControl
        Private ReadOnly m_Menu As New CommandBar(Nothing, "")

        Friend Sub New(ByVal objBar As CommandBar)
            MyBase.New(objBar)
        End Sub

        Friend Overrides ReadOnly Property Type As MsoControlType
            Get
                Return MsoControlType.msoControlPopup
            End Get
        End Property

        ''' <summary>The menu the popup opens.</summary>
        Public ReadOnly Property CommandBar As CommandBar
            Get
                Return m_Menu
            End Get
        End Property

        Public ReadOnly Property Controls As CommandBarControls
            Get
                Return m_Menu.Controls
            End Get
        End Property
    End Class

    Public Class CommandBarComboBox
        Inherits CommandBarControl

        Friend Sub New(ByVal objBar As CommandBar)
            MyBase.New(objBar)
        End Sub

        Friend Overrides ReadOnly Property Type As MsoControlType
            Get
                Return MsoControlType.msoControlComboBox
            End Get
        End Property

        Public Property Style As MsoComboStyle
    End Class

    Public Interface IRibbonExtensibility
        Function GetCustomUI(ByVal RibbonID As String) As String
    End Interface

    Public Interface IRibbonUI
        Sub Invalidate()
        Sub InvalidateControl(ByVal ControlID As String)
    End Interface

    Public Interface IRibbonControl
        ReadOnly Property Id As String
        ReadOnly Property Context As Object
        ReadOnly Property Tag As String
    End Interface

    ''' <summary>The ribbon a host shows: Invalidated asks the host to call the control's callbacks
    ''' again (ControlID Nothing: every control).</summary>
    Public Class RibbonUI
        Implements IRibbonUI

        Public Event Invalidated(ByVal ControlID As String)

        Public Sub Invalidate() Implements IRibbonUI.Invalidate
            RaiseEvent Invalidated(Nothing)
        End Sub

        Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
            RaiseEvent Invalidated(ControlID)
        End Sub
    End Class

    ''' <summary>The control a host passes to a ribbon callback; Context is the window it sits in.</summary>
    Public Class RibbonControl
        Implements IRibbonControl
        Private ReadOnly m_Id As String
        Private ReadOnly m_Tag As String
        Private ReadOnly m_Context As Object

        Public Sub New(ByVal Id As String, ByVal Tag As String, ByVal Context As Object)
            m_Id = Id
            m_Tag = Tag
            m_Context = Context
        End Sub

        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return m_Id
            End Get
        End Property

        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return m_Context
            End Get
        End Property

        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return m_Tag
            End Get
        End Property
    End Class

    Public Interface ICustomTaskPaneConsumer
        Sub CTPFactoryAvailable(ByVal CTPFactoryInst As ICTPFactory)
    End Interface

    Public Interface ICTPFactory
        Function CreateCTP(ByVal CTPAxID As String, ByVal CTPTitle As String, Optional ByVal CTPParentWindow As Object = Nothing) As CustomTaskPane
    End Interface

    ''' <summary>Creates the pane's control by ProgId (CreateObject) and hands the pane to the host
    ''' (PaneCreated) to dock in its window.</summary>
    Public Class CTPFactory
        Implements ICTPFactory

        Public Event PaneCreated(ByVal Pane As CustomTaskPane)

        Public Function CreateCTP(ByVal CTPAxID As String, ByVal CTPTitle As String, Optional ByVal CTPParentWindow As Object = Nothing) As CustomTaskPane Implements ICTPFactory.CreateCTP
            Dim objPane As New CustomTaskPane(CreateObject(CTPAxID), CTPTitle, CTPParentWindow)
            RaiseEvent PaneCreated(objPane)
            Return objPane
        End Function
    End Class

    Public Class CustomTaskPane
        Private ReadOnly m_Control As Object
        Private ReadOnly m_Title As String
        Private ReadOnly m_Window As Object
        Private m_Visible As Boolean
        Private m_Width As Integer
        Private m_Height As Integer
        Private m_Dock As MsoCTPDockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
        Private m_Restrict As MsoCTPDockPositionRestrict

        Public Event VisibleStateChange(ByVal CustomTaskPaneInst As CustomTaskPane)
        Public Event Changed()

        Friend Sub New(ByVal objControl As Object, ByVal strTitle As String, ByVal objWindow As Object)
            m_Control = objControl
            m_Title = strTitle
            m_Window = objWindow
            Dim objForm As Windows.Forms.Control = TryCast(objControl, Windows.Forms.Control)
            If objForm IsNot Nothing Then
                m_Width = 300 ' a new pane opens at a width that shows its controls, not at the control's designed width
                m_Height = objForm.Height
            End If
        End Sub

        Public ReadOnly Property ContentControl As Object
            Get
                Return m_Control
            End Get
        End Property

        Public ReadOnly Property Title As String
            Get
                Return m_Title
            End Get
        End Property

        Public ReadOnly Property Window As Object
            Get
                Return m_Window
            End Get
        End Property

        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(ByVal value As Boolean)
                If value = m_Visible Then Exit Property
                m_Visible = value
                RaiseEvent Changed()
                RaiseEvent VisibleStateChange(Me)
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return m_Width
            End Get
            Set(ByVal value As Integer)
                m_Width = value
                RaiseEvent Changed()
            End Set
        End Property

        Public Property Height As Integer
            Get
                Return m_Height
            End Get
            Set(ByVal value As Integer)
                m_Height = value
                RaiseEvent Changed()
            End Set
        End Property

        Public Property DockPosition As MsoCTPDockPosition
            Get
                Return m_Dock
            End Get
            Set(ByVal value As MsoCTPDockPosition)
                m_Dock = value
                RaiseEvent Changed()
            End Set
        End Property

        Public Property DockPositionRestrict As MsoCTPDockPositionRestrict
            Get
                Return m_Restrict
            End Get
            Set(ByVal value As MsoCTPDockPositionRestrict)
                m_Restrict = value
                RaiseEvent Changed()
            End Set
        End Property

        ''' <summary>Removes the pane from its window: it is hidden for good (Changed).</summary>
        Public Sub Delete()
            ' In this stub, Delete only hides the pane and raises Changed, so its members stay
            ' usable. In Office, members of a deleted pane raise an error.
            m_Visible = False
            RaiseEvent Changed()
        End Sub
    End Class

    Public Class COMAddIn
        Private ReadOnly m_ProgId As String

        Public Sub New(ByVal ProgId As String)
            m_ProgId = ProgId
        End Sub

        Public ReadOnly Property ProgId As String
            Get
                Return m_ProgId
            End Get
        End Property

        ''' <summary>The object the add-in exposes to other programs.</summary>
        Public Property [Object] As Object
    End Class

End Namespace

Namespace Extensibility

    Public Enum ext_ConnectMode
        ext_cm_AfterStartup = 0
        ext_cm_Startup = 1
    End Enum

    Public Enum ext_DisconnectMode
        ext_dm_HostShutdown = 0
        ext_dm_UserClosed = 1
    End Enum

    Public Interface IDTExtensibility2
        Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As ext_ConnectMode, ByVal AddInInst As Object, ByRef custom As Array)
        Sub OnDisconnection(ByVal RemoveMode As ext_DisconnectMode, ByRef custom As Array)
        Sub OnAddInsUpdate(ByRef custom As Array)
        Sub OnStartupComplete(ByRef custom As Array)
        Sub OnBeginShutdown(ByRef custom As Array)
    End Interface

End Namespace

Namespace stdole

    Public Interface IPictureDisp
    End Interface

    Public Interface StdPicture
    End Interface

End Namespace
