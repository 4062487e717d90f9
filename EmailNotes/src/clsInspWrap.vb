' Wraps one Outlook inspector window and its mail or appointment item, keeping the EmailNotes
' buttons, ribbons and task pane in step with that item. Assigning Inspector arms m_Startup, so
' the next Activate refreshes the ribbon on newer versions or builds a legacy command bar on older
' ones. Activate also runs a once-per-wrapper note lookup, loads the mail into the task pane
' control, and switches button captions between Add and View depending on whether a note exists.
' Reply, reply-all and forward events stamp the response with an ENNotesEID property that the
' response's own wrapper reads on its first activation. Close saves the pane, calls KillInsp with
' Key and releases every COM reference, guarded so it runs once.
Option Compare Text
#Region "Imports"
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core
#End Region
''' <summary>
''' One instance per open inspector, identified by Key; its WithEvents fields are what hook Outlook
''' and Office events to the handlers below.
''' </summary>
Friend Class clsInspWrap

#Region "Member Variables"

#End Region 'End Member Variables ****************************************


#Region "Properties"

#Region "Proteted Fields"
    ''' <summary>
    ''' Declared WithEvents so Activate, Deactivate and Close reach this class; setting it to
    ''' Nothing in Close and ClearObjects also detaches those handlers.
    ''' </summary>
    Private WithEvents m_objInsp As Outlook.Inspector
    ''' <summary>
    ''' Supplies the Reply, ReplyAll, Forward and Send handlers; Activate also uses it to decide
    ''' whether the task pane is initialised and whether the item is saved.
    ''' </summary>
    Private WithEvents m_objMail As Outlook.MailItem
    Private WithEvents m_objAppt As Outlook.AppointmentItem
#End Region

#Region "Private Fields"

    ''' <summary>
    ''' True only when CreateButtons found Word as the mail editor on a g_OutlookVersion below 12
    ''' and not 9; it selects the Word toolbar branch in Activate and makes BtnInWord check the
    ''' envelope bar.
    ''' </summary>
    Private m_blnWord As Boolean
    ''' <summary>
    ''' Set through Key; passed to KillInsp on close and appended to every button tag so buttons of
    ''' different inspectors stay distinct.
    ''' </summary>
    Private m_ID As Integer
    ''' <summary>
    ''' Makes the Close cleanup run at most once even if Close is raised again.
    ''' </summary>
    Private m_blnKilled As Boolean
    ''' <summary>
    ''' Set by the Inspector setter; cleared once the ribbon has been invalidated or the legacy
    ''' menus have been built.
    ''' </summary>
    Private m_Startup As Boolean
    Private m_pop As Office.CommandBarPopup
#End Region

