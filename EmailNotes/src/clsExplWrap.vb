' Wraps one Outlook Explorer window. It tracks the mail item selected in it and keeps a custom
' task pane of notes in step with that selection and with the current folder. On versions below 14
' it also builds a toolbar and a Tools submenu whose buttons open settings, help, activation and
' respond-with-notes actions. Explorer events drive the work: Activate, FolderSwitch and
' Deactivate save or rebind the pane, and SelectionChange only starts a timer whose Tick saves,
' reloads and updates buttons. The Explorer property must be set before events arrive, because
' setting it arms the one-time menu build and first-run pane sizing. Under Option Compare Text the
' = comparisons on folder names ignore case, while the .Equals checks on setting strings do not.
Option Compare Text
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Core
Imports Office = Microsoft.Office
Imports System.Windows.Forms

''' <summary>
''' Each instance is identified by Key, which Close passes to KillExpl and which is appended to
''' every command bar control string, so controls built for different Explorer windows stay
''' distinct.
''' </summary>
Class clsExplWrap
    ''' <summary>
    ''' Declared WithEvents so Activate, Deactivate, SelectionChange, FolderSwitch and Close reach
    ''' this wrapper. It is cleared on Close, after which handlers that touch it fail into their
    ''' error paths.
    ''' </summary>
    Private WithEvents m_objExpl As Outlook.Explorer
    Private m_ID As Integer
    ''' <summary>
    ''' Set True by the Explorer setter and cleared at the end of ExplorerMenuMake, so on versions
    ''' below 14 the command bars are built once per Explorer assignment, however often Activate or
    ''' Tick call ExplorerMenuMake.
    ''' </summary>
    Private m_blnStartup As Boolean
    ''' <summary>
    ''' Guards Close so that KillExpl and the teardown run only once, even if the event is raised
    ''' again.
    ''' </summary>
    Private m_blnKilled As Boolean
    ''' <summary>
    ''' Armed by the Explorer setter only when the version is 12. The first Tick that reaches the
    ''' pane consumes it to apply the stored pane width, and ContractClicked also clears it.
    ''' </summary>
    Private m_blnOL2007RunOnce As Boolean = False
    ''' <summary>
    ''' Pane width read from the stored ExplorerTPSize setting during the first-run pass; 0 means
    ''' the pane should start contracted, and any other value is passed on as an expand size.
    ''' </summary>
    Private m_lngTPSize As Long = 0
    ''' <summary>
    ''' The toolbar found by name among the Explorer's command bars, or created when none matches;
    ''' toolbar visibility is switched through this reference.
    ''' </summary>
    Private m_cbrBar As Office.Core.CommandBar
    Private m_pop As Office.Core.CommandBarPopup

    ''' <summary>
    ''' Reassigned on Activate and FolderSwitch, so BeforeItemMove is always raised for the folder
    ''' currently shown in this Explorer.
    ''' </summary>
    Private WithEvents m_objFolder As Outlook.Folder
    ''' <summary>
    ''' Buttons of this product's submenu under the Tools menu; each is created in ExplorerMenuMake
    ''' and handled by the matching _Click sub below.
    ''' </summary>
    Private WithEvents gcmdTools_ApplyView As CommandBarButton
    Private WithEvents gcmdTools_Settings As CommandBarButton
    Private WithEvents gcmdTools_CheckUpdate As CommandBarButton
    Private WithEvents gcmdTools_BuyNow As CommandBarButton
    Private WithEvents gcmdTools_Register As CommandBarButton
    Private WithEvents gcmdTools_Support As CommandBarButton
    Private WithEvents gcmdTools_Help As CommandBarButton
    Private WithEvents gcmdTools_About As CommandBarButton

    ''' <summary>
    ''' Toolbar buttons. gcmdEmailNote exists only when the display setting is NOTESBUTTON or
    ''' NOTESBUTTONOL2003, and gcmdSearchNotes only above version 11, so code touching them repeats
    ''' those checks.
    ''' </summary>
    Private WithEvents gcmdEmailNote As CommandBarButton
    Private WithEvents gcmdSearchNotes As CommandBarButton
    Private WithEvents gcmdEmailNoteHelp As CommandBarButton
    ''' <summary>
    ''' The toolbar's More popup and its buttons, which duplicate the Tools submenu entries with
    ''' their own handlers.
    ''' </summary>
    Private WithEvents cbrpopENMore As CommandBarPopup
    Private WithEvents CBB_ENApplyView As CommandBarButton
    Private WithEvents CBB_ENSettings As CommandBarButton
    Private WithEvents CBB_ENCheck4Updates As CommandBarButton
    Private WithEvents CBB_ENBuyEmailNotes As CommandBarButton
    Private WithEvents CBB_ENRegisterEmailNotes As CommandBarButton
    Private WithEvents CBB_ENSupport As CommandBarButton
    Private WithEvents CBB_ENHelp As CommandBarButton
    Private WithEvents CBB_About_EmailNotes As CommandBarButton
    ''' <summary>
    ''' Not WithEvents: only its child buttons raise clicks, and the popup itself is just enabled or
    ''' disabled to match whether the selected mail can be answered with notes.
    ''' </summary>
    Private cbrpopENRepFor As CommandBarPopup
    Private WithEvents CBB_ENReply As CommandBarButton
    Private WithEvents CBB_ENReplyToAll As CommandBarButton
    Private WithEvents CBB_ENForward As CommandBarButton

    ''' <summary>
    ''' The single mail currently selected in this Explorer. It is WithEvents so that Reply,
    ''' ReplyAll and Forward on it tag the new response item, and it is released before each rebind
    ''' so only one item is held.
    ''' </summary>
    Private WithEvents m_objMail As Outlook.MailItem
    ''' <summary>
    ''' Supplied from outside through the TaskPane property; every use checks for Nothing because
    ''' the pane may not exist for this Explorer.
    ''' </summary>
    Private WithEvents m_Pane As Office.Core.CustomTaskPane = Nothing
    ''' <summary>
    ''' The pane's content control, re-read from m_Pane.ContentControl before use, so
    ''' ContractClicked and ExpandClicked come from whichever control is current.
    ''' </summary>
    Private WithEvents m_Control As TaskPane = Nothing
    ''' <summary>
    ''' Non-Nothing while a deferred selection update is pending. SelectionChange creates it, and
    ''' every exit from Tick sets it back to Nothing so the next selection can schedule a new one.
    ''' </summary>
    Private WithEvents tmrSelectionChange As Timer = Nothing
    ''' <summary>
    ''' Set by FolderSwitch and cleared at the end of Tick; above version 12 it lengthens the
    ''' selection delay for the first update after a folder change.
    ''' </summary>
    Private blnOL10FldSwitch As Boolean = False
    ''' <summary>
    ''' Records that the pane was closed. Tick keeps the pane hidden while it is True, and ShowPane
    ''' clears it.
    ''' </summary>
    Public blnTaskPaneClosed As Boolean = False

    ''' <summary>
    ''' The wrapped Explorer. Assigning it re-arms the menu build and, for version 12, the first-run
    ''' pane sizing, so an assignment made after events have started causes a fresh menu build.
    ''' </summary>
    Public Property Explorer() As Outlook.Explorer
        Get
            Explorer = m_objExpl
        End Get
        Set(ByVal objExpl As Outlook.Explorer)
            m_objExpl = objExpl
            m_blnStartup = True
            If g_OutlookVersion.Equals(12) Then m_blnOL2007RunOnce = True
        End Set
    End Property

    ''' <summary>
    ''' Identifier of this wrapper; its text is suffixed to command bar control strings and passed
    ''' to KillExpl on Close.
    ''' </summary>
    Public Property Key() As Integer
        Get
            Key = m_ID
        End Get
        Set(ByVal vNewValue As Integer)
            m_ID = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Plain accessor for the custom task pane attached to this Explorer; the pane is created by
    ''' the caller, not here.
    ''' </summary>
    Public Property TaskPane() As Office.Core.CustomTaskPane
        Get
            Return m_Pane
        End Get
        Set(ByVal Task_Pane As Office.Core.CustomTaskPane)
            m_Pane = Task_Pane
        End Set
    End Property

    ''' <summary>
    ''' The Explorer is attached later through the Explorer property, so a new instance handles no
    ''' Explorer events until that assignment.
    ''' </summary>
    Public Sub New()
        m_blnKilled = False
        Try
            m_objExpl = Nothing
        Catch e As Exception
            MsgBox("Error " & Err.Number & ": " & e.Message, MsgBoxStyle.Exclamation, "ExplorerWrap.New - " & _
                g_AppTitle)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the window gains focus. It refreshes the tracked folder, hides the pane in the
    ''' Outbox, refreshes the ribbon or menus, and rebinds the pane to the held mail. It reopens a
    ''' hidden pane only for a single selected mail in a non-empty mail folder. Each stage has its
    ''' own Try, so a failure in the pane work still lets the focus step run.
    ''' </summary>
    Private Sub m_objExpl_Activate() Handles m_objExpl.Activate
        Try
            logLineAdd("m_objExpl_Activate", 0)
            Try
                ' If the current folder cannot be cast to Folder, the handler leaves before any
                ' pane work, and m_objFolder keeps its previous value.
                m_objFolder = CType(m_objExpl.CurrentFolder, Outlook.Folder)
            Catch ex As Exception
                Err.Clear()
                logLineAdd("m_objExpl_Activate - Error1", 1000)
                Exit Sub
            End Try

            ' The Outbox is recognised by its description or by its name; in that folder the pane
            ' is hidden and nothing else is refreshed.
            If g_OutlookVersion >= 11 Then
                If (m_objExpl.CurrentFolder.Description = "Outbox folder" Or _
                    m_objExpl.CurrentFolder.Name = "Outbox") Then
                    Err.Clear()
                    If Not m_Pane Is Nothing Then m_Pane.Visible = False
                    Exit Sub
                End If
            End If

            ' From version 14 the ribbon is invalidated so its callbacks re-query state. Below
            ' that ExplorerMenuMake is called, which only builds menus while m_blnStartup is still
            ' set.
            If g_OutlookVersion >= 14 Then
                If Not m_Ribbon Is Nothing Then m_Ribbon.Invalidate()
            Else
                Call ExplorerMenuMake()
            End If

            ' Deactivate sets this flag before saving; it is reset here so later saves see the
            ' window as focused again.
            g_blnWindowLostFocus = False

            Try
                If g_OutlookVersion > 11 Then
                    If Not m_Pane Is Nothing Then
                        ' The control is released from its mail and re-initialised with m_objMail,
                        ' because Deactivate released the binding when focus left.
                        m_Control = CType(m_Pane.ContentControl, TaskPane)
                        If Not m_Control Is Nothing Then
                            m_Control.ReleaseMail()
                            m_Control.Init(Me.m_objMail, False)
                        End If
                    End If
                    ' Reopening is considered only for a mail folder with items and exactly one
                    ' selected item of the mail class.
                    If m_objFolder.DefaultItemType = Outlook.OlItemType.olMailItem And _
                        m_objFolder.Items.Count <> 0 Then
                        If m_objExpl.Selection.Count = 1 Then
                            If m_objExpl.Selection(1).class = OLMAIL Then
                                If Not m_Pane Is Nothing Then
                                    m_Control = CType(m_Pane.ContentControl, TaskPane)
                                    If Not m_Control Is Nothing Then
                                        'pane only to be shown when an e-mail is selected
                                        If m_Pane.Visible = False Then
                                            If m_Control.pnlExpand.Visible = False Then
                                                m_Pane.Visible = False
                                                blnTaskPaneClosed = True
                                            Else
                                                If CLng(GetSetting("zenrono", "0x5419356251", _
                                                            "ExplorerTPSize", "300")).Equals(0) Then
                                                    m_Pane.Visible = False
                                                    blnTaskPaneClosed = True
                                                Else
                                                    Call m_Control_ExpandToSize(CLng(GetSetting("zenrono", _
                                                        "0x5419356251", "ExplorerTPSize", "300")))
                                                    m_Pane.Visible = True
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Catch ex As Exception
                Err.Clear()
                logLineAdd("m_objExpl_Activate - Error2", 2000)
            End Try

            Try
                ' This step sits in its own Try, so it runs even when the pane block above failed;
                ' it passes False to SetFocusOnNotes on the notes view.
                If Not m_Pane Is Nothing Then
                    If Not m_Control Is Nothing Then
                        m_Control.htmlEmailNotes.SetFocusOnNotes(False)
                    End If
                End If
            Catch ex As Exception
                Err.Clear()
                logLineAdd("m_objExpl_Activate - Error3", 3000)
            End Try

        Catch ex As Exception
            Err.Clear()
            logLineAdd("m_objExpl_Activate - Error4", 4000)
        End Try
    End Sub

    ''' <summary>
    ''' Defers the real work to a timer Tick, so a burst of selection events produces one update;
    ''' this sub is also called directly by SetCorrectItemSelection and gcmdEmailNote_Click.
    ''' </summary>
    Private Sub m_objExpl_SelectionChange() Handles m_objExpl.SelectionChange
        Try
            logLineAdd("m_objExpl_SelectionChange", 0)
            ' While an update is pending, further selection events are dropped; the pending Tick
            ' reads the selection as it is when it fires.
            If Not tmrSelectionChange Is Nothing Then Exit Sub

            tmrSelectionChange = New Timer
            ' Above version 12, after a folder switch the delay is 200 ms; otherwise it is 1 ms,
            ' so the update runs on the next pass of the message loop.
            tmrSelectionChange.Interval = IIf((g_OutlookVersion > 12) AndAlso (blnOL10FldSwitch), 200, 1)
            tmrSelectionChange.Start()
            logLineAdd("m_objExpl_SelectionChange", 1000)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Performs the deferred selection update. It saves and reloads the pane for a single selected
    ''' mail and sets caption and enabled state of the notes and respond buttons from whether a
    ''' linked note is found. Every exit passes through L1, which refreshes the ribbon and clears
    ''' the timer.
    ''' </summary>
    Private Sub tmrSelectionChange_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSelectionChange.Tick
        ' Stopped first so this Tick fires once per scheduled update.
        tmrSelectionChange.Stop()

        Dim objEmailNotes As New clsEmailNotes
        Dim strKey As String = ""
        Dim strDisplayButton As String = ""
        Dim blnDeletedItem As Boolean = False
        ExplorerMenuMake()

        logLineAdd("m_objExpl_SelectionChange", 0)
        On Error GoTo L2
        ' The Outbox checks below run with errors resumed, so a failing folder property falls
        ' through instead of jumping to the handler.
        On Error Resume Next

        ' Compares the current folder by reference with the store's default Outbox; the name
        ' checks below cover Outbox folders that are not the same object.
        If m_objExpl.CurrentFolder Is golApp.GetNamespace("MAPI").GetDefaultFolder( _
                Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderOutbox) Then
            Err.Clear()
            ' Clearing the timer on this early exit lets the next SelectionChange schedule another
            ' update.
            tmrSelectionChange = Nothing
            Exit Sub
        End If

        If g_OutlookVersion >= 11 Then
            If m_objExpl.CurrentFolder.Description = "Outbox folder" Or _
                    m_objExpl.CurrentFolder.Name = "Outbox" Then
                Err.Clear()
                tmrSelectionChange = Nothing
                Exit Sub
            End If

            If golApp.ActiveExplorer.CurrentFolder.Description = "Outbox folder" Or _
                    golApp.ActiveExplorer.CurrentFolder.Name = "Outbox" Then
                Err.Clear()
                tmrSelectionChange = Nothing
                Exit Sub
            End If
        End If

        If Err.Number <> 0 Then
            Err.Clear()
        End If

        If Err.Number <> 0 Then
            Err.Clear()
            On Error GoTo 0
            tmrSelectionChange = Nothing
            Exit Sub
        Else
            ' From here on, any error jumps to L2, which reports or ignores it and then resumes at
            ' L1 for cleanup.
            On Error GoTo L2
            ' NOTESBUTTON or NOTESBUTTONOL2003 means gcmdEmailNote was created, so every touch of
            ' that button below repeats this check and the version test.
            strDisplayButton = GetDisplaySetting()
            If golApp.ActiveExplorer.Selection.Count = 1 Then
                If m_objExpl.Selection(1).Class = OLMAIL Then
                    ' The previous mail reference is released and a collection is forced before
                    ' the new selection is bound, so at most one item is held.
                    If Not m_objMail Is Nothing Then
                        'release the previous mail item before taking the new selection
                        m_objMail = Nothing
                        System.GC.Collect()
                    End If
                    On Error Resume Next
                    ' Reading EntryID under Resume Next detects a selection whose properties
                    ' cannot be read; in that case the pane is reloaded with Nothing and the
                    ' deleted-item flag set.
                    Dim strNewEntryID As String = m_objExpl.Selection(1).entryid
                    If Err.Number <> 0 Then
                        Err.Clear()
                        'current selection is not a mailitem (eg a task/sent item)
                        blnDeletedItem = True
                        m_objMail = Nothing
                    Else
                        m_objMail = CType(m_objExpl.Selection(1), Outlook.MailItem)
                    End If

                    On Error GoTo L2

                    If Not m_Pane Is Nothing Then
                        ' On the first-run pass the stored pane width is read, default "300"; it
                        ' is applied after the reload below.
                        If m_blnOL2007RunOnce Then
                            m_lngTPSize = CLng(GetSetting("zenrono", "0x5419356251", _
                                        "ExplorerTPSize", "300"))
                        End If

                        If blnTaskPaneClosed Then m_Pane.Visible = False Else _
                            m_Pane.Visible = True

                        m_Control = CType(m_Pane.ContentControl, TaskPane)
                        If Not m_Control Is Nothing Then
                            If Not m_objMail Is Nothing Then
                                ' When the selected mail is the one recorded at the last reload
                                ' and its note has not changed, save and reload are skipped and
                                ' control goes straight to L1. For example, a second selection
                                ' event for the same message does not reload the pane.
                                If m_objMail.EntryID.Equals(m_strEmailEIDPromptAutoLink) And _
                                        Not m_Control.NoteChanged Then
                                    GoTo L1
                                End If
                            End If
                            ' The current note is saved before ReLoad binds the control to the
                            ' newly selected mail, so edits to the previous note are kept.
                            m_Control.Save()
                            m_Control.htmlEmailNotes.SetFocus = False
                            m_Control.ReLoad(Me.m_objMail, blnDeletedItem)
                            ' First-run sizing: a stored width of 0 contracts the pane; any other
                            ' value, such as 300, goes to m_Control_ExpandToSize. The flag is then
                            ' cleared so this happens once.
                            If m_blnOL2007RunOnce Then
                                If m_lngTPSize.Equals(0) Then
                                    Call m_Control_ContractClicked()
                                Else
                                    Call m_Control_ExpandToSize(m_lngTPSize)
                                End If
                                m_blnOL2007RunOnce = False
                            End If
                            ' When the recorded value is the literal marker "RLNC", it is replaced
                            ' by the current EntryID and the button updates below are skipped.
                            If m_strEmailEIDPromptAutoLink.Equals("RLNC") Then
                                m_strEmailEIDPromptAutoLink = m_objMail.EntryID
                                GoTo L1
                            End If
                            ' Recording the EntryID lets the check at the start of this block
                            ' recognise a repeat selection of the same mail.
                            m_strEmailEIDPromptAutoLink = m_objMail.EntryID
                        End If
                        m_blnOL2007RunOnce = False
                    End If
                Else
                    ' A single item that is not of the mail class hides the pane and disables the
                    ' respond popup.
                    If Not m_Pane Is Nothing Then m_Pane.Visible = False
                    'same processing for ol 2007+ as OL2003 as task pane is a pane
                    If strDisplayButton.Equals("NOTESBUTTON") Or _
                            strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                        If g_OutlookVersion < 14 Then
                            gcmdEmailNote.Enabled = False
                        End If
                    End If
                    If g_OutlookVersion < 14 Then
                        cbrpopENRepFor.Enabled = False
                    End If
                End If    'a message class object has been selected

                ' Reached for both single-selection branches, so the notes button is re-enabled
                ' after any single selection.
                If strDisplayButton.Equals("NOTESBUTTON") Or _
                    strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                    If g_OutlookVersion < 14 Then
                        gcmdEmailNote.Enabled = True
                    End If
                End If

                ' NoteExists splits two paths: this branch looks for an existing note first and
                ' tries auto-linking only for recent received mail; the Else branch below always
                ' searches with the auto-link setting.
                If NoteExists(ClickedFrom.Explorer, Nothing) Then
                    ' Without a bound mail there is nothing to search for, so the update ends at
                    ' L1.
                    If m_objMail Is Nothing Then GoTo L1
                    ' First search with auto-linking off: it only finds a note already linked to
                    ' this mail.
                    objEmailNotes.Find(m_objMail, False, True, "")
                    If objEmailNotes.Found Then
                        If strDisplayButton.Equals("NOTESBUTTON") Or _
                            strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                            If g_OutlookVersion < 14 Then
                                gcmdEmailNote.Caption = "View N&otes"
                                gcmdEmailNote.TooltipText = "View Email Notes"
                            End If
                        End If
                        'check through first if non-application email
                        If IsReceivedMail(golApp.ActiveExplorer.Selection(1)) Or _
                                IsSentMail(golApp.ActiveExplorer.Selection(1)) Then
                            If g_OutlookVersion < 14 Then
                                cbrpopENRepFor.Enabled = True
                            End If
                        Else
                            If g_OutlookVersion < 14 Then
                                cbrpopENRepFor.Enabled = False
                            End If
                        End If
                    Else
                        ' Auto-linking is retried only for received mail newer than five days. For
                        ' example, with today's date, a mail received three days ago qualifies,
                        ' and one received six days ago falls to the Else branch, which still
                        ' shows View Notes.
                        If IsReceivedMail(m_objMail) And _
                            Date.Today.AddDays(-5) < m_objMail.ReceivedTime Then
                            ' The link left by the first search is removed and a fresh
                            ' clsEmailNotes is used, so the second Find starts without state from
                            ' the first.
                            objEmailNotes.RemoveLinkToNote()
                            objEmailNotes = Nothing
                            objEmailNotes = New clsEmailNotes
                            objEmailNotes.Find(m_objMail, GetAutoLinkSetting, True, "")
                            If objEmailNotes.Found Then
                                If strDisplayButton.Equals("NOTESBUTTON") Or _
                                    strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                                    If g_OutlookVersion < 14 Then
                                        gcmdEmailNote.Caption = "View N&otes"
                                        gcmdEmailNote.TooltipText = "View Email Notes"
                                    End If
                                End If
                                'check through first if non-application email
                                If IsReceivedMail(golApp.ActiveExplorer.Selection(1)) Or _
                                        IsSentMail(golApp.ActiveExplorer.Selection(1)) Then
                                    If g_OutlookVersion < 14 Then
                                        cbrpopENRepFor.Enabled = True
                                    End If
                                Else
                                    If g_OutlookVersion < 14 Then
                                        cbrpopENRepFor.Enabled = False
                                    End If
                                End If
                            Else
                                ' No note even after auto-linking, so the button offers to add one
                                ' and responding with notes stays disabled.
                                If strDisplayButton.Equals("NOTESBUTTON") Or _
                                strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                                    If g_OutlookVersion < 14 Then
                                        gcmdEmailNote.Caption = "Add N&otes"
                                        gcmdEmailNote.TooltipText = "Add Notes to Email"
                                    End If
                                End If

                                If g_OutlookVersion < 14 Then
                                    cbrpopENRepFor.Enabled = False
                                End If
                            End If
                        Else
                            If strDisplayButton.Equals("NOTESBUTTON") Or _
                            strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                                If g_OutlookVersion < 14 Then
                                    gcmdEmailNote.Caption = "View N&otes"
                                    gcmdEmailNote.TooltipText = "View Email Notes"
                                End If
                            End If
                            'check through first if non-application email
                            If IsReceivedMail(golApp.ActiveExplorer.Selection(1)) Or _
                                    IsSentMail(golApp.ActiveExplorer.Selection(1)) Then
                                If g_OutlookVersion < 14 Then
                                    cbrpopENRepFor.Enabled = True
                                End If
                            Else
                                If g_OutlookVersion < 14 Then
                                    cbrpopENRepFor.Enabled = False
                                End If
                            End If
                        End If
                    End If
                Else 'no enotes location set at all
                    ' Searches with the stored auto-link setting, so a matching note may be linked
                    ' during this call.
                    objEmailNotes.Find(m_objMail, GetAutoLinkSetting, True, "")
                    If objEmailNotes.Found Then
                        ' The pane was loaded before the link was made: it shows the linked note.
                        If Not m_Control Is Nothing Then m_Control.Init(m_objMail, False)
                        If strDisplayButton.Equals("NOTESBUTTON") Or _
                        strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                            If g_OutlookVersion < 14 Then
                                gcmdEmailNote.Caption = "View N&otes"
                                gcmdEmailNote.TooltipText = "View Email Notes"
                            End If
                        End If
                        'check through first if non-application email
                        If IsReceivedMail(golApp.ActiveExplorer.Selection(1)) Or _
                                IsSentMail(golApp.ActiveExplorer.Selection(1)) Then
                            If g_OutlookVersion < 14 Then
                                cbrpopENRepFor.Enabled = True
                            End If
                        Else
                            If g_OutlookVersion < 14 Then
                                cbrpopENRepFor.Enabled = False
                            End If
                        End If
                    Else
                        If strDisplayButton.Equals("NOTESBUTTON") Or _
                        strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                            If g_OutlookVersion < 14 Then
                                gcmdEmailNote.Caption = "Add N&otes"
                                gcmdEmailNote.TooltipText = "Add Notes to Email"
                            End If
                        End If
                        If g_OutlookVersion < 14 Then
                            cbrpopENRepFor.Enabled = False
                        End If
                    End If
                End If
            Else
                If Not m_Pane Is Nothing Then
                    m_Pane.Visible = False
                End If
                If strDisplayButton.Equals("NOTESBUTTON") Or _
                        strDisplayButton.Equals("NOTESBUTTONOL2003") Then
                    If g_OutlookVersion < 14 Then
                        gcmdEmailNote.Enabled = False
                    End If
                End If
                If g_OutlookVersion < 14 Then
                    cbrpopENRepFor.Enabled = False
                End If
            End If
        End If 'no errors were found
' Common exit for every completed path, including errors resumed from L3. It refreshes the ribbon
' from version 14, clears the folder-switch flag so the next delay is short again, and frees the
' timer so new selections are scheduled.
L1:
        If g_OutlookVersion >= 14 Then
            If Not IsNothing(m_ERibbon) Then
                If Not m_ERibbon Is Nothing Then
                    m_ERibbon.Invalidate()
                End If
            End If
        End If
        On Error GoTo 0
        objEmailNotes = Nothing
        blnOL10FldSwitch = False
        tmrSelectionChange = Nothing
        System.GC.Collect()
        Exit Sub

' Error handler for the work above; after logging, it either ignores the error or shows it, and
' then always resumes at L1 through L3.
L2:
        logLineAdd("m_objExpl_SelectionChange_Error", 10000)
        Select Case Err.Number
            ' Errors with these numbers are ignored without a message.
            Case 430, 13, 459, 91, 424, -2147467259
                'Unable to cast COM object of type 'Microsoft.Office.Interop.Outlook.ApplicationClass' 
                'to interface type 'Microsoft.Office.Interop.Outlook.Explorer'. This operation failed 
                'because the QueryInterface call on the COM component for the interface with IID 
                '{00063006-0000-0000-C000-000000000046} failed due to the following error: 
                'The RPC server is unavailable. (Exception from HRESULT: 0x800706BA). 
            Case Else
                ' These Outlook error texts occur while the Explorer closes or the item is
                ' deleted, so they are ignored rather than shown.
                If Err.Description = "The Explorer has been closed and cannot be used " & _
                        "for further operations. Review your code and restart Outlook." Then
                    GoTo L3
                ElseIf Err.Description = "The operation failed." Then
                    'console file being closed down
                    GoTo L3
                ElseIf Err.Description = "Array index out of bounds." Then
                    GoTo L3
                ElseIf Err.Description.Contains("The operation cannot be performed " & _
                    "because the object has been deleted.") Then
                    GoTo L3
                ElseIf (Err.Number.Equals(91) OrElse Err.Description.Equals( _
                        "Object reference not set to an instance of an object.")) AndAlso _
                        strDisplayButton.Equals("NOTESBUTTON") AndAlso gcmdEmailNote Is Nothing Then
                    GoTo L3
                End If
                logLineAdd("clsEsxplWrap_m_objExpl_SelectionChange", 1000)
                MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Exclamation, _
                    "clsExplWrap_m_objExpl_SelectionChange - " & g_AppTitle)
        End Select
' Clears the error and resumes at L1, so the timer is always released even after an error.
L3:
        Err.Clear()
        Resume L1
    End Sub

    ''' <summary>
    ''' Shows the pane and clears the closed flag, so the next selection update keeps it visible;
    ''' m_Pane must already be set.
    ''' </summary>
    Public Sub ShowPane()
        m_Pane.Visible = True
        blnTaskPaneClosed = False
    End Sub

    ''' <summary>
    ''' Runs the menu build with all errors suppressed; it builds only while m_blnStartup is still
    ''' set.
    ''' </summary>
    Public Function InitButton() As Boolean
        On Error Resume Next
        ExplorerMenuMake()
    End Function

    ''' <summary>
    ''' Below version 14, and only while m_blnStartup is set, it finds or creates the toolbar, adds
    ''' its buttons and popups, and adds a product submenu under Tools. It then applies folder-based
    ''' visibility through ShowToolBar. The startup flag is cleared afterwards even if the build
    ''' failed, so a failed build is not retried until Explorer is assigned again.
    ''' </summary>
    Private Sub ExplorerMenuMake()
        Dim strPath As String = ""
        Dim strKey As String

        If g_OutlookVersion < 14 Then 'until the office xp ribbon is developed
            If m_blnStartup Then
                Try
                    Dim int As Integer
                    Dim tbs As Microsoft.Office.Core.MsoButtonStyle = Microsoft.Office.Core.MsoButtonStyle.msoButtonCaption
                    Dim tcbrCommandbarsMaker As New clsCommandBarsMaker
                    strKey = Me.Key.ToString
                    Dim pop As Office.Core.CommandBarPopup
                    Dim menuNew As Office.Core.CommandBarPopup

                    m_cbrBar = Nothing
                    ' Command bars are indexed from 1; the first bar whose name matches is reused,
                    ' so reopening an Explorer does not add a duplicate toolbar.
                    For int = 1 To m_objExpl.CommandBars.Count
                        If m_objExpl.CommandBars(int).Name = "EmailNotes for Outlook" Then
                            m_cbrBar = m_objExpl.CommandBars(int)
                            Exit For
                        End If
                    Next int

                    'create toolbar if it doesn't already exist
                    If m_cbrBar Is Nothing Then
                        m_cbrBar = tcbrCommandbarsMaker.NewBar(m_objExpl.CommandBars, "EmailNotes for Outlook", True, True)
                    End If

                    'N - EmailNotes Button
                    strPath = GetDisplaySetting()
                    ' The notes button is created only for these display settings, which is why
                    ' other code guards every use of gcmdEmailNote with the same test.
                    If strPath.Equals("NOTESBUTTON") Or _
                        strPath.Equals("NOTESBUTTONOL2003") Then
                        gcmdEmailNote = tcbrCommandbarsMaker.NewButton(m_cbrBar, "Add N&otes", _
                            "Add Notes" & strKey, True, g_strProgID, tbs, False, "Add Email Notes", True)
                        With gcmdEmailNote
                            .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                            .FaceId = 2056
                        End With
                    End If

                    'S - Search Notes
                    If g_OutlookVersion > 11 Then
                        gcmdSearchNotes = tcbrCommandbarsMaker.NewButton(m_cbrBar, "Search Notes", _
                            "Search Notes" & strKey, True, g_strProgID, tbs, False, "Search Email Notes", True)
                        With gcmdSearchNotes
                            .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                            .FaceId = 172
                        End With
                    End If


                    '"Respond with Notes" - EmailNotes More
                    ''''''''''''''''''''''''''''''''''''''''
                    cbrpopENRepFor = tcbrCommandbarsMaker.NewMenu(m_cbrBar, "Respond with Notes", _
                        "Respond with Notes" & strKey, True, g_strProgID, True, _
                    "Respond with Notes", True, 0)

                    If Not cbrpopENRepFor Is Nothing Then

                        ' Reply
                        '''''''
                        CBB_ENReply = tcbrCommandbarsMaker.NewButton(cbrpopENRepFor.CommandBar, "&Reply with Notes", _
                            "Reply with Notes" & strKey, True, g_strProgID, tbs, False, "Reply with Notes", True)
                        With CBB_ENReply
                            .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                            .FaceId = 354
                        End With

                        'ReplyToAll
                        '''''''''''
                        CBB_ENReplyToAll = tcbrCommandbarsMaker.NewButton(cbrpopENRepFor.CommandBar, "Reply To &All with Notes", _
                            "Reply To All with Notes" & strKey, True, g_strProgID, tbs, False, "Reply To All with Notes ", True)
                        With CBB_ENReplyToAll
                            .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                            .FaceId = 355
                        End With

                        ' Forward
                        '''''''''
                        CBB_ENForward = tcbrCommandbarsMaker.NewButton(cbrpopENRepFor.CommandBar, "&Forward with Notes", _
                            "Forward with Notes" & strKey, True, g_strProgID, tbs, False, "Forward with Notes", True)
                        With CBB_ENForward
                            .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                            .FaceId = 356
                        End With
                    End If

                    'Help
                    gcmdEmailNoteHelp = tcbrCommandbarsMaker.NewButton(m_cbrBar, "&Help", "Help" & strKey, True, _
                        g_strProgID, tbs, False, "Help for " & g_AppTitle, True)
                    With gcmdEmailNoteHelp
                        .Style = Office.Core.MsoButtonStyle.msoButtonIconAndCaption
                        .FaceId = 49
                    End With

                    'EmailNotes More - "More"
                    cbrpopENMore = tcbrCommandbarsMaker.NewMenu(m_cbrBar, "&More", "More" & strKey, _
                        True, g_strProgID, True, "More Options for EmailNotes", True, 0)
                    If Not cbrpopENMore Is Nothing Then
                        'Add EmailNotes to View
                        CBB_ENApplyView = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Add EmailNotes to this View", "Add EmailNotes to this View2" & strKey, True, _
                            g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Add EmailNotes to this View", True)

                        'Settings...
                        CBB_ENSettings = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Settings...", "Settings...2" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, "Settings...", True)

                        'Check for Updates...
                        CBB_ENCheck4Updates = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Check for Updates...", "Check for Updates...2" & strKey, True, _
                            g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, _
                            "Check for Updates...", True)

                        '================================================================================

                        'Buy
                        CBB_ENBuyEmailNotes = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Buy " & g_AppTitle, "Buy2" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Buy " & g_AppTitle, True)

                        'Register (m_blnStartupLicense tested in button code)
                        CBB_ENRegisterEmailNotes = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                                       "Register " & g_AppTitle, "Register2" & strKey, True, _
                                       g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, _
                                       True, "Register " & g_AppTitle, True)
                        '================================================================================

                        'Support
                        CBB_ENSupport = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Contact Support", "Contact Support2" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Contact Support", True)

                        'Help
                        CBB_ENHelp = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "Help", "Help3" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Help", True)

                        'About EmailNotes
                        CBB_About_EmailNotes = tcbrCommandbarsMaker.NewButton(cbrpopENMore.CommandBar, _
                            "About EmailNotes", "About EmailNotes2" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, _
                            "About EmailNotes", True)

                    End If

                    'Tools menu
                    Dim controlTools As CommandBarControl
                    Dim popupMain As CommandBarPopup
                    Try
                        ' The Help control is looked up only to position a new Tools menu before
                        ' it when no Tools menu exists.
                        controlTools = m_objExpl.CommandBars("Menu Bar").Controls("Help")
                    Catch e As Exception
                        Err.Clear()
                    End Try
                    Try
                        popupMain = CType(m_objExpl.CommandBars("Menu Bar").Controls("&Tools"), CommandBarPopup)
                    Catch e As Exception
                        Err.Clear()
                    End Try
                    ' Without a Tools popup, one is created at Help's index, or at the last
                    ' position when Help is absent. For example, with Help at index 7 the new
                    ' Tools menu is inserted at 7, ahead of Help.
                    If Not (Err.Number = 0) Or popupMain Is Nothing Then
                        If controlTools Is Nothing Then
                            popupMain = tcbrCommandbarsMaker.NewMenu(m_objExpl.CommandBars("Menu Bar"), "&Tools", _
                                "", False, g_strProgID, False, "", True, m_objExpl.CommandBars("Menu Bar").Controls.Count)
                        Else
                            popupMain = tcbrCommandbarsMaker.NewMenu(m_objExpl.CommandBars("Menu Bar"), "&Tools", _
                                "", False, g_strProgID, False, "", True, controlTools.Index)
                        End If
                    End If
                    ' The caption is forced to "&Tools" so later lookups of "&Tools" find this
                    ' menu.
                    If popupMain.Caption <> "&Tools" Then
                        popupMain.Caption = "&Tools"
                    End If

                    'sub menu shared by all of our products
                    Try
                        ' The shared submenu is looked up by caption; if the lookup throws, a new
                        ' submenu is created in the Catch, and the product submenu is added
                        ' beneath it.
                        pop = CType(popupMain.Controls("Veldebex"), CommandBarPopup)
                    Catch e As Exception
                        If Err.Number <> 0 Then
                            If pop Is Nothing Then
                                pop = tcbrCommandbarsMaker.NewMenu(popupMain.CommandBar, "Veldebex", "Veldebex" & strKey, True, _
                                    g_strProgID, False, "", True, 0)
                            End If
                            Err.Clear()
                        End If
                    End Try
                    menuNew = tcbrCommandbarsMaker.NewMenu(pop.CommandBar, _
                                        g_AppTitle, _
                                        g_AppTitle & strKey, True, g_strProgID, False, "", True, 0)
                    If Not menuNew Is Nothing Then
                        gcmdTools_ApplyView = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Add EmailNotes to this View", "Add EmailNotes to this View" & strKey, True, _
                            g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Add EmailNotes to this View", True)

                        'Settings...
                        gcmdTools_Settings = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Settings...", "Settings..." & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, "Settings...", True)

                        'Check for Updates...
                        gcmdTools_CheckUpdate = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Check for Updates...", "Check for Updates..." & strKey, True, _
                            g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, _
                            "Check for Updates...", True)

                        '================================================================================

                        'Buy
                        gcmdTools_BuyNow = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Buy " & g_AppTitle, "Buy" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, "Buy " & _
                            g_AppTitle, True)

                        ' Register (CBB_blnStartupLicense tested in button code)
                        gcmdTools_Register = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                                       "Register " & g_AppTitle, "Register" & strKey, True, _
                                       g_strProgID, Office.Core.MsoButtonStyle.msoButtonIconAndCaption, _
                                       True, "Register " & g_AppTitle, True)
                        '================================================================================

                        'Support
                        gcmdTools_Support = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Contact Support", "Contact Support" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Contact Support", True)

                        'Help
                        gcmdTools_Help = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "Help", "Help2" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, False, _
                            "Help", True)

                        'About EmailNotes
                        gcmdTools_About = tcbrCommandbarsMaker.NewButton(menuNew.CommandBar, _
                            "About EmailNotes", "About EmailNotes" & strKey, True, g_strProgID, _
                            Office.Core.MsoButtonStyle.msoButtonIconAndCaption, True, _
                            "About EmailNotes", True)
                    End If
                    ' Applies folder-based visibility to the controls just created.
                    Call ShowToolBar()
                    tbs = Office.Core.MsoButtonStyle.msoButtonAutomatic
                    tcbrCommandbarsMaker = Nothing
                Catch ex As Exception
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                        vbExclamation + vbOKOnly, "clsExplWrap.ExplorerMenuMake - " & g_AppTitle)
                    Err.Clear()
                End Try
            End If

            ' Cleared outside the Try, so a failed build is not retried on later Activate or Tick
            ' calls.
            m_blnStartup = False
        End If
    End Sub

    ''' <summary>
    ''' Sets toolbar and button visibility for the current folder's item type. From version 14 it
    ''' only hides the command bar. Contact folders fall in an empty Case, so the toolbar keeps
    ''' whatever visibility it had before.
    ''' </summary>
    Public Sub SetToolbarUserSettings()
        Dim strPath As String = ""
        If g_OutlookVersion >= 14 Then
            m_cbrBar.Visible = False
            Exit Sub
        End If
        gcmdEmailNoteHelp.Visible = True
        gcmdTools_ApplyView.Visible = True
        gcmdTools_Settings.Visible = True
        gcmdTools_CheckUpdate.Visible = True
        gcmdTools_BuyNow.Visible = True
        gcmdTools_Register.Visible = True
        gcmdTools_Support.Visible = True
        gcmdTools_Help.Visible = True
        gcmdTools_About.Visible = True

        If g_OutlookVersion > 11 Then
            gcmdSearchNotes.Visible = False
        End If

        strPath = GetDisplaySetting()

        ' Mail and post folders show the bar, the notes and search buttons, and enable Add to
        ' View; every other type except contacts hides them.
        Select Case m_objExpl.CurrentFolder.DefaultItemType
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                m_cbrBar.Visible = True
                If strPath.Equals("NOTESBUTTON") Or strPath.Equals("NOTESBUTTONOL2003") Then
                    gcmdEmailNote.Caption = "Add N&otes"
                    gcmdEmailNote.Visible = True
                End If

                If g_OutlookVersion > 11 Then
                    gcmdSearchNotes.Visible = True
                End If
                CBB_ENApplyView.Enabled = True
            Case Outlook.OlItemType.olContactItem
            Case Else
                m_cbrBar.Visible = False
                CBB_ENApplyView.Enabled = False

                If strPath.Equals("NOTESBUTTON") Or strPath.Equals("NOTESBUTTONOL2003") Then
                    gcmdEmailNote.Visible = False
                End If

                If g_OutlookVersion > 11 Then
                    gcmdSearchNotes.Visible = False
                End If

                m_cbrBar.Visible = False

        End Select
    End Sub

    ''' <summary>
    ''' Runs the teardown once: it unregisters this wrapper through KillExpl, drops every command
    ''' bar reference, deletes the task pane and then clears remaining objects.
    ''' </summary>
    Private Sub m_objExpl_Close() Handles m_objExpl.Close
        If m_blnKilled Then
            Exit Sub
        Else
            m_blnKilled = True
            ' KillExpl receives the key before the references are released.
            KillExpl(m_ID)
            If Not (m_objExpl Is Nothing) Then
                m_objExpl = Nothing
                m_cbrBar = Nothing
                gcmdEmailNoteHelp = Nothing
                gcmdEmailNote = Nothing
                gcmdSearchNotes = Nothing
                cbrpopENMore = Nothing
                CBB_ENApplyView = Nothing
                cbrpopENRepFor = Nothing

                CBB_ENReply = Nothing
                CBB_ENReplyToAll = Nothing
                CBB_ENForward = Nothing

                'Tools
                gcmdTools_ApplyView = Nothing
                gcmdTools_Settings = Nothing
                gcmdTools_CheckUpdate = Nothing
                gcmdTools_BuyNow = Nothing
                gcmdTools_Register = Nothing
                gcmdTools_Support = Nothing
                gcmdTools_Help = Nothing
                gcmdTools_About = Nothing
                m_pop = Nothing

                ' Deleting the pane removes it from the window before the reference is dropped.
                If Not m_Pane Is Nothing Then
                    m_Pane.Delete()
                End If

                m_Pane = Nothing
                m_Control = Nothing

            End If
            ClearObjects()
        End If
    End Sub

    ''' <summary>
    ''' Releases command bar and mail references with errors ignored; it is called at the end of
    ''' Close and may be called when the application shuts down.
    ''' </summary>
    Public Sub ClearObjects()
        'General attempt to overcome the RPC error encounterted before version 2.0.5755.3138
        On Error Resume Next

        'Called when the explorer and if outlook is closed
        m_cbrBar = Nothing
        gcmdEmailNote = Nothing
        gcmdSearchNotes = Nothing
        gcmdEmailNoteHelp = Nothing
        cbrpopENMore = Nothing
        CBB_ENApplyView = Nothing
        CBB_ENSettings = Nothing
        CBB_ENCheck4Updates = Nothing
        CBB_ENBuyEmailNotes = Nothing
        CBB_ENRegisterEmailNotes = Nothing
        CBB_ENSupport = Nothing
        CBB_ENHelp = Nothing
        CBB_About_EmailNotes = Nothing
        m_pop = Nothing
        cbrpopENRepFor = Nothing
        CBB_ENReply = Nothing
        CBB_ENReplyToAll = Nothing
        CBB_ENForward = Nothing
        m_objMail = Nothing

        If Err.Number <> 0 Then Err.Clear()
    End Sub

    ''' <summary>
    ''' Shows the About dialog modally, then calls DisplayDeactivationEmailNoNetConnection in a
    ''' separate Try, so that call runs even if the dialog failed.
    ''' </summary>
    Private Sub gcmdTools_About_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_About.Click
        Dim frmA As frmAbout
        Try
            frmA = New frmAbout
            With Me
                frmA.ShowDialog()
            End With
        Catch e As Exception
            Err.Clear()
        Finally
            frmA = Nothing
        End Try

        Try
            DisplayDeactivationEmailNoNetConnection()
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub gcmdTools_Settings_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_Settings.Click
        ' The Settings dialog opens only when LicenseCheckAndDisplay returns True; the More menu's
        ' Settings button has no such check.
        If Not LicenseCheckAndDisplay() Then Exit Sub

        Dim frmSet As New frmSettings
        With Me
            frmSet.ShowDialog()
        End With
        frmSet = Nothing
    End Sub

    Private Sub gcmdTools_CheckUpdate_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_CheckUpdate.Click
        ' Pending window messages are processed before the modal confirmation dialog opens.
        System.Windows.Forms.Application.DoEvents()
        Dim frmConUp As frmConfirmCheckUpdate
        frmConUp = New frmConfirmCheckUpdate
        With Me
            frmConUp.ShowDialog()
        End With
        frmConUp = Nothing
    End Sub

    ''' <summary>
    ''' Opens the order page in the browser through OpenURL.
    ''' </summary>
    Private Sub gcmdTools_BuyNow_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_BuyNow.Click
        'Open the order page
        OpenURL("http://www.vendor.example/sr/en2/order.asp")
    End Sub

    ''' <summary>
    ''' Shows the activation dialog modally; Finally closes the form, then
    ''' DisplayDeactivationEmailNoNetConnection runs in its own Try.
    ''' </summary>
    Private Sub gcmdTools_Register_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
               Handles gcmdTools_Register.Click
        Dim frmAct As frmActivate
        Try
            frmAct = New frmActivate
            With Me
                frmAct.ShowDialog()
            End With
        Catch e As Exception
            Err.Clear()
        Finally
            frmAct.Close()
            frmAct = Nothing
        End Try

        Try
            DisplayDeactivationEmailNoNetConnection()
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub gcmdTools_Support_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_Support.Click
        ContactSupportHTML()
    End Sub

    Private Sub gcmdTools_Help_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles gcmdTools_Help.Click
        ' ShowHelp receives the application's parent object.
        ShowHelp(golApp.Parent)
    End Sub

    ''' <summary>
    ''' Schedules a selection update by calling the SelectionChange handler directly; if an update
    ''' is already pending, the call has no effect.
    ''' </summary>
    Public Sub SetCorrectItemSelection()
        'kludge here to get the screeen to refresh InitExpl doesn't seem to be working
        On Error Resume Next

        'added for initial call to set the situation right
        Call m_objExpl_SelectionChange()
    End Sub

    ''' <summary>
    ''' Saves the pane's note, runs the notes action for the selected item, rebinds m_objMail to the
    ''' current selection, and schedules a selection update so captions and pane content are
    ''' refreshed.
    ''' </summary>
    Private Sub gcmdEmailNote_Click(ByVal Ctrl As CommandBarButton, _
            ByRef CancelDefault As Boolean) Handles gcmdEmailNote.Click
        Try
            logLineAdd("clsExplorerWrap_gcmdEmailNote_Click", 0)
            'Save my data 
            If Not m_Pane Is Nothing Then
                ' Saving before EmailNotesButtonClicked keeps unsaved pane edits from being lost
                ' when the notes action runs.
                m_Control = CType(m_Pane.ContentControl, TaskPane)
                m_Control.Save()
            End If
            'Email_Notes at selected item
            Call EmailNotesButtonClicked(ClickedFrom.Explorer, False)
            'Reset my data appropriatly 
            Try
                If Not m_objMail Is Nothing Then
                    m_objMail = Nothing
                    System.GC.Collect()
                End If
                ' If the selection is not a mail item the cast fails; the message is shown, and
                ' the refresh below still runs.
                m_objMail = CType(m_objExpl.Selection(1), Outlook.MailItem)

            Catch ex As Exception
                MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Exclamation, _
                    "ExplorerWrap.gcmdEmailNote_Click - " & g_AppTitle)
            End Try
            Call m_objExpl_SelectionChange()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Opens the search screen with an empty search string.
    ''' </summary>
    Private Sub gcmdSearchNotes_Click(ByVal Ctrl As CommandBarButton, _
        ByRef CancelDefault As Boolean) Handles gcmdSearchNotes.Click

        Try
            logLineAdd("clsExplorerWrap_gcmdEmailNote_Click", 0)
            OpenSearchScreen("")
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Private Sub gcmdEmailNoteHelp_Click(ByVal Ctrl As CommandBarButton, _
            ByRef CancelDefault As Boolean) Handles gcmdEmailNoteHelp.Click
        Try
            logLineAdd("clsExplorerWrap_gcmdEmailNoteHelp_Click", 0)
            ShowHelp(golApp.Parent)
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub CBB_About_EmailNotes_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
    Handles CBB_About_EmailNotes.Click
        Dim frmA As frmAbout
        Try
            logLineAdd("clsExplorerWrap_CBB_About_EmailNotes_Click", 0)
            frmA = New frmAbout
            With Me
                frmA.ShowDialog()
            End With
        Catch e As Exception
            Err.Clear()
        Finally
            frmA = Nothing
        End Try

        Try
            DisplayDeactivationEmailNoNetConnection()
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' On versions above 9 calls ViewDriver to add the notes to the current view; any error is
    ''' cleared silently.
    ''' </summary>
    Private Sub CBB_ENApplyView_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENApplyView.Click
        Try
            logLineAdd("clsExplorerWrap_CBB_ENApplyView_Click", 0)
            'error is 32 bit office 10
            If g_OutlookVersion > 9 Then
                Try
                Catch e As Exception
                    MessageBox.Show("EmailNotes could not be added to this View.", "EmailNotes View - " & g_AppTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Err.Clear()
                    Exit Sub
                End Try
                Call ViewDriver()
            End If
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub CBB_ENBuyEmailNotes_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENBuyEmailNotes.Click
        logLineAdd("clsExplorerWrap_CBB_ENBuyEmailNotes_Click", 0)
        ' Opens the order page in the browser, like the Tools menu Buy button.
        OpenURL("http://www.vendor.example/sr/en2/order.asp")
    End Sub

    Private Sub CBB_ENCheck4Updates_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENCheck4Updates.Click
        logLineAdd("clsExplorerWrap_CBB_ENCheck4Updates_Click", 0)
        System.Windows.Forms.Application.DoEvents()

        Dim frmConUp As frmConfirmCheckUpdate
        frmConUp = New frmConfirmCheckUpdate
        With Me
            frmConUp.ShowDialog()
        End With
        frmConUp = Nothing
    End Sub

    Private Sub CBB_ENHelp_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENHelp.Click
        logLineAdd("clsExplorerWrap_CBB_ENHelp_Click", 0)
        ShowHelp(golApp.Parent)
    End Sub

    ''' <summary>
    ''' Shows the activation dialog modally, then runs DisplayDeactivationEmailNoNetConnection;
    ''' every stage clears its own errors.
    ''' </summary>
    Private Sub CBB_ENRegisterEmailNotes_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENRegisterEmailNotes.Click
        Try
            Dim frmAct As frmActivate
            Try
                logLineAdd("clsCBB_ENRegisterEmailNotes_Click", 0)
                frmAct = New frmActivate
                With Me
                    frmAct.ShowDialog()
                End With
            Catch e As Exception
                Err.Clear()
            Finally
                frmAct = Nothing
            End Try
            Try
                DisplayDeactivationEmailNoNetConnection()
            Catch e As Exception
                Err.Clear()
            End Try
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub CBB_ENSettings_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENSettings.Click
        logLineAdd("clsExplorerWrap_CBB_ENSettings_Click", 0)
        Dim frmSet As New frmSettings
        With Me
            frmSet.ShowDialog()
        End With
        frmSet = Nothing
    End Sub

    Private Sub CBB_ENSupport_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENSupport.Click
        'Open the support e-mail
        Try
            logLineAdd("clsExplorerWrap_CBB_ENSupport_Click", 0)
            ContactSupportHTML()
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Replies with notes to the active Explorer's first selected item, only when
    ''' IsSelectedItemEmail accepts it; 1 selects reply mode in RespondUsingNotes.
    ''' </summary>
    Private Sub CBB_ENReply_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
    Handles CBB_ENReply.Click
        Try
            logLineAdd("clsExplWrap_CBB_ENReply_Click", 0)

            Try
            Catch e As Exception
                MessageBox.Show("You can only use this tool from e-mails." & vbCrLf & vbCrLf & _
                         "Please select an e-mail first.", "EmailNotes Usage - " & _
                            g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Err.Clear()
                cbrpopENMore.Enabled = False
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) Then
                Call RespondUsingNotes(CType(golApp.ActiveExplorer.Selection(1), Outlook.MailItem), 1)
            End If

        Catch ex As Exception
            ' If the Explorer has already closed, the error is swallowed and the More popup is
            ' disabled; any other error is shown through MessageBox4Word.
            logLineAdd("CBB_ENReply_Click_Error", 10000)
            Select Case Err.Number
                Case Else
                    If Err.Description.Contains("The Explorer has been closed and cannot be used for further operations.") Then
                        Err.Clear()
                        cbrpopENMore.Enabled = False
                    Else
                        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "clsExplWrap.CBB_ENReply_Click - " & g_AppTitle)
                    End If
            End Select
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the Reply handler, with mode 2 for Reply To All.
    ''' </summary>
    Private Sub CBB_ENReplyToAll_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENReplyToAll.Click
        Try
            logLineAdd("clsExplWrap_CBB_ENReplyToAll_Click", 0)
            Try
            Catch e As Exception
                MessageBox.Show("You can only use this tool from e-mails." & vbCrLf & vbCrLf & _
                         "Please select an e-mail first.", "EmailNotes Usage - " & _
                            g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Err.Clear()
                cbrpopENMore.Enabled = False
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) Then
                Call RespondUsingNotes(CType(golApp.ActiveExplorer.Selection(1), Outlook.MailItem), 2)
            End If

        Catch ex As Exception
            logLineAdd("clsExplWrap_CBB_ENReplyToAll_Click_Error", 10000)
            Select Case Err.Number
                Case Else
                    If Err.Description.Contains("The Explorer has been closed and cannot be used for further operations.") Then
                        Err.Clear()
                        cbrpopENMore.Enabled = False
                    Else
                        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "clsExplWrap.CBB_ENReplyToAll_Click - " & g_AppTitle)
                    End If
            End Select
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the Reply handler, with mode 3 for Forward.
    ''' </summary>
    Private Sub CBB_ENForward_Click(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean) _
            Handles CBB_ENForward.Click
        Try
            logLineAdd("clsExplWrap_CBB_ENForward_Click", 0)
            Try
            Catch e As Exception
                MessageBox.Show("You can only use this tool from e-mails." & vbCrLf & vbCrLf & _
                         "Please select an e-mail first.", "EmailNotes Usage - " & _
                            g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Err.Clear()
                cbrpopENMore.Enabled = False
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) Then
                Call RespondUsingNotes(CType(golApp.ActiveExplorer.Selection(1), Outlook.MailItem), 3)
            End If
        Catch ex As Exception
            logLineAdd("clsExplWrap_CBB_ENForward_Click_Error", 10000)
            Select Case Err.Number
                Case Else
                    If Err.Description.Contains("The Explorer has been closed and cannot be used for further operations.") Then
                        Err.Clear()
                        cbrpopENMore.Enabled = False
                    Else
                        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "clsExplWrap.CBB_ENForward_Click - " & g_AppTitle)
                    End If
            End Select
            Err.Clear()
        End Try
    End Sub


    ''' <summary>
    ''' On a folder change it saves the pane's note, shows the pane only for a non-empty mail
    ''' folder, hides it in the Outbox, and otherwise reapplies toolbar visibility. It also sets the
    ''' flag that lengthens the next selection delay. Errors are resumed throughout, so a missing
    ''' pane does not stop the sub.
    ''' </summary>
    Private Sub m_objExpl_FolderSwitch() Handles m_objExpl.FolderSwitch
        blnOL10FldSwitch = True

        logLineAdd("ExplorerWrap_m_objExpl_FolderSwitch", 0)
        On Error Resume Next
        'Save outstanding notes if exist 
        m_objFolder = CType(m_objExpl.CurrentFolder, Outlook.Folder)
        If Not m_Pane Is Nothing Then
            'We only want to save if relevant.
            If Not m_Control Is Nothing Then
                m_Control.Save()
            End If
        End If

        ' The pane is shown only for mail folders with at least one item; Tick and Activate still
        ' decide later per selection.
        If m_objFolder.DefaultItemType = Outlook.OlItemType.olMailItem AndAlso _
                        m_objFolder.Items.Count <> 0 Then
            m_Pane.Visible = True
        Else
            m_Pane.Visible = False
        End If

        If g_OutlookVersion >= 11 Then
            If (m_objExpl.CurrentFolder.Description = "Outbox folder" Or _
                    m_objExpl.CurrentFolder.Name = "Outbox") Then
                Err.Clear()
                m_Pane.Visible = False
                Exit Sub
            End If

            If golApp.ActiveExplorer.CurrentFolder.Description = "Outbox folder" Or _
                    golApp.ActiveExplorer.CurrentFolder.Name = "Outbox" Then
                Err.Clear()
                m_Pane.Visible = False
                Exit Sub
            End If
        End If


        ' In the default Outbox only the ribbon is refreshed; other folders get ShowToolBar.
        If m_objExpl.CurrentFolder Is golApp.GetNamespace("MAPI").GetDefaultFolder( _
                Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderOutbox) Then
            If g_OutlookVersion >= 14 Then
                If Not m_ERibbon Is Nothing Then
                    m_ERibbon.Invalidate()
                End If
            End If
            Err.Clear()
        Else
            ShowToolBar()
        End If
    End Sub

    ''' <summary>
    ''' Gives outside code read and write access to the mail bound to this Explorer; setting it
    ''' replaces the item whose Reply, ReplyAll and Forward events are handled.
    ''' </summary>
    Public Property MailItem() As Outlook.MailItem
        Get
            logLineAdd("ExplorerWrap_MailItem", 0)
            MailItem = m_objMail
            logLineAdd("ExplorerWrap_MailItem", 1)
        End Get
        Set(ByVal objMail As Outlook.MailItem)
            logLineAdd("ExplorerWrap_MailItem", 0)
            m_objMail = objMail
        End Set
    End Property

    ''' <summary>
    ''' Hides the toolbar first and then shows it only for mail and post folders, so for contact
    ''' folders it stays hidden, unlike SetToolbarUserSettings. From version 14 it only hides the
    ''' command bar. All errors are swallowed.
    ''' </summary>
    Public Sub ShowToolBar()
        Dim strPath As String = ""
        Try
            logLineAdd("ExplorerWrap_ShowToolBar", 0)

            If g_OutlookVersion >= 14 Then
                m_cbrBar.Visible = False
                Exit Sub
            End If

            m_cbrBar.Visible = False
            strPath = GetDisplaySetting()
            If strPath.Equals("NOTESBUTTON") Or strPath.Equals("NOTESBUTTONOL2003") Then
                gcmdEmailNote.Visible = False
            End If

            gcmdEmailNoteHelp.Visible = True
            gcmdTools_ApplyView.Visible = True
            gcmdTools_Settings.Visible = True
            gcmdTools_CheckUpdate.Visible = True
            gcmdTools_BuyNow.Visible = True
            gcmdTools_Register.Visible = True
            gcmdTools_Support.Visible = True
            gcmdTools_Help.Visible = True
            gcmdTools_About.Visible = True

            If g_OutlookVersion > 11 Then
                gcmdSearchNotes.Visible = False
            End If

            Select Case m_objExpl.CurrentFolder.DefaultItemType
                Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                    m_cbrBar.Visible = True
                    If strPath.Equals("NOTESBUTTON") Or strPath.Equals("NOTESBUTTONOL2003") Then
                        gcmdEmailNote.Caption = "Add N&otes"
                        gcmdEmailNote.Visible = True
                    End If

                    If g_OutlookVersion > 11 Then
                        gcmdSearchNotes.Visible = True
                    End If
                    CBB_ENApplyView.Enabled = True
                Case Outlook.OlItemType.olContactItem
                Case Else
                    CBB_ENApplyView.Enabled = False
                    If strPath.Equals("NOTESBUTTON") Or strPath.Equals("NOTESBUTTONOL2003") Then
                        gcmdEmailNote.Visible = False
                    End If

                    If g_OutlookVersion > 11 Then
                        gcmdSearchNotes.Visible = False
                    End If

                    m_cbrBar.Visible = False
            End Select
        Catch e As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Before an item leaves the watched folder, it removes or detaches the note of a mail being
    ''' deleted permanently. If the item is the bound mail, it also releases the pane binding and
    ''' the mail reference.
    ''' </summary>
    Private Sub m_objFolder_BeforeItemMove(ByVal Item As Object, ByVal MoveTo As Microsoft.Office.Interop.Outlook.MAPIFolder, ByRef Cancel As Boolean) Handles m_objFolder.BeforeItemMove
        Dim objEmailNotes As New clsEmailNotes

        If TypeName(Item) = "MailItem" Then
            ' Outlook passes no target folder when the item is being deleted permanently rather
            ' than moved.
            If MoveTo Is Nothing Then
                If EmailHasNotes(Item) Then
                    objEmailNotes.Find(Item, False, False, "")
                    ' A note linked to one mail is deleted with it; a note shared by several mails
                    ' is only detached from this one.
                    If objEmailNotes.EmailsCount = 1 Then
                        objEmailNotes.Delete()
                    ElseIf objEmailNotes.EmailsCount > 1 Then
                        objEmailNotes.Detach()
                    End If
                End If
            End If
        End If

        objEmailNotes = Nothing

        'need to release control from being bound to the e-mail
        'before move otherwise we get a store locking error.
        If Not Item Is m_objMail Then Exit Sub
        If Not m_Pane Is Nothing Then
            If Not m_Control Is Nothing Then
                m_Control.ReleaseMail()
            End If
        End If

        'release the mail item reference and let the GC collect the
        'deleted item reference in the next update
        If Not m_objMail Is Nothing Then
            m_objMail = Nothing
            System.GC.Collect()
        End If
    End Sub


    ''' <summary>
    ''' On losing focus it saves the pane's note and releases the control's mail binding; Activate
    ''' rebinds it. The lost-focus flag is set before Save runs.
    ''' </summary>
    Private Sub m_objExpl_Deactivate() Handles m_objExpl.Deactivate
        'Save the current document
        Try
            If Not m_Pane Is Nothing Then
                m_Control = CType(m_Pane.ContentControl, TaskPane)
                g_blnWindowLostFocus = True
                m_Control.Save()

                'EmailNotes link to Email
                m_Control.ReleaseMail()

            End If

        Catch e As Exception
            Err.Clear()
        End Try


    End Sub

    Private Sub m_Control_ContractClicked() Handles m_Control.ContractClicked
        Try
            ' Contracts when the control is wider than its expand panel, or on the first-run pass.
            ' For example, with pnlExpand 30 wide, the control becomes 10 and the pane 20 wide.
            ' The first-run flag is cleared either way.
            If (m_Control.Width > m_Control.pnlExpand.Width) OrElse m_blnOL2007RunOnce Then
                m_Control.Width = 10
                m_Pane.Width = (m_Control.pnlExpand.Width - 10)
                m_Control.Refresh()
            End If
            m_blnOL2007RunOnce = False
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub m_Control_ExpandClicked() Handles m_Control.ExpandClicked
        Try
            ' Expanding always sets the pane to 300, whatever width was stored.
            m_Pane.Width = 300 ' Regulate the width
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub m_Pane_VisibleStateChange(ByVal CustomTaskPaneInst As Office.Core.CustomTaskPane) Handles m_Pane.VisibleStateChange
        Try
            'we can add an expand and contract button here by not supplying the close dialogue
            If m_objExpl.Selection.Count.Equals(1) AndAlso CustomTaskPaneInst.Visible = False Then
                Dim frmClose As New frmTaskPaneClosed
                frmClose.Show()
            End If
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

    Private Sub m_Control_ExpandToSize(ByVal lngSize As Long) Handles m_Control.ExpandToSize
        'do not resize here due to problems when close/reopening OL2007 rather
        'handled in the set explorer property of this class
    End Sub

    ''' <summary>
    ''' When the bound mail is replied to, the response is tagged with the note's id from the
    ''' SSPLENEID1 property. Without one it is tagged with the literal marker REPLY_REPLYALL_FORW.
    ''' </summary>
    Private Sub m_objMail_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_objMail.Reply
        Dim strEIDNote As String = ""
        Try
            strEIDNote = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEIDNote.Equals("") Then
                'this mail entry might be even wrong, rare but it does happen
                'so it is validated in Word after (needs check in all other
                'applications)
                AddENProcessedUserProperties(Response, "ENNotesEID", strEIDNote, False)
            Else
                'use specific text to indicate processing required
                AddENProcessedUserProperties(Response, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same tagging as Reply, applied to a reply-to-all response.
    ''' </summary>
    Private Sub m_objMail_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) _
                Handles m_objMail.ReplyAll
        Dim strEIDNote As String = ""

        Try
            strEIDNote = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEIDNote.Equals("") Then
                'this mail entry might be even wrong, rare but it does happen
                'so it is validated in Word after (needs check in all other
                'applications)
                AddENProcessedUserProperties(Response, "ENNotesEID", strEIDNote, False)
            Else
                'use specific text to indicate processing required
                AddENProcessedUserProperties(Response, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Tags the forwarded item like Reply does. When auto-linking is "False" and the original had a
    ''' note id, it also strips the SSPLENEID1 and EmailNotes properties from the forward by setting
    ''' them empty and then deleting them.
    ''' </summary>
    Private Sub m_objMail_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) _
               Handles m_objMail.Forward
        Dim strEIDNote As String = ""
        Dim strAutoLinked As String = ""
        Try
            strEIDNote = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEIDNote.Equals("") Then
                'this is done to indicate that the e-mail is processed once not delete it twice
                AddENProcessedUserProperties(Forward, "ENNotesEID", strEIDNote, False)
            Else
                'use specific text to indicate processing required
                'so the app does not try to delete the e-mail entry at all
                AddENProcessedUserProperties(Forward, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

        Try
            'We need to get rid of the auto linking tag here in a forward
            'this would, if removed change the type of mail to be handled
            '1:1 rather than a forward AND a 1:1 send to add more notes
            'Otherwise send job must be delayed for not auto links
            strAutoLinked = GetAutoLinkSetting()
            ' Stripping happens only when the auto-link setting is exactly "False" and a note id
            ' was read above; in every other case the forward keeps those properties.
            If strAutoLinked.Equals("False") AndAlso strEIDNote <> "" Then
                'wipes values in the DB for the forwarded email
                AddENProcessedUserProperties(Forward, "SSPLENEID1", "", False)
                DeleteENProcessedUserProperties(Forward, "SSPLENEID1", False)

                'this tag is only needed for the autolink system so we remove this here
                AddENProcessedUserProperties(Forward, "EmailNotes", "", False)
                DeleteENProcessedUserProperties(Forward, "EmailNotes", False)
            End If
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Tools menu counterpart of CBB_ENApplyView_Click: on versions above 9 it calls ViewDriver and
    ''' clears any error.
    ''' </summary>
    Private Sub gcmdTools_ApplyView_Click(ByVal Ctrl As CommandBarButton, _
           ByRef CancelDefault As Boolean) Handles gcmdTools_ApplyView.Click
        Try
            logLineAdd("clsExplorerWrap_CBB_ENApplyView_Click", 0)
            'error is 32 bit office 10
            If g_OutlookVersion > 9 Then
                Try
                Catch e As Exception
                    MessageBox.Show("EmailNotes could not be added to this View.", "EmailNotes View - " & g_AppTitle, _
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Err.Clear()
                    Exit Sub
                End Try
                Call ViewDriver()
                Err.Clear()
            End If
        Catch e As Exception
            Err.Clear()
        End Try
    End Sub

End Class
