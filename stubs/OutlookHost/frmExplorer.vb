' Stand-in for Outlook's program (not Outlook): the main window (the explorer) of stubs/OutlookHost:
' the folder tree, the items of the current folder in the columns of its view, the host's New Mail,
' Delete, Copy and Move, the add-in's ribbon and its task panes at the right. Selecting raises
' SelectionChange, changing folder FolderSwitch, focus Activate; right-click raises
' ItemContextMenuDisplay and shows the menu; double-click opens the item in an inspector. Closing it
' closes Outlook.
Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class frmExplorer
    Inherits Form

    Private WithEvents m_objExpl As Outlook.Explorer
    Private WithEvents m_colInspectors As Outlook.Inspectors
    Private WithEvents m_Ribbon As clsRibbon
    Private WithEvents tvFolders As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .HideSelection = False}
    Private WithEvents lvItems As New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True, .HideSelection = False}
    Private WithEvents cmdNewMail As New ToolStripButton("New Mail")
    Private WithEvents cmdDelete As New ToolStripButton("Delete")
    Private WithEvents cmdCopy As New ToolStripButton("Copy")
    Private ReadOnly cmdMove As New ToolStripDropDownButton("Move")
    Private ReadOnly mnuContext As New ContextMenuStrip
    Private ReadOnly m_colNodes As New Dictionary(Of Outlook.MAPIFolder, TreeNode)
    ''' <summary>The host's own commands on the item context menu.</summary>
    Private ReadOnly m_colOwnControls As New Dictionary(Of CommandBarControl, Action)
    Private m_blnFilling As Boolean
    Private m_blnSyncPending As Boolean

    Public Sub New(ByVal objExpl As Outlook.Explorer)
        m_objExpl = objExpl
        m_colInspectors = g_objApp.Inspectors
        Size = New Size(1200, 800)
        Dim tsRibbon As New ToolStrip
        tsRibbon.Items.AddRange({cmdNewMail, cmdDelete, cmdCopy, cmdMove})
        Controls.AddRange({lvItems, New Splitter With {.Dock = DockStyle.Left}, tvFolders, tsRibbon})
        m_Ribbon = New clsRibbon(tsRibbon, "Microsoft.Outlook.Explorer", objExpl)
        AddFolder(tvFolders.Nodes, g_objApp.Session.Folders(1))
        tvFolders.ExpandAll()
        HostWindow(Me, objExpl)
        ShowFolder()
    End Sub

    Private Sub AddFolder(ByVal colNodes As TreeNodeCollection, ByVal objFolder As Outlook.MAPIFolder)
        m_colNodes(objFolder) = colNodes.Add(objFolder.Name)
        m_colNodes(objFolder).Tag = objFolder
        cmdMove.DropDownItems.Add(objFolder.Name, Nothing, Sub() MoveSelected(objFolder))
        For Each objSub As Outlook.MAPIFolder In objFolder.Folders
            AddFolder(m_colNodes(objFolder).Nodes, objSub)
        Next
    End Sub

    Private Sub ShowFolder()
        Text = m_objExpl.Caption
        m_blnFilling = True
        If m_colNodes.ContainsKey(m_objExpl.CurrentFolder) Then tvFolders.SelectedNode = m_colNodes(m_objExpl.CurrentFolder)
        m_blnFilling = False
        FillList()
    End Sub

    ''' <summary>Lists the current folder's items in the columns of its view, keeping the selection.</summary>
    Private Sub FillList()
        Dim colSelected As List(Of Object) = m_objExpl.Selection.Cast(Of Object)().ToList()
        Dim colProps As New List(Of String)
        m_blnFilling = True
        lvItems.BeginUpdate()
        lvItems.Clear()
        For Each xColumn As XElement In XElement.Parse(m_objExpl.CurrentView.XML).Elements("column")
            lvItems.Columns.Add(xColumn.<heading>.Value.Trim(), 220)
            colProps.Add(xColumn.<prop>.Value)
        Next
        For Each objItem As Object In m_objExpl.CurrentFolder.Items
            lvItems.Items.Add(New ListViewItem(colProps.Select(Function(p) ItemText(objItem, p)).ToArray()) With {.Tag = objItem}).Selected = colSelected.Contains(objItem)
        Next
        lvItems.EndUpdate()
        m_blnFilling = False
        SyncSelection()
    End Sub

    ''' <summary>The item's text for a view column: sender, subject, received time, or the user property the column names.</summary>
    Private Shared Function ItemText(ByVal objItem As Object, ByVal strProp As String) As String
        Select Case strProp
            Case "urn:schemas:httpmail:fromname" : Return objItem.SenderName
            Case "urn:schemas:httpmail:subject" : Return objItem.Subject
            Case "urn:schemas:httpmail:datereceived" : Return If(objItem.ReceivedTime.Year = 4501, "None", Format(objItem.ReceivedTime, "g"))
        End Select
        Dim objProp As Object = objItem.UserProperties.Find(Mid(strProp, InStrRev(strProp, "/") + 1))
        Return If(objProp Is Nothing, "", CStr(objProp.Value))
    End Function

    ''' <summary>Makes the explorer's Selection the list's selection; each change raises SelectionChange.</summary>
    Private Sub SyncSelection()
        m_blnSyncPending = False
        Dim colListed As List(Of Object) = lvItems.SelectedItems.Cast(Of ListViewItem)().Select(Function(l) l.Tag).ToList()
        If colListed.SequenceEqual(m_objExpl.Selection.Cast(Of Object)()) Then Exit Sub
        If m_objExpl.Selection.Count > 0 Then m_objExpl.ClearSelection()
        For Each objItem As Object In colListed
            m_objExpl.AddToSelection(objItem)
        Next
    End Sub

    Private Sub lvItems_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvItems.SelectedIndexChanged
        If m_blnFilling OrElse m_blnSyncPending Then Exit Sub
        ' One change of the selection raises several list events: the explorer follows once they are done.
        m_blnSyncPending = True
        BeginInvoke(New MethodInvoker(AddressOf SyncSelection))
    End Sub

    Private Sub tvFolders_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvFolders.AfterSelect
        If Not m_blnFilling AndAlso e.Node.Tag IsNot m_objExpl.CurrentFolder Then m_objExpl.CurrentFolder = CType(e.Node.Tag, Outlook.MAPIFolder)
    End Sub

    ''' <summary>
    ''' Outlook's Quit closed the explorer: its window closes, once the command that quit (maybe
    ''' inside a dialog) has returned to the window's message loop.
    ''' </summary>
    Private Sub m_objExpl_Close() Handles m_objExpl.Close
        BeginInvoke(New MethodInvoker(AddressOf Close))
    End Sub

    Private Sub m_objExpl_FolderSwitch() Handles m_objExpl.FolderSwitch
        ShowFolder()
    End Sub

    Private Sub frmExplorer_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        CType(m_objExpl, Outlook._Explorer).Activate()
        FillList()
    End Sub

    Private Sub m_Ribbon_ActionDone() Handles m_Ribbon.ActionDone
        FillList()
    End Sub

    Private Sub OpenSelected()
        SyncSelection()
        If lvItems.SelectedItems.Count > 0 Then lvItems.SelectedItems(0).Tag.Display()
    End Sub

    ''' <summary>Moves the selected items to Deleted Items; there, deletes them for good.</summary>
    Private Sub DeleteSelected()
        ForEachSelected(Sub(objItem) objItem.Delete())
    End Sub

    ''' <summary>Outlook's Move to Folder: moves the selected items to the folder.</summary>
    Private Sub MoveSelected(ByVal objFolder As Outlook.MAPIFolder)
        ForEachSelected(Sub(objItem) objItem.Move(objFolder))
    End Sub

    ''' <summary>Outlook's Copy and Paste: a copy of each selected item in the same folder.</summary>
    Private Sub cmdCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCopy.Click
        ForEachSelected(Sub(objItem) objItem.Copy())
    End Sub

    Private Sub ForEachSelected(ByVal actItem As Action(Of Object))
        SyncSelection()
        For Each lviItem As ListViewItem In lvItems.SelectedItems.Cast(Of ListViewItem)().ToList()
            actItem(lviItem.Tag)
        Next
        FillList()
    End Sub

    Private Sub lvItems_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvItems.ItemActivate
        OpenSelected()
    End Sub

    Private Sub lvItems_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles lvItems.KeyDown
        If e.KeyCode = Keys.Delete Then DeleteSelected()
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDelete.Click
        DeleteSelected()
    End Sub

    Private Sub cmdNewMail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNewMail.Click
        g_objApp.CreateItem(Outlook.OlItemType.olMailItem).Display()
    End Sub

    ''' <summary>Every inspector, whoever opens it, gets its window.</summary>
    Private Sub m_colInspectors_NewInspector(ByVal Inspector As Outlook.Inspector) Handles m_colInspectors.NewInspector
        Dim frmInsp As New frmInspector(Inspector)
        frmInsp.Show()
    End Sub

    ''' <summary>The item context menu: Outlook's own commands, then what the add-in adds in ItemContextMenuDisplay.</summary>
    Private Sub lvItems_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lvItems.MouseUp
        If e.Button <> MouseButtons.Right OrElse lvItems.SelectedItems.Count = 0 Then Exit Sub
        SyncSelection()
        Dim objMenu As CommandBar = New CommandBars().Add("Context Menu")
        m_colOwnControls.Clear()
        OwnControl(objMenu, "&Open", AddressOf OpenSelected)
        OwnControl(objMenu, "&Delete", AddressOf DeleteSelected)
        g_objApp.RaiseItemContextMenuDisplay(objMenu, m_objExpl.Selection)
        mnuContext.Items.Clear()
        AddMenuItems(mnuContext.Items, objMenu.Controls)
        mnuContext.Show(lvItems, e.Location)
    End Sub

    Private Sub OwnControl(ByVal objMenu As CommandBar, ByVal strCaption As String, ByVal actCommand As Action)
        Dim objControl As CommandBarControl = objMenu.Controls.Add(MsoControlType.msoControlButton)
        objControl.Caption = strCaption
        m_colOwnControls(objControl) = actCommand
    End Sub

    ''' <summary>The visible controls as menu items; a click runs the host's command or raises the button's Click.</summary>
    Private Sub AddMenuItems(ByVal colItems As ToolStripItemCollection, ByVal colControls As CommandBarControls)
        For Each objControl As CommandBarControl In colControls
            If Not objControl.Visible Then Continue For
            If objControl.BeginGroup AndAlso colItems.Count > 0 Then colItems.Add(New ToolStripSeparator)
            Dim tsItem As New ToolStripMenuItem(objControl.Caption) With {.Enabled = objControl.Enabled, .ToolTipText = objControl.TooltipText}
            If TypeOf objControl Is CommandBarPopup Then
                AddMenuItems(tsItem.DropDownItems, CType(objControl, CommandBarPopup).Controls)
            Else
                AddHandler tsItem.Click, Sub()
                                             If m_colOwnControls.ContainsKey(objControl) Then m_colOwnControls(objControl).Invoke() Else objControl.Execute()
                                             FillList()
                                         End Sub
            End If
            colItems.Add(tsItem)
        Next
    End Sub

    Private Sub frmExplorer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' As on Windows, the closing window takes the focus from its controls before Outlook quits.
            Focus()
            m_Ribbon.Detach()
            StopOutlook(MailboxFile())
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbCritical, "Close - " & HOST_TITLE)
        End Try
    End Sub

End Class