#Region "Public Fields"
    Public HTML As Boolean
    Public PT As Boolean
    Public RTF As Boolean
    ''' <summary>
    ''' Starts True so the note lookup in Activate runs on the first activation only.
    ''' </summary>
    Private m_blnFireOnce As Boolean = True

#End Region

#End Region 'End Properties *******************************************************


#Region "Procedures"

    Private WithEvents gcmdEmailNote As Office.CommandBarButton
    Private WithEvents gcmdEmailNotesHelp As Office.CommandBarButton
    Private cbrpopENRepFor As Office.CommandBarPopup
    Private WithEvents CBB_ENReply As Office.CommandBarButton
    Private WithEvents CBB_ENReplyToAll As Office.CommandBarButton
    Private WithEvents CBB_ENForward As Office.CommandBarButton
    ''' <summary>
    ''' The pane arrives through the TaskPane property; m_Control is re-read from the pane's
    ''' ContentControl on each activation.
    ''' </summary>
    Private WithEvents m_Pane As Office.CustomTaskPane = Nothing
    Private WithEvents m_Control As TaskPane = Nothing

    ''' <summary>
    ''' Handles every activation of the inspector: optional startup work, the one-time note lookup,
    ''' ribbon refresh, task pane setup, then caption refresh on either the Word toolbar or the
    ''' legacy command bar.
    ''' </summary>
    Private Sub m_objInsp_Activate() Handles m_objInsp.Activate
        'This could be done within Key Down/Key Up
        'However, it will interfere with the Word watch handler

        If m_blnConfirmAutoAddPromptFormHidden.Equals(True) Then
            m_blnConfirmAutoAddPromptFormHidden = False
            Exit Sub
        End If

        ' Clears the lost-focus flag that Deactivate sets after saving the pane.
        g_blnWindowLostFocus = False

        ' On version 12 and above m_Startup is cleared only if m_Ribbon exists, so a later
        ' activation retries the invalidate; below 12 CreateButtons builds the command bar, and
        ' CreateMenus clears the flag.
        If m_Startup Then
            If g_OutlookVersion >= 12 Then
                If Not m_objMail Is Nothing Then
                    ' Outlook 2007 
                    If Not m_Ribbon Is Nothing Then
                        m_Ribbon.Invalidate()
                        m_Startup = False
                    End If
                End If
            Else
                CreateButtons()
            End If
        End If

        Dim cbcbButton As Office.CommandBarComboBox
        Dim oControlReal As Office.CommandBarButton
        Dim cbbENAddNote As Office.CommandBarButton
        ' ENNotesEID is written by the reply and forward handlers on the response item. Empty
        ' means a plain open, so Find runs with no id; the REPLY_REPLYALL_FORW marker means the
        ' original had no linked note, so no lookup runs; any other value is passed to Find. The
        ' property is then reset to empty so later opens of the item take the plain path.
        If m_blnFireOnce.Equals(True) Then
            Dim objEmailNotes As New clsEmailNotes
            Dim strENProcessedEmailNoteID As String = ""
            ' Concatenating an empty string turns a Nothing result into "", so the Equals calls
            ' below cannot fail on Nothing.
            strENProcessedEmailNoteID = GetENProcessedItemProperty(m_objInsp.CurrentItem, "ENNotesEID") & ""
            If strENProcessedEmailNoteID.Equals("") Then
                objEmailNotes.Find(m_objInsp.CurrentItem, GetAutoLinkSetting, True, "")
            Else

                If Not (strENProcessedEmailNoteID.Equals("REPLY_REPLYALL_FORW")) Then

                    objEmailNotes.Find(m_objInsp.CurrentItem, GetAutoLinkSetting, True, strENProcessedEmailNoteID)
                End If
                AddENProcessedUserProperties(m_objInsp.CurrentItem, "ENNotesEID", "", False)
            End If

            objEmailNotes = Nothing
            m_blnFireOnce = False
        End If

        ' From here failing statements are skipped rather than raised, so a missing ribbon, pane
        ' or toolbar control does not stop the caption refresh.
        On Error Resume Next
        'OL2007 Code
        'Quickfix: replace registering the open inspector event to here and set the TaskPane instance.
        ' and call the ribbon invalidate component.

        If IsSelectedItemEmail(m_objInsp.CurrentItem) Then
            If g_OutlookVersion >= 12 Then
                If Not (IsNothing(m_Ribbon)) Then
                    If Not m_Ribbon Is Nothing Then
                        m_Ribbon.Invalidate()
                    End If
                End If
            End If
        End If

        If g_OutlookVersion >= 14 Then
            If Not (IsNothing(m_ERibbon)) Then
                If Not m_ERibbon Is Nothing Then
                    m_ERibbon.Invalidate()
                End If
            End If
        End If
        ' For mail items the editor is unlocked unless the trial has expired, the control is
        ' loaded with the mail, and the pane is marked as opened from an inspector.
        If g_OutlookVersion >= 12 Then
            If Not m_objMail Is Nothing Then
                If Not m_Pane Is Nothing Then
                    m_Control = m_Pane.ContentControl
                    If Not m_Control Is Nothing Then
                        If Not TrialExpired() Then
                            m_Control.htmlEmailNotes.ReadOnlyHTML = False
                        End If
                        m_Control.Init(m_objMail, True)
                        m_Control.htmlEmailNotes.IsFrmInsFormOpened = True
                    End If

                End If
            End If

            If Not m_Pane Is Nothing Then
                m_Control = m_Pane.ContentControl
                If Not m_Control Is Nothing Then

                    ' When the pane is hidden and the expand panel is not showing, the contract
                    ' handler runs first, which narrows the pane only if the control is wider than
                    ' pnlExpand; then the pane is shown.
                    If Not m_Pane.Visible Then
                        If m_Control.pnlExpand.Visible = False Then
                            m_Control_ContractClicked()
                        End If
                        m_Pane.Visible = True
                    End If

                End If

            End If
        End If

        Dim iIndex As Integer
        Dim strButtonCaption As String

        'Rather than doing this every time - set it once per session when caption=Add New EmailNotes or updated from editor
        'Also attempt to find matching notes for the inspector item
        If m_objMail.EntryID IsNot Nothing Then
            m_objMail.Save()
        End If

        ' Word toolbar path: the Add/View button is found by matching any of four captions, with
        ' or without the accelerator; under Option Compare Text these = comparisons also ignore
        ' case.
        If m_blnWord Then
            'Loop through and find the right control
            Dim strToolbarName As String = "EmailNotes for Outlook"
            For iIndex = 1 To m_objInsp.WordEditor.CommandBars(strToolbarName).Controls.Count
                strButtonCaption = m_objInsp.WordEditor.CommandBars(strToolbarName).Controls(iIndex).Caption
                If strButtonCaption = "Add N&otes" Or strButtonCaption = "View N&otes" Or strButtonCaption = "Add Notes" Or strButtonCaption = "View Notes" Then
                    oControlReal = m_objInsp.WordEditor.CommandBars(strToolbarName).Controls(iIndex)
                    m_objInsp.WordEditor.CommandBars(strToolbarName).Visible = True
                    oControlReal.Visible = True
                    Exit For
                End If
            Next iIndex
            ' Caption and tooltip flip to View when a note exists for the current item, otherwise
            ' to Add.
            If NoteExists(ClickedFrom.Inspector, m_objInsp.CurrentItem) Then
                oControlReal.Caption = "View N&otes"
                oControlReal.TooltipText = "View Email Notes"
            Else
                oControlReal.Caption = "Add N&otes"
                oControlReal.TooltipText = "Add Notes to Email"
            End If

            TemplateMarkSaved(m_objInsp)
        Else

            'Ofcourse the explorer bar might need resetting too. Caption=Add New EmailNotes or updated from editor
            'Also attempt to find matching notes for the inspector item

            On Error Resume Next
            ' If evaluating this condition raises, Resume Next continues into the Then block, so
            ' this branch also covers that case and Err.Clear discards the pending error.
            If golApp.ActiveInspector.CurrentItem Is Nothing Then 'quickfix: modified to check the current selected item in the outer explorer
                Err.Clear()
                ' Received or sent mail is checked in explorer context; the respond menu is
                ' enabled only when a note exists. Other items, such as unsent drafts, keep the
                ' menu hidden and show Add when they have no EntryID.
                If IsReceivedMail(m_objInsp.CurrentItem) Or IsSentMail(m_objInsp.CurrentItem) Then
                    If NoteExists(ClickedFrom.Explorer, Nothing) Then
                        gcmdEmailNote.Caption = "View N&otes"
                        gcmdEmailNote.TooltipText = "View Email Notes"
                        cbrpopENRepFor.Enabled = True
                    Else
                        gcmdEmailNote.Caption = "Add N&otes"
                        gcmdEmailNote.TooltipText = "Add Notes to Email"
                        cbrpopENRepFor.Enabled = False

                    End If
                Else
                    If m_objMail.EntryID = "" Then
                        gcmdEmailNote.Caption = "Add N&otes"
                        gcmdEmailNote.TooltipText = "Add Notes to Email"
                        cbrpopENRepFor.Visible = False
                    Else
                        If NoteExists(ClickedFrom.Explorer, Nothing) Then
                            gcmdEmailNote.Caption = "View N&otes"
                            gcmdEmailNote.TooltipText = "View Email Notes"
                            cbrpopENRepFor.Visible = False
                        Else
                            gcmdEmailNote.Caption = "Add N&otes"
                            gcmdEmailNote.TooltipText = "Add Notes to Email"
                            cbrpopENRepFor.Visible = False
                        End If
                    End If

                End If
            Else  'The code below is working mostly and can be used to improve functionality
                'Added due to COMException - disconnected from client,but need to investigate
                If IsReceivedMail(m_objInsp.CurrentItem) Or IsSentMail(m_objInsp.CurrentItem) Then
                    cbrpopENRepFor.Visible = True
                Else
                    cbrpopENRepFor.Visible = False
                End If
                If NoteExists(ClickedFrom.Inspector, m_objInsp.CurrentItem) Then
                    gcmdEmailNote.Caption = "View N&otes"
                    gcmdEmailNote.TooltipText = "View Email Notes"
                    cbrpopENRepFor.Enabled = True
                Else
                    gcmdEmailNote.Caption = "Add N&otes"
                    gcmdEmailNote.TooltipText = "Add Notes to Email"
                    cbrpopENRepFor.Enabled = False

                End If
            End If
        End If
        ' Drops the local control references before leaving.
        On Error Resume Next ' catching up the error   CA0605 
        cbbENAddNote = Nothing
        cbcbButton = Nothing
        oControlReal = Nothing

    End Sub

    ''' <summary>
    ''' Runs the cleanup once: removes the inspector through KillInsp, saves the control's content
    ''' before the pane is deleted, releases all references, then pumps pending window messages.
    ''' </summary>
    Private Sub m_objInsp_Close() Handles m_objInsp.Close
        ''Outlook 2007 and before code
        On Error Resume Next
        If Not m_blnKilled Then
            m_blnKilled = True
            'Added call to kill inspector
            KillInsp(m_ID)
            ' The control is reached only while the pane exists, so saving must come before
            ' Delete.
            If Not m_Pane Is Nothing Then
                If Not m_Control Is Nothing Then
                    m_Control.SaveEmailIfNeeded()
                    m_Control.Save()
                End If
                m_Pane.Delete()
            End If
            m_Pane = Nothing
            m_Control = Nothing
            If Not m_objMail Is Nothing Then
                m_objMail = Nothing
            End If
            If Not m_objAppt Is Nothing Then
                m_objAppt = Nothing
            End If
            If Not m_objInsp Is Nothing Then
                m_objInsp = Nothing
            End If
            ' ClearObjects repeats some of the releases above and also drops the command bar
            ' buttons and the Word flag.
            ClearObjects()

            ''added to send the buffer values out of PST dorcument (Apply Theme dialog)
            Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' Decides the Word flag, which needs Word mail, the Word editor type, a version below 12 and
    ''' not 9, then builds the menus; Err.Clear discards any error left from these checks.
    ''' </summary>
    Private Sub CreateButtons()
        'Outlook 2007 and before code
        If (m_objInsp.IsWordMail()) And _
            (m_objInsp.EditorType = Microsoft.Office.Interop.Outlook.OlEditorType.olEditorWord) And _
                (g_OutlookVersion < 12) And (Not (g_OutlookVersion = 9)) Then
            m_blnWord = True
        Else
            m_blnWord = False
        End If
        CreateMenus()
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Builds the legacy command bar only during startup and only while the help button is Nothing,
    ''' which makes it a once-per-wrapper step. On version 12 and above it exits without clearing
    ''' m_Startup; in Word mode it loads the add-in toolbar instead.
    ''' </summary>
    Private Sub CreateMenus()
        If Not m_Startup Then Exit Sub

        If gcmdEmailNotesHelp Is Nothing Then

            Dim clsCommandBarsMaker As New clsCommandBarsMaker
            Dim cbElementColor As Office.MsoButtonStyle
            cbElementColor = Microsoft.Office.Core.MsoButtonStyle.msoButtonCaption

            Dim strKey As String = Key.ToString ' We are only going to use this string for tagging a guid to the button in the toolbar so we can intercept the call even when multiple inspectors are open
            Dim cbrBar As Office.CommandBar

            If g_OutlookVersion >= 12 Then
                ' Outlook 2007 and higher 
                Exit Sub
            ElseIf m_blnWord Then
                LoadAddin(m_objInsp)
                m_Startup = False
                Exit Sub
            End If

            On Error Resume Next
            ' A failed lookup of the named bar on this inspector sets Err.Number, which triggers
            ' creating a new bar; error handling is restored afterwards, so failures while
            ' building the buttons are raised.
            cbrBar = Inspector.CommandBars("EmailNotes for Outlook")
            If Err.Number <> 0 Then
                'The bar doesn't exist because no instance of another window contained one
                '(Or we don't have permission to use it, in which case we still want an instance
                'for ourselves but at a temp level)
                cbrBar = clsCommandBarsMaker.NewBar(m_objInsp.CommandBars, "EmailNotes for Outlook", True, True)
            End If
            On Error GoTo 0
            'Build a new command button for when an item is selected in the inspector
            gcmdEmailNote = clsCommandBarsMaker.NewButton(cbrBar, "Add N&otes", "Add Notes1" & strKey, True, _
                                                             g_strProgID, cbElementColor, _
                                                            False, "Add Notes to Email", True)

            With gcmdEmailNote
                .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
                .FaceId = 2056
            End With
            ''build Repl with notes , repal all & forw nodes button 
            cbrpopENRepFor = clsCommandBarsMaker.NewMenu(cbrBar, ("Respond with Notes"), "Respond with Notes1" & strKey, True, _
                                                                         g_strProgID, True, _
                                                                        "Respond with Notes", True, 0)
            If Not cbrpopENRepFor Is Nothing Then
                'CBB_ENReply
                CBB_ENReply = clsCommandBarsMaker.NewButton(cbrpopENRepFor.CommandBar, "&Reply with Notes", "Reply with Notes1" & strKey, True, _
                                                                  g_strProgID, cbElementColor, _
                                                                  False, "Reply with Notes", True)
                With CBB_ENReply
                    .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
                    .FaceId = 354
                End With
                'CBB_ENReplyToAll
                CBB_ENReplyToAll = clsCommandBarsMaker.NewButton(cbrpopENRepFor.CommandBar, "Reply To &All with Notes", "Reply To All with Notes1" & strKey, True, _
                                                                  g_strProgID, cbElementColor, _
                                                                  False, "Reply To All with Notes ", True)
                With CBB_ENReplyToAll
                    .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
                    .FaceId = 355
                End With

                'CBB_ENForward
                CBB_ENForward = clsCommandBarsMaker.NewButton(cbrpopENRepFor.CommandBar, "&Forward with Notes", "Forward with Notes1" & strKey, True, _
                                                                  g_strProgID, cbElementColor, _
                                                                  False, "Forward with Notes", True)

                With CBB_ENForward
                    .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
                    .FaceId = 356
                End With
            End If
            gcmdEmailNotesHelp = clsCommandBarsMaker.NewButton(cbrBar, g_AppTitle & " Help", "Help1" & strKey, True, _
                                                                     g_strProgID, cbElementColor, _
                                                                    False, "Help for " & g_AppTitle, True)
            With gcmdEmailNotesHelp
                .Style = Office.MsoButtonStyle.msoButtonIconAndCaption
                .FaceId = 49
            End With

            ' Shows the help button; the final m_Startup reset below also runs when the bar
            ' already existed.
            SetToolbarUserSettings(True)
            cbrBar = Nothing
            clsCommandBarsMaker = Nothing
            cbElementColor = Office.MsoButtonStyle.msoButtonAutomatic

        End If
        m_Startup = False

    End Sub

    ''' <summary>
    ''' Only makes the help button visible, whatever argument is passed.
    ''' </summary>
    Private Sub SetToolbarUserSettings(Optional ByVal blnCalledWhenCreatingToolbar As Boolean = False)
        gcmdEmailNotesHelp.Visible = True
    End Sub

    ''' <summary>
    ''' Releases every COM reference and WithEvents hook, with Resume Next so one failing release
    ''' does not stop the rest; m_Control and the flags other than m_blnWord are not reset here.
    ''' </summary>
    Public Sub ClearObjects()
        On Error Resume Next
        m_objInsp = Nothing
        m_objMail = Nothing
        m_objAppt = Nothing
        m_Pane = Nothing
        m_pop = Nothing
        gcmdEmailNote = Nothing
        gcmdEmailNotesHelp = Nothing
        CBB_ENReply = Nothing
        CBB_ENReplyToAll = Nothing
        CBB_ENForward = Nothing
        cbrpopENRepFor = Nothing
        m_blnWord = False

    End Sub

    ''' <summary>
    ''' Refreshes the Add/View caption on the Word toolbar of a given inspector, reaching it through
    ''' an enSafeInspector COM object created by ProgID. That object is created before the error
    ''' handler is armed, so a creation failure reaches the caller; later errors are logged, shown,
    ''' and routed to the exit label, which releases the references.
    ''' </summary>
    Public Sub SetENButtonCaptionInWordEditor(ByVal objInspector As Object)

        logLineAdd("SetENButtonCaptionInWordEditor", 0)

        Dim objSafeInspector As Object
        objSafeInspector = CreateObject("enRedemption.enSafeInspector")
        objSafeInspector.item = objInspector
        Dim strButtonCaption As String
        Dim iIndex As Integer
        Dim CBB_EN As Object
        On Error GoTo SetENButtonCaptionInWordEditor_Error

        'Loop through and find the right control
        Dim strToolbarName As String = "EmailNotes for Outlook"
        For iIndex = 1 To objSafeInspector.WordEditor.CommandBars(strToolbarName).Controls.Count
            strButtonCaption = objSafeInspector.WordEditor.CommandBars(strToolbarName).Controls(iIndex).Caption
            If strButtonCaption = "Add N&otes" Or strButtonCaption = "View N&otes" Or strButtonCaption = "Add Notes" Or strButtonCaption = "View Notes" Then
                CBB_EN = objSafeInspector.WordEditor.CommandBars(strToolbarName).Controls(iIndex)
                CBB_EN.Visible = True
                Exit For
            End If
        Next iIndex
        If NoteExists(ClickedFrom.Inspector, objSafeInspector.CurrentItem) Then
            CBB_EN.Caption = "View N&otes"
            CBB_EN.ToolTipText = "View Email Notes"
        Else
            CBB_EN.Caption = "Add N&otes"
            CBB_EN.ToolTipText = "Add Notes to Email"
        End If

        Dim objInsp As Outlook.Inspector
        objInsp = objInspector
        TemplateMarkSavedSafeInspector(objInsp)

