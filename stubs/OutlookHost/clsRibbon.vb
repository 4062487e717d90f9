' Stand-in for Outlook's program (not Outlook): the ribbon of a window of stubs/OutlookHost, built on
' a ToolStrip from the XML the add-in's GetCustomUI returned. A group shows as a separator and its
' label, a button as a button, a menu as a drop-down of its buttons. Every callback is called on the
' add-in by name with a control whose Id, Tag and Context (the explorer or inspector) are set; the
' get* callbacks are asked when the ribbon is built and again when the add-in invalidates it.
Imports Microsoft.Office.Core

Public Class clsRibbon
    Private ReadOnly m_Strip As ToolStrip
    Private ReadOnly m_Context As Object
    Private ReadOnly m_RibbonUI As RibbonUI

    ''' <summary>Raised after an onAction callback ran.</summary>
    Public Event ActionDone()

    Public Sub New(ByVal tsStrip As ToolStrip, ByVal strRibbonID As String, ByVal objContext As Object)
        m_Strip = tsStrip
        m_Context = objContext
        Dim strXml As String = RibbonXml(strRibbonID)
        If strXml = "" Then Exit Sub
        For Each xGroup As XElement In XElement.Parse(strXml).Descendants().Where(Function(x) x.Name.LocalName = "group")
            m_Strip.Items.Add(New ToolStripSeparator)
            m_Strip.Items.Add(New ToolStripLabel(xGroup.@label) With {.Font = New Font(m_Strip.Font, FontStyle.Bold)})
            For Each xControl As XElement In xGroup.Elements()
                m_Strip.Items.Add(NewItem(xControl, False))
            Next
        Next
        m_RibbonUI = g_colRibbonUI(strRibbonID)
        AddHandler m_RibbonUI.Invalidated, AddressOf Refresh
        Refresh(Nothing)
    End Sub

    ''' <summary>The window closes: invalidating its ribbon no longer reaches it.</summary>
    Public Sub Detach()
        If m_RibbonUI IsNot Nothing Then RemoveHandler m_RibbonUI.Invalidated, AddressOf Refresh
    End Sub

    ''' <summary>A button, or a menu with its buttons; the item's Tag is its XML.</summary>
    Private Function NewItem(ByVal xControl As XElement, ByVal blnInMenu As Boolean) As ToolStripItem
        Dim tsItem As ToolStripItem
        If blnInMenu Then
            tsItem = New ToolStripMenuItem
        ElseIf xControl.Name.LocalName = "menu" Then
            tsItem = New ToolStripDropDownButton
        Else
            tsItem = New ToolStripButton
        End If
        tsItem.Text = xControl.@label
        tsItem.ToolTipText = If(xControl.@supertip, xControl.@screentip)
        tsItem.Tag = xControl
        If xControl.Name.LocalName = "menu" Then
            For Each xChild As XElement In xControl.Elements()
                CType(tsItem, ToolStripDropDownItem).DropDownItems.Add(NewItem(xChild, True))
            Next
        Else
            AddHandler tsItem.Click, AddressOf Item_Click
        End If
        Return tsItem
    End Function

    Private Sub Item_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim xControl As XElement = CType(CType(sender, ToolStripItem).Tag, XElement)
        If xControl.@onAction <> "" Then CallBack(xControl.@onAction, xControl)
        RaiseEvent ActionDone()
    End Sub

    ''' <summary>Asks the get* callbacks again, of one control (by id) or of all (Nothing).</summary>
    Private Sub Refresh(ByVal ControlID As String)
        For Each tsItem As ToolStripItem In AllItems(m_Strip.Items)
            Dim xControl As XElement = TryCast(tsItem.Tag, XElement)
            If xControl Is Nothing OrElse (ControlID IsNot Nothing AndAlso xControl.@id <> ControlID) Then Continue For
            If xControl.@getLabel <> "" Then tsItem.Text = CStr(CallBack(xControl.@getLabel, xControl))
            If xControl.@getEnabled <> "" Then tsItem.Enabled = CBool(CallBack(xControl.@getEnabled, xControl))
            If xControl.@getVisible <> "" Then tsItem.Available = CBool(CallBack(xControl.@getVisible, xControl))
            If xControl.@getImage <> "" Then tsItem.Image = TryCast(CallBack(xControl.@getImage, xControl), Image)
            If xControl.@getSupertip <> "" Then tsItem.ToolTipText = CStr(CallBack(xControl.@getSupertip, xControl))
        Next
    End Sub

    Private Shared Function AllItems(ByVal colItems As ToolStripItemCollection) As List(Of ToolStripItem)
        Dim colAll As New List(Of ToolStripItem)
        For Each tsItem As ToolStripItem In colItems
            colAll.Add(tsItem)
            If TypeOf tsItem Is ToolStripDropDownItem Then colAll.AddRange(AllItems(CType(tsItem, ToolStripDropDownItem).DropDownItems))
        Next
        Return colAll
    End Function

    ''' <summary>
    ''' Calls the add-in's callback of that name, as Office does; as in Office, a callback that fails
    ''' does not stop the window (it is told on the console and gives Nothing).
    ''' </summary>
    Private Function CallBack(ByVal strName As String, ByVal xControl As XElement) As Object
        Try
            Return CallByName(g_objConnect, strName, CallType.Method, New RibbonControl(xControl.@id, If(xControl.@tag, ""), m_Context))
        Catch ex As Exception
            Console.Error.WriteLine("Ribbon callback " & strName & " - " & HOST_TITLE & ": " & ex.GetBaseException().Message)
            Return Nothing
        End Try
    End Function

End Class