SetENButtonCaptionInWordEditor_Exit:
        On Error GoTo 0
        CBB_EN = Nothing
        objInsp = Nothing
        Exit Sub

SetENButtonCaptionInWordEditor_Error:

        logLineAdd("SetENButtonCaptionInWordEditor_Error", 10000)

        ' Every error number takes the Case Else branch, so all failures produce the same message
        ' box.
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "clsInspWrap.SetENButtonCaptionInWordEditor - " & g_AppTitle)
        End Select
        Resume SetENButtonCaptionInWordEditor_Exit

    End Sub

    ''' <summary>
    ''' Acts on the application's active inspector item rather than m_objInsp. The reply handler
    ''' passes 1, the reply-all handler 2 and the forward handler 3 to RespondUsingNotes, and only
    ''' for email items.
    ''' </summary>
    Private Sub CBB_ENReply_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles CBB_ENReply.Click

        logLineAdd("clsInspWrap_CBB_ENReply_Click", 0)
        On Error GoTo CBB_ENReply_Click_Error

        If IsSelectedItemEmail(golApp.ActiveInspector.CurrentItem) Then
            RespondUsingNotes(golApp.ActiveInspector.CurrentItem, 1)
        End If

CBB_ENReply_Click_Exit:
        On Error GoTo 0
        Exit Sub

CBB_ENReply_Click_Error:
        logLineAdd("clsInspWrap_CBB_ENReply_Click_Error", 10000)

        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "clsInspWrap.CBB_ENReply_Click - " & g_AppTitle)
        End Select
        Resume CBB_ENReply_Click_Exit
    End Sub

    ''' <summary>
    ''' Same flow as the reply handler, passing 2 to RespondUsingNotes.
    ''' </summary>
    Private Sub CBB_ENReplyToAll_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles CBB_ENReplyToAll.Click
        logLineAdd("clsInspWrap_CBB_ENReplyToAll_Click", 0)
        On Error GoTo CBB_ENReplyToAll_Click_Error

        If IsSelectedItemEmail(golApp.ActiveInspector.CurrentItem) Then
            RespondUsingNotes(golApp.ActiveInspector.CurrentItem, 2)
        End If

CBB_ENReplyToAll_Click_Exit:
        On Error GoTo 0
        Exit Sub

CBB_ENReplyToAll_Click_Error:

        logLineAdd("clsInspWrap_CBB_ENReplyToAll_Click_Error", 10000)

        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "clsInspWrap.CBB_ENReplyToAll_Click - " & g_AppTitle)
        End Select
        Resume CBB_ENReplyToAll_Click_Exit

    End Sub

    ''' <summary>
    ''' Same flow as the reply handler, passing 3 to RespondUsingNotes.
    ''' </summary>
    Private Sub CBB_ENForward_Click(ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, ByRef CancelDefault As Boolean) Handles CBB_ENForward.Click

        logLineAdd("clsInspWrap_CBB_ENForward_Click", 0)
        On Error GoTo CBB_ENForward_Click_Error
        If IsSelectedItemEmail(golApp.ActiveInspector.CurrentItem) Then
            RespondUsingNotes(golApp.ActiveInspector.CurrentItem, 3)
        End If

CBB_ENForward_Click_Exit:
        On Error GoTo 0
        Exit Sub

CBB_ENForward_Click_Error:

        logLineAdd("clsInspWrap_CBB_ENForward_Click_Error", 10000)

        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "clsInspWrap.CBB_ENForward_Click - " & g_AppTitle)
        End Select
        Resume CBB_ENForward_Click_Exit
    End Sub

    ''' <summary>
    ''' Stops if the license check fails; otherwise opens notes in inspector context and reactivates
    ''' this inspector, which runs Activate again and refreshes the caption. The one-time lookup
    ''' does not repeat, because m_blnFireOnce is already False.
    ''' </summary>
    Private Sub gcmdEmailNote_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles gcmdEmailNote.Click


        logLineAdd("gcmdEmailNote_Click", 0)


        If Not LicenseCheckAndDisplay() = True Then
            Exit Sub
        End If
        EmailNotesButtonClicked(ClickedFrom.Inspector, False)

        ' Explorer changes
        CType(m_objInsp, Outlook._Inspector).Activate()
    End Sub

    ''' <summary>
    ''' BtnInWord warns and returns True in Word mode when the envelope bar is hidden, and help is
    ''' then skipped.
    ''' </summary>
    Private Sub gcmdEmailNotesHelp_Click(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean) Handles gcmdEmailNotesHelp.Click
        If BtnInWord(Ctrl, m_blnWord) Then
            Exit Sub
        End If
        Call ShowHelp(golApp.Parent)
    End Sub

    ''' <summary>
    ''' Returns True only when boolWordEditor is True and the envelope command bar, reached through
    ''' the button's parent's parent, is hidden; in every other case it returns False.
    ''' </summary>
    Function BtnInWord(ByVal Ctrl As Office.CommandBarButton, ByVal boolWordEditor As Boolean) As Boolean
        'Used to test to see if button clicked within Word. Needs to be
        'w/i If/Then block or you get Outlook error
        logLineAdd("BtnInWord", 0)
        If boolWordEditor = True Then
            If Ctrl.Parent.Parent.CommandBars("envelope").Visible = False Then
                MessageBox4Word("This button is meant to be used from Outlook when you are using Word as your editor.", vbExclamation, g_AppTitle)
                BtnInWord = True
            Else
                BtnInWord = False
            End If
        Else
            BtnInWord = False
        End If

    End Function

    ''' <summary>
    ''' Saves the pane whenever the inspector loses focus, unless the trial has expired, and sets
    ''' the lost-focus flag that the next Activate clears.
    ''' </summary>
    Private Sub m_objInsp_Deactivate() Handles m_objInsp.Deactivate

        'Added to catch lost characters when the inspector looses focus
        If Not m_Pane Is Nothing Then
            If Not m_Control Is Nothing Then
                If TrialExpired() Then
                    Exit Sub
                End If
                m_Control.SaveEmailIfNeeded()
                m_Control.Save()
                g_blnWindowLostFocus = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Reports m_blnWord, which stays False unless CreateButtons set it on a version below 12.
    ''' </summary>
    Public Function CheckIfWordEditor() As Boolean
        logLineAdd("CheckIfWordEditor", 0)
        On Error Resume Next
        CheckIfWordEditor = m_blnWord
        Exit Function
    End Function

    ''' <summary>
    ''' Collapses the pane to the width of the expand strip when the control is wider than it; for
    ''' example, a control 300 wide with a pnlExpand 24 wide leaves the pane 24 wide and the control
    ''' 10.
    ''' </summary>
    Private Sub m_Control_ContractClicked() Handles m_Control.ContractClicked
        'This is provided to the Tasktag control and when it is clicked, this code is fired
        If m_Control.Width > m_Control.pnlExpand.Width Then
            m_Control.Width = 10
            m_Pane.Width = m_Control.pnlExpand.Width
        End If
    End Sub

    ''' <summary>
    ''' Always restores a fixed width of 300, whatever width the pane had before contracting.
    ''' </summary>
    Private Sub m_Control_ExpandClicked() Handles m_Control.ExpandClicked
        'Reset the size of the taskpane.
        m_Pane.Width = 300
    End Sub

    ''' <summary>
    ''' Opens a new frmTaskPaneClosed form each time the given pane becomes hidden; nothing happens
    ''' when it becomes visible.
    ''' </summary>
    Private Sub m_Pane_VisibleStateChange(ByVal CustomTaskPaneInst As Microsoft.Office.Core.CustomTaskPane)
        If CustomTaskPaneInst.Visible = False Then
            Dim frmTaskPaneClosedLocal As New frmTaskPaneClosed
            frmTaskPaneClosedLocal.Show()
        End If
    End Sub

    Private Sub m_Control_ExpandToSize(ByVal lngSize As Long) Handles m_Control.ExpandToSize
    End Sub

    ''' <summary>
    ''' Assigning the mail hooks its Reply, ReplyAll, Forward and Send events to this wrapper.
    ''' </summary>
    Public Property MailItem() As Outlook.MailItem
        Set(ByVal objMail As Outlook.MailItem)
            m_objMail = objMail
        End Set
        Get
            Return m_objMail
        End Get
    End Property

    Public Property AppointmentItem() As Outlook.AppointmentItem
        Set(ByVal objAppt As Outlook.AppointmentItem)
            m_objAppt = objAppt
        End Set
        Get
            Return m_objAppt
        End Get
    End Property

    ''' <summary>
    ''' Assigning an inspector also arms m_Startup, so the next Activate performs the startup ribbon
    ''' or command bar work.
    ''' </summary>
    Public Property Inspector() As Outlook.Inspector
        Set(ByVal objInsp As Outlook.Inspector)
            m_objInsp = objInsp
            m_Startup = True
        End Set
        Get
            Return m_objInsp
        End Get
    End Property

    ''' <summary>
    ''' Integer id of this wrapper, used in button tags and passed to KillInsp on close.
    ''' </summary>
    Public Property Key() As Integer
        Set(ByVal vNewValue As Integer)
            m_ID = vNewValue
        End Set
        Get
            Key = m_ID
        End Get
    End Property

    ''' <summary>
    ''' Stores the pane only; Activate reads the content control from it.
    ''' </summary>
    Public Property TaskPane() As Office.CustomTaskPane
        Set(ByVal objPane As Office.CustomTaskPane)
            m_Pane = objPane
        End Set
        Get
            Return m_Pane
        End Get
    End Property

#End Region 'End Procedures ************************************************
    ''' <summary>
    ''' Copies the original's SSPLENEID1 value into the reply's ENNotesEID, or writes the
    ''' REPLY_REPLYALL_FORW marker when there is none; the reply's wrapper reads it on first
    ''' activation. Errors are swallowed so the reply always proceeds.
    ''' </summary>
    Private Sub m_objMail_Reply(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_objMail.Reply
        Dim strEntryId As String = ""
        Try
            strEntryId = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEntryId.Equals("") Then
                AddENProcessedUserProperties(Response, "ENNotesEID", strEntryId, False)
            Else
                AddENProcessedUserProperties(Response, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Same stamping as Reply, applied to the reply-all response.
    ''' </summary>
    Private Sub m_objMail_ReplyAll(ByVal Response As Object, ByRef Cancel As Boolean) Handles m_objMail.ReplyAll
        Dim strEntryId As String = ""
        Try
            strEntryId = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEntryId.Equals("") Then
                AddENProcessedUserProperties(Response, "ENNotesEID", strEntryId, False)
            Else
                AddENProcessedUserProperties(Response, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Stamps the forward like Reply. When the auto-link setting is exactly "False", SSPLENEID1 and
    ''' EmailNotes are also written empty and then deleted on the forward, so it carries no link.
    ''' Equals is case-sensitive and ignores Option Compare Text; if the first block failed,
    ''' strEntryId stays empty and nothing is stripped.
    ''' </summary>
    Private Sub m_objMail_Forward(ByVal Forward As Object, ByRef Cancel As Boolean) Handles m_objMail.Forward
        Dim strEntryId As String = ""
        Dim strAutoAdd As String = ""
        Try
            strEntryId = GetENProcessedItemProperty(m_objMail, "SSPLENEID1")
            If Not strEntryId.Equals("") Then
                AddENProcessedUserProperties(Forward, "ENNotesEID", strEntryId, False)
            Else
                AddENProcessedUserProperties(Forward, "ENNotesEID", "REPLY_REPLYALL_FORW", False)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try

        Try
            strAutoAdd = GetAutoLinkSetting()
            If strAutoAdd.Equals("False") Then
                If Not strEntryId = "" Then
                    'To ensure the ssplen is cleared when the auto linking option is Off. (EN-684)
                    AddENProcessedUserProperties(Forward, "SSPLENEID1", "", False)
                    DeleteENProcessedUserProperties(Forward, "SSPLENEID1", False)

                    AddENProcessedUserProperties(Forward, "EmailNotes", "", False)
                    DeleteENProcessedUserProperties(Forward, "EmailNotes", False)

                End If
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Tells the task pane control that the mail is being sent; the send is never cancelled here,
    ''' and any error is only shown.
    ''' </summary>
    Private Sub m_objMail_Send(ByRef Cancel As Boolean) Handles m_objMail.Send
        Try
            If Not m_Pane Is Nothing Then
                If Not m_Control Is Nothing Then
                    m_Control.MailItemSending(True)
                End If
            End If
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number.ToString & ": " & Err.Description, vbExclamation, "m_objMail_Send - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Runs the Activate handler on demand so other code can force a refresh; exceptions are
    ''' discarded.
    ''' </summary>
    Public Sub FireActivate()
        Try
            m_objInsp_Activate()
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub
End Class
