' Connects the add-in to Outlook: the extensibility callbacks set state up and tear it down, the
' ribbon interface returns XML for each ribbon ID and serves the button callbacks, and Outlook
' event handlers react to explorers, inspectors and outgoing mail. Task panes are created from the
' factory that CTPFactoryAvailable stores in m_CTP, so that callback must have run before startup
' or a new explorer tries to create one. InitHandler fills the shared globals for the Outlook
' application, the MAPI namespace and the major version, and sets m_blnInit. TearDown empties the
' wrapper collections and globals once, guarded by m_blnTeardown, when the last window closes or
' the add-in disconnects. Text comparison mode makes the = and Select Case string tests in this
' class ignore case, but String.Equals calls still compare exactly.
Option Compare Text

Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Outlook = Microsoft.Office.Interop.Outlook
Imports Office = Microsoft.Office.Core
Imports Extensibility
Imports System.Xml


<ProgId("EmailNotes.Connect"), Guid("8FC10FA2-4354-4610-9603-250A31804C50")> _
Partial Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Implements Office.IRibbonExtensibility
    Implements Office.ICustomTaskPaneConsumer



#Region "CTP handling"

    Public Sub CTPFactoryAvailable(ByVal CTPFactoryInst As Microsoft.Office.Core.ICTPFactory) Implements Microsoft.Office.Core.ICustomTaskPaneConsumer.CTPFactoryAvailable

        ' Keeping the factory here is what lets OnStartupComplete and m_colExplorers_NewExplorer
        ' create panes later; TearDown sets it back to Nothing.
        m_CTP = CTPFactoryInst

    End Sub
#End Region

#Region "IDTExtensibility2 Members"

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown
    End Sub
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
    End Sub
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection
        Dim lngLine As Integer = 0
        Dim objWord As Object
        ' The two toolbar removals and the menu removal share one Try, so a failure in one skips
        ' those after it, but the error is cleared and disconnection still goes on to the Word and
        ' teardown steps.
        Try
            lngLine = 1
            'Remove Toolbar
            RemoveInspToolbar("EmailNotes for Outlook")
            lngLine = 2
            RemoveExplToolbar("EmailNotes for Outlook")
            lngLine = 3
            RemoveExplMenu(g_AppTitle)
            lngLine = 4
        Catch ex As System.Exception
            Err.Clear()
        End Try

        Try
            lngLine = 5
            'Need to unload Word for Outlook 2003 if an Email has been created in a session
            'to enable the .OST file to be unlocked in an Exchange environment so users aren't prompted
            'when a standard shutdown occurs
            If g_OutlookVersion < 12 And g_OutlookVersion <> 9 Then
                ' This branch is reached only for a recorded version below 12 other than 9, for
                ' example 10 or 11, and also 0 when InitHandler did not recognise the version
                ' string.
                Try
                    lngLine = 6
                    Try
                        ' With an empty path, GetObject attaches to a Word instance that is
                        ' already running and does not start one; when none is running it throws,
                        ' the exception is swallowed, objWord stays Nothing and the unload is
                        ' skipped.
                        objWord = GetObject(, "Word.Application")
                    Catch ex As System.Exception
                    End Try
                    lngLine = 7
                    If Not objWord Is Nothing Then
                        lngLine = 8
                        basWordMail.UnLoadAddin(objWord)
                        lngLine = 9
                    End If
                    lngLine = 10
                    If Not objWord Is Nothing Then
                        objWord = Nothing
                    End If
                Catch ex As System.Exception
                    Err.Clear()
                End Try
            End If

            Try
                ' The flag stops a second teardown when the explorer or inspector close handler
                ' has already run TearDown earlier in the session.
                If m_blnTeardown = False Then
                    TearDown()
                End If
                'Common in Domino for the shutdown to error
            Catch ex As System.Exception
                Err.Clear()
            End Try
        Catch ex As System.Exception
            Err.Clear()
        Finally
            ' The Finally drops the Word reference even when an earlier step threw.
            objWord = Nothing
        End Try
    End Sub
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

        Dim lng As Long
        Dim objStore As Object
        Dim oClsExplWrap As clsExplWrap 'The class wrapper variable that will contain our object.

        Try

            Call TrialExpired() 'Check to see if the License has expired

            'Add the CTP on startup too.
            For Each oClsExplWrap In g_colExplWrap

                ' Panes are created only when the setting is exactly NOTESPANE, and only for
                ' wrappers that have no pane yet, so explorers that already got a pane from
                ' NewExplorer are left alone.
                If GetDisplaySetting().Equals("NOTESPANE") Then
                    If oClsExplWrap.TaskPane Is Nothing Then
                        Try
                            ' Startup panes are docked on the right, locked there and start
                            ' hidden, unlike the visible pane that NewExplorer creates for a new
                            ' explorer.
                            CTP = m_CTP.CreateCTP(CTP_PROGID, CTP_TITLE, oClsExplWrap.Explorer)
                            CTP.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
                            CTP.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionRight
                            CTP.Visible = False
                            'Set the task pane visibility for this explorer.
                        Catch ex As System.Exception
                            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, "OnStartUpComplete - " & g_AppTitle)
                            CTP = Nothing
                            Err.Clear()
                        End Try

                        ' CTP is a shared field reused for each wrapper; after a failed creation
                        ' it is Nothing, so the wrapper's TaskPane is set to Nothing and the next
                        ' pass can try again.
                        oClsExplWrap.TaskPane = CTP

                    End If
                End If
            Next

            'Store functionality below..

            'Add new collection
            For lng = 1 To gRDOSession.Stores.Count
                ' Stores are walked from 1 to Count, and each one is fetched in its own Try, so a
                ' store that cannot be read becomes Nothing and the loop goes on to the next one.
                Try
                    Try
                        objStore = gRDOSession.Stores(lng)
                    Catch ex As System.Exception
                        objStore = Nothing
                        Err.Clear()
                    End Try

                    'Check that the store is what CDOLib uses (as we strictly rely on CDOLib)
                    'PST Extra Check
                    If Not objStore Is Nothing Then
                        ' Only stores for which PSTExists returns True are passed to AddStore;
                        ' other stores are ignored.
                        If PSTExists(objStore) = True Then
                            AddStore(objStore)
                        End If
                    End If
                Catch ex As System.Exception
                    Err.Clear()
                End Try
                'Reset Store Var
                objStore = Nothing
            Next

        Catch ex As System.Exception
            'Error: -2147467259 - Error for some when you haven't logged on yet during accessing Store Objects
            'Auto clear erorrs
            Err.Clear()
        Finally
            ' Both locals are released here whether the loops finished or an outer exception, such
            ' as the not-logged-on error, ended them early.
            oClsExplWrap = Nothing
            objStore = Nothing
        End Try


    End Sub
#End Region

#Region "IRibbonExtensibility Members"
    ''' <summary>
    ''' Option Compare Text makes the Select Case match ribbon IDs regardless of case. The compose
    ''' and read ribbons get XML only when the setting is exactly NOTESBUTTON; otherwise control
    ''' falls out of the Select and the function returns Nothing. For example, with NOTESPANE the
    ''' read ribbon gets Nothing, while the explorer ribbon still gets
    ''' GetRibbonExplorerFolder("NOTESPANE"), since the explorer ribbon is built whatever the
    ''' setting is.
    ''' </summary>
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Dim strDisplaySetting As String = ""

        strDisplaySetting = GetDisplaySetting()

        Select Case RibbonID
            Case "Microsoft.Outlook.Mail.Compose"
                If strDisplaySetting.Equals("NOTESBUTTON") Then
                    Return GetRibbonMailCompose()
                End If
            Case "Microsoft.Outlook.Mail.Read"
                If strDisplaySetting.Equals("NOTESBUTTON") Then
                    Return GetRibbonMailRead(strDisplaySetting)
                End If

            Case "Microsoft.Outlook.Explorer"
                Return GetRibbonExplorerFolder(strDisplaySetting)

            Case Else
                Return String.Empty
        End Select
    End Function
#End Region

#Region "Outlook Ribbon: Callbacks etc"


    ''' <summary>
    ''' Builds a new Bitmap from the search resource each time Office asks for this image.
    ''' </summary>
    Public Function cmdSearchNotesExplorer_GetImage(ByVal control As Office.IRibbonControl) As Bitmap


        Return New Bitmap(My.Resources.EN_RIBBON_SEARCH)


    End Function

    Public Sub Ribbon_OnLoad(ByVal Ribbon As Office.IRibbonUI)
        'Save the ribbon object for future ribbon invalidating
        m_Ribbon = Ribbon
    End Sub
    ''' <summary>
    ''' Kept apart from m_Ribbon; cmdEmailNotesExplorer_Click invalidates this one so the explorer
    ''' ribbon asks for its labels again.
    ''' </summary>
    Public Sub ERibbon_OnLoad(ByVal Ribbon As Office.IRibbonUI)
        'Save the ribbon object for future ribbon invalidating
        m_ERibbon = Ribbon
    End Sub

#Region "Callbacks to buttons"


    ''' <summary>
    ''' The cmdRibbonTest callbacks return fixed text and always report the control as visible;
    ''' nothing else in this class depends on them.
    ''' </summary>
    Public Sub cmdRibbonTest_Click(ByVal control As Office.IRibbonControl)
        MsgBox("Button clicked")
    End Sub
    Public Sub cmdHelp_Click(ByVal control As Office.IRibbonControl)
        ' ShowHelp is given the parent of the Outlook application object, not the application
        ' itself.
        ShowHelp(golApp.Parent)
    End Sub
#End Region

#Region "Bubble Titles (Supertips)"

    Public Function cmdRibbonTest_GetSupertip(ByVal control As Office.IRibbonControl) As String
        Const returnValue As String = "This is a tip"
        Return returnValue
    End Function

    Public Function cmdHelp_GetSupertip(ByVal Control As Office.IRibbonControl) As String
        Return g_AppTitle & " Help"

    End Function
#End Region

#Region "Labels for buttons"
    Public Function cmdRibbonTest_GetLabel(ByVal control As Office.IRibbonControl) As String
        Const returnValue As String = "Test Ribbon abc"

        Return returnValue
    End Function
#End Region

#Region "Make button invisible in Word interface etc etc"
    Public Function cmdRibbonTest_GetVisible(ByVal control As Office.IRibbonControl) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' The help button is shown only when FindOutlookInspector maps the control's context to a
    ''' wrapped inspector, so it stays hidden in any window that has no clsInspWrap.
    ''' </summary>
    Public Function cmdHelp_GetVisible(ByVal Control As Office.IRibbonControl) As Boolean
        Dim oClsInspWrap As clsInspWrap 'The class wrapper variable that will contain our object.
        Dim blnValue As Boolean

        oClsInspWrap = FindOutlookInspector(Control.Context)

        If Not oClsInspWrap Is Nothing Then
            blnValue = True
        Else
            blnValue = False
        End If

        oClsInspWrap = Nothing

        Return blnValue

    End Function
#End Region

#End Region


    ''' <summary>
    ''' Holds Nothing until Office has called Ribbon_OnLoad; callers that invalidate through it need
    ''' that callback to have run first.
    ''' </summary>
    Friend ReadOnly Property Ribbon() As Office.IRibbonUI
        Get
            Return m_Ribbon
        End Get
    End Property

    ''' <summary>
    ''' Returns True in every case; no version test is made.
    ''' </summary>
    Private Function VerifyOLVer() As Boolean
        Dim blnResult As Boolean = True
        Return blnResult

    End Function
    ''' <summary>
    ''' NewExplorer calls this lazily until it succeeds. On any failure it shows the error and runs
    ''' TearDown, which leaves m_blnInit False, so callers that check the flag skip their work.
    ''' </summary>
    Private Sub InitHandler()
        'Trap Any Errors
        Dim strLeftVersion As String
        Try

            g_objOL = m_objOutlook
            g_objNS = g_objOL.GetNamespace("MAPI")

            ' The first two characters of the version string pick the major version. For example,
            ' "14.0.7015" gives "14", which maps to 14. "9.0.0" gives "9.", which falls to Case
            ' Else and is caught by the single-character test. A version above 14, such as "15",
            ' maps to its own number, and anything else not listed maps to 0.
            strLeftVersion = Left(g_objOL.Version, 2)

            Select Case strLeftVersion
                Case "10"
                    g_OutlookVersion = 10
                Case "11"
                    g_OutlookVersion = 11
                Case "12"
                    g_OutlookVersion = 12
                Case "13"
                    g_OutlookVersion = 13
                Case "14"
                    g_OutlookVersion = 14
                Case Else
                    If Left(strLeftVersion, 1) = "9" Then
                        g_OutlookVersion = 9
                    ElseIf Val(strLeftVersion) > 14 Then
                        g_OutlookVersion = CInt(Val(strLeftVersion))
                    Else
                        g_OutlookVersion = 0
                    End If
            End Select

            ' Set only once the namespace and version are both known, so code that tests m_blnInit
            ' can rely on g_objOL, g_objNS and g_OutlookVersion.
            m_blnInit = True

        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, "InitHandler - " & g_AppTitle)
            Err.Clear()
            If m_blnTeardown = False Then
                TearDown()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' The first call releases collections, globals and COM references and sets m_blnTeardown; any
    ''' later call returns at once, so the close handlers, InitHandler and OnDisconnection can all
    ''' call it safely in any order.
    ''' </summary>
    Private Sub TearDown()
        Dim lngCount As Integer
        Dim lngCloseLine As Integer = 0
        If m_blnTeardown Then
            Exit Sub
        Else
            Try

                'Clear the TaskPanes Collection Object
                If Not g_colExplWrap Is Nothing Then
                    lngCount = g_colExplWrap.Count
                    If lngCount > 0 Then
                        ' Items are removed from the last index down to 1 so that a removal never
                        ' shifts an index still to be visited; with a count of 3 it removes 3,
                        ' then 2, then 1.
                        For i As Integer = lngCount To 1 Step -1
                            g_colExplWrap.Remove(i)
                        Next
                    End If
                    g_colExplWrap = Nothing
                End If

                'Clear Inspector Wrap collection - Specifically for Word
                If Not g_colInspWrap Is Nothing Then
                    lngCount = g_colInspWrap.Count
                    If lngCount > 0 Then
                        For i As Integer = lngCount To 1 Step -1
                            g_colInspWrap.Remove(i)
                        Next
                    End If
                    g_colInspWrap = Nothing
                End If

                'Clear Store objects
                Call RemoveStoresWrapped()

                'Clear down gcolStoreWrap collection
                gcolStoreWrap = Nothing

            Catch ex As System.Exception
                Err.Clear()
            End Try

            ' These two globals are cleared outside the Try, so they are released even when
            ' clearing the collections threw.
            If Not g_objNS Is Nothing Then g_objNS = Nothing
            If Not g_objOL Is Nothing Then g_objOL = Nothing
            ' lngCloseLine records the step reached; one exception ends the rest of this block, so
            ' references further down the list keep their values if an earlier step fails.
            Try
                lngCloseLine = 1
                m_CTP = Nothing
                lngCloseLine = 2
                CTP = Nothing
                lngCloseLine = 3
                clsArmCopy = Nothing 'Otherwise it crashes and won't show when clicked
                lngCloseLine = 4
                m_olExplorer = Nothing
                lngCloseLine = 5
                m_colExplorers = Nothing
                lngCloseLine = 6
                m_colInspectors = Nothing
                lngCloseLine = 7
                m_olInspector = Nothing
                lngCloseLine = 8 '8/9/14
                m_objNS = Nothing
                lngCloseLine = 9 '9/9/14
                m_objOutlook = Nothing
                lngCloseLine = 10
                m_FormRegion = Nothing
                lngCloseLine = 11
                gRDOSession = Nothing 'This brings down the COM Add-in manually
                'Reset Globals, for uninstall routine
                lngCloseLine = 12
                gDataFile = ""
                lngCloseLine = 13
                gDemo = False
                lngCloseLine = 14
                gLicenced = False
                lngCloseLine = 15
                gLicenseLoaded = False
                lngCloseLine = 16
                gStartUpScreensShows = False
                lngCloseLine = 17
                dsLinkNotes = Nothing
                lngCloseLine = 18
                If Not golApp Is Nothing Then
                    ' ReleaseComObject lowers the runtime wrapper's reference count on the Outlook
                    ' application; golApp itself is not set to Nothing here.
                    Marshal.ReleaseComObject(golApp)
                End If
                lngCloseLine = 19
            Catch ex As System.Exception
                Err.Clear()
            End Try

            ' Both flags are set after the release steps, so even a failure above marks teardown
            ' as done and blocks a second run.
            m_blnTeardown = True
            m_blnInit = False

            'Clear out Garbage collector
            'Collect all generations of memory
            System.GC.Collect()
            ' Wait for all finalizers to complete before continuing
            System.GC.WaitForPendingFinalizers()
        End If
    End Sub
    ''' <summary>
    ''' Does nothing while blnAddinOnConnectionAddExpl is True. Otherwise it stores the explorer in
    ''' m_olExplorer, so that its Close event reaches m_olExplorer_Close, runs InitHandler if it has
    ''' not yet succeeded, and creates a visible, right-docked pane only under the NOTESPANE
    ''' setting.
    ''' </summary>
    Private Sub m_colExplorers_NewExplorer(ByVal Explorer As Outlook.Explorer) Handles m_colExplorers.NewExplorer
        Try

            If blnAddinOnConnectionAddExpl = True Then
                Exit Sub
            End If

            m_olExplorer = Explorer
            If m_blnInit = False Then InitHandler()
            If m_blnInit = True Then
                Try

                    If GetDisplaySetting().Equals("NOTESPANE") Then
                        'Create the CTP for this Explorer.
                        CTP = m_CTP.CreateCTP(CTP_PROGID, CTP_TITLE, m_olExplorer)
                        CTP.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
                        CTP.DockPosition = Office.MsoCTPDockPosition.msoCTPDockPositionRight
                        CTP.Visible = True
                    Else
                        CTP = Nothing
                    End If



                Catch ex As System.Exception
                    CTP = Nothing
                    ' Error 91, object variable not set, is cleared without a message and any
                    ' other error is shown; in both cases CTP is Nothing and the explorer is still
                    ' added.
                    If Err.Number.Equals(91) Then
                        Err.Clear()
                    Else
                        MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, g_AppTitle)
                    End If
                End Try

                ' Every explorer seen after a successful init is wrapped, with its pane or with
                ' Nothing when none was made.
                AddExpl(Explorer, CTP)

            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Tracking moves to the active explorer. Teardown runs only when there is no active explorer
    ''' and no inspector is open; closing the last explorer while one message window is still open
    ''' gives a count of 1, so nothing is torn down yet.
    ''' </summary>
    Private Sub m_olExplorer_Close() Handles m_olExplorer.Close
        m_olExplorer = Nothing
        Try
            m_olExplorer = m_objOutlook.ActiveExplorer()
        Catch ex As System.Exception
            Err.Clear()
        Finally
            If m_olExplorer Is Nothing And m_objOutlook.Inspectors.Count = 0 Then
                If m_blnTeardown = False Then
                    TearDown()
                End If
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the explorer close handler with the roles swapped: teardown needs no active
    ''' inspector and zero explorers, and a failure to get the active inspector is shown to the
    ''' user, not cleared silently.
    ''' </summary>
    Private Sub m_olInspector_Close() Handles m_olInspector.Close
        m_olInspector = Nothing
        Try
            m_olInspector = m_objOutlook.ActiveInspector()
        Catch ex As System.Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, "InspectorClose - " & g_AppTitle)
            Err.Clear()
        Finally
            If m_olInspector Is Nothing AndAlso m_objOutlook.Explorers.Count = 0 Then
                If m_blnTeardown = False Then
                    TearDown()
                End If
            End If
        End Try
    End Sub
    ''' <summary>
    ''' A send that another handler has already cancelled is left alone.
    ''' </summary>
    Private Sub m_objOutlook_ItemSend(ByVal Item As Object, ByRef Cancel As Boolean) Handles m_objOutlook.ItemSend

        If Cancel Then
            Exit Sub

        End If

        ' Item is late bound, so any exception here, including one from reading Class or
        ' VotingOptions, is swallowed and the send goes ahead unchanged.
        Try

            If Not Item.Class = Outlook.OlObjectClass.olMail Then
                'If the object is not an email, exit
                Exit Sub
            End If

            'Skip if Voting buttons are used.
            If GetEmailFormatFixSetting().Equals(1) Then 'Setting is enabled if this is on.
                ' With the format-fix setting on, there are four cases. If TNEF is set and the
                ' mail has voting options, TNEF_Delete is offered; if TNEF is not set and the mail
                ' has no voting options, TNEF_Set is offered. The other two combinations send
                ' without a prompt.
                If TNEFIsSet() Then 'TNEF is Set, so we need to remove it to allow Voting e-mails to go through correctly
                    If Not Item.VotingOptions.Equals("") Then
                        If MsgBox("Due to a setting in Email Notes, Voting Emails will not be correctly received by recipients." & vbNewLine & vbNewLine & _
                               "Would you like Email Notes to change the setting now to allow Voting Emails?", vbInformation + vbYesNo, "Sending out Voting Email -" & g_AppTitle) = vbYes Then

                            'Change the TNEF setting to 0 so that voting is viewable
                            If TNEF_Delete() = True Then

                                ' Only OK saves the item, cancels this send and quits Outlook;
                                ' choosing Cancel lets the send go on, with the registry change
                                ' already made.
                                If MsgBox("The setting has been changed successfully. Outlook will now shut down." & vbNewLine & vbNewLine & "Please restart Outlook and send your email again (it has been saved to the Drafts folder).", vbInformation + vbOKCancel, "Outlook re-start required - " & g_AppTitle) = vbOK Then
                                    Item.save()
                                    Cancel = True
                                    golApp.Quit()
                                End If
                            Else
                                MsgBox("The Settings was not changed, Please contact support@vendor.example for further assistance.", vbInformation, "EmailNotes Settings was not successfully changed.")
                            End If
                        End If
                    End If
                Else 'Not Set or not definitely true
                    If Item.VotingOptions.Equals("") Then
                        If MsgBox("Email Notes needs to update a setting so that emails stay formatted on all email programs." & vbNewLine & vbNewLine & "Would you like Email Notes to change the setting now?" & vbNewLine & vbNewLine & "(If you click No, the email will be sent out but may not display correctly in Gmail, Yahoo mail etc)", vbInformation + vbYesNo, "Sending out normal Email -" & g_AppTitle) = vbYes Then
                            If TNEF_Set() = True Then
                                ' Same restart flow as the voting branch, applied after TNEF_Set
                                ' has succeeded.
                                If MsgBox("The setting has been changed successfully. Outlook will now shut down." & vbNewLine & vbNewLine & "Please restart Outlook and send your email again (it has been saved to the Drafts folder).", vbInformation + vbOKCancel, "Outlook re-start required - " & g_AppTitle) = vbOK Then
                                    Item.save()
                                    Cancel = True
                                    golApp.Quit()
                                End If
                            Else
                                MsgBox("The Settings was not changed, Please contact support@vendor.example for further assistance.", vbInformation, "EmailNotes Settings was not successfully changed.")
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As System.Exception
            'Do nothing
        End Try

    End Sub

#Region "Button Callbacks"

    'Ribbon(Menu)

    Public Sub cmdEmailNotes_Click(ByVal control As Office.IRibbonControl)

        ' Saves the pane content of the clicked inspector before EmailNotesButtonClicked runs. The
        ' Finally still calls the handler when the save fails, but nothing runs when the context
        ' has no wrapped inspector.
        Dim objTaskPane As TaskPane = Nothing
        Dim objCTP As Office.CustomTaskPane = Nothing
        Dim oClsInspWrap As clsInspWrap 'The class wrapper variable that will contain our object.

        'EmailNotes is clicked from the Toolbar ribbon
        oClsInspWrap = FindOutlookInspector(control.Context)
        If Not oClsInspWrap Is Nothing Then
            Try
                objCTP = oClsInspWrap.TaskPane
                objTaskPane = objCTP.ContentControl
                If Not objTaskPane Is Nothing Then
                    objTaskPane.Save()
                End If
            Catch ex As System.Exception
                Err.Clear()
            Finally
                Call EmailNotesButtonClicked(ClickedFrom.Inspector, False)


            End Try

        End If
        objTaskPane = Nothing
        objCTP = Nothing
        oClsInspWrap = Nothing

    End Sub
    ''' <summary>
    ''' The label follows NoteExists for the inspector's current item, and the ampersand before o
    ''' sets the access key. When no wrapper is found the function returns Nothing.
    ''' </summary>
    Public Function cmdEmailNotes_Label(ByVal control As Office.IRibbonControl) As String

        'Not Used 8/12/13
        Dim oClsInspWrap As clsInspWrap
        Dim mitem1 As Object

        oClsInspWrap = FindOutlookInspector(control.Context)
        If Not oClsInspWrap Is Nothing Then
            mitem1 = oClsInspWrap.Inspector.CurrentItem
            If NoteExists(ClickedFrom.Inspector, mitem1) Then
                Return "View N&otes"
            Else
                Return "Add N&otes"
            End If
        End If
        oClsInspWrap = Nothing
    End Function

    ''' <summary>
    ''' Uses the same lookup as the label; the supertip is Nothing when the context is not a wrapped
    ''' inspector.
    ''' </summary>
    Public Function cmdEmailNotes_GetSupertip(ByVal control As Office.IRibbonControl) As String

        Dim oClsInspWrap As clsInspWrap
        Dim mitem1 As Object

        oClsInspWrap = FindOutlookInspector(control.Context)
        If Not oClsInspWrap Is Nothing Then

            mitem1 = oClsInspWrap.Inspector.CurrentItem
            If NoteExists(ClickedFrom.Inspector, mitem1) Then
                Return "View Email Notes"
            Else
                Return "Add Notes to Email"
            End If
        End If
        oClsInspWrap = Nothing

    End Function

    ''' <summary>
    ''' The reply, reply-all and forward inspector handlers share one pattern: the wrapper's
    ''' MailItem goes to RespondUsingNotes with the matching MailResponder value, and no wrapper
    ''' means no action.
    ''' </summary>
    Sub cmdReplyWithNotes_Click(ByVal Control As Office.IRibbonControl)
        'Find the object to work with from clicked item
        Dim oClsInspWrap As clsInspWrap 'The class wrapper variable that will contain our object.
        Dim olMailItmReply As Outlook.MailItem

        oClsInspWrap = FindOutlookInspector(Control.Context)
        If Not oClsInspWrap Is Nothing Then
            olMailItmReply = oClsInspWrap.MailItem
            'ENCode
            Call RespondUsingNotes(olMailItmReply, MailResponder.Reply)
        End If
        oClsInspWrap = Nothing
    End Sub
    Sub cmdReplyToAllWithNotes_Click(ByVal Control As Office.IRibbonControl)
        'Find the object to work with from clicked item
        Dim oClsInspWrap As clsInspWrap 'The class wrapper variable that will contain our object.
        Dim olMailItmReplyAll As Outlook.MailItem

        oClsInspWrap = FindOutlookInspector(Control.Context)
        If Not oClsInspWrap Is Nothing Then
            olMailItmReplyAll = oClsInspWrap.MailItem
            'ENCode
            Call RespondUsingNotes(olMailItmReplyAll, MailResponder.ReplyAll)
        End If
        oClsInspWrap = Nothing
    End Sub
    Sub cmdForwardWithNotes_Click(ByVal Control As Office.IRibbonControl)
        'Find the object to work with from clicked item
        Dim oClsInspWrap As clsInspWrap 'The class wrapper variable that will contain our object.
        Dim olMailItmForward As Outlook.MailItem

        oClsInspWrap = FindOutlookInspector(Control.Context)
        If Not oClsInspWrap Is Nothing Then
            olMailItmForward = oClsInspWrap.MailItem
            'ENCode
            Call RespondUsingNotes(olMailItmForward, MailResponder.Forward)
        End If
        oClsInspWrap = Nothing
    End Sub

#Region "Explorer"
    ''' <summary>
    ''' Only the first selected item is tested; with an empty selection Item(1) throws, the error is
    ''' cleared and nothing happens. After a note action, m_ERibbon is invalidated so the button
    ''' label is fetched again.
    ''' </summary>
    Sub cmdEmailNotesExplorer_Click(ByVal Control As Office.IRibbonControl)
        Try
            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection.Item(1)) = True Then
                Call EmailNotesButtonClicked(ClickedFrom.Explorer, False)
                If Not m_ERibbon Is Nothing Then m_ERibbon.Invalidate() 'Refresh the Ribbon so that the label changes on the 1st note
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Sub cmdSearchNotesExplorer_Click(ByVal Control As Office.IRibbonControl)
        Try
            ' DoEvents lets pending window messages be processed before the search screen opens.
            Application.DoEvents()

            OpenSearchScreen("")

        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Sub cmdReplyWithNotesRibbon_Click(ByVal Control As Office.IRibbonControl)
        'ERibbon button clicked (Explorer)
        Try
            ' The first read of Selection(1) only probes for a selection: an empty one throws here
            ' and the user is told to pick an e-mail. The item is read again for the type check
            ' and for RespondUsingNotes.
            Dim oMail As Object
            Try
                oMail = golApp.ActiveExplorer.Selection(1)
            Catch ex As System.Exception
                MsgBox("You can only use this tool from e-mails." & vbNewLine & vbNewLine & "Please select an e-mail first.", vbInformation + vbOKOnly, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) = True Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection(1), MailResponder.Reply)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try

    End Sub
    Sub cmdReplyToAllWithNotesRibbon_Click(ByVal Control As Office.IRibbonControl)
        Try
            ' Same probe, check and respond flow as the explorer reply button, with ReplyAll.
            Dim oMail As Object
            Try
                oMail = golApp.ActiveExplorer.Selection(1)
            Catch ex As System.Exception
                MsgBox("You can only use this tool from e-mails." & vbNewLine & vbNewLine & "Please select an e-mail first.", vbInformation + vbOKOnly, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) = True Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection(1), MailResponder.ReplyAll)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try

    End Sub

    Sub cmdForwardWithNotesRibbon_Click(ByVal Control As Office.IRibbonControl)
        Try
            ' Same probe, check and respond flow as the explorer reply button, with Forward.
            Dim oMail As Object
            Try
                oMail = golApp.ActiveExplorer.Selection(1)
            Catch ex As System.Exception
                MsgBox("You can only use this tool from e-mails." & vbNewLine & vbNewLine & "Please select an e-mail first.", vbInformation + vbOKOnly, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try

            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection(1)) = True Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection(1), MailResponder.Forward)
            End If
        Catch ex As System.Exception
            Err.Clear()
        End Try

    End Sub

    Sub cmdAddENViewRibbon_Click(ByVal Control As Office.IRibbonControl)
        Try
            Try
            Catch ex As System.Exception
                MessageBox.Show("EmailNotes could not be added to this View.", "EmailNotes View - " & g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Err.Clear()
                Exit Sub
            End Try

            'Check if the user is licensed before enabling access to VIEW inspector popup

            If LicenseCheckAndDisplay() = False Then
                Exit Sub
            End If


            ' Reached only when LicenseCheckAndDisplay returned True; any error from ViewDriver is
            ' cleared.
            ViewDriver()

        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub

    Sub cmdENRegisterEmailNotesRibbon_Click(ByVal Control As Office.IRibbonControl)
        Try
            Dim frmTemp As frmActivate
            Try
                ' The activation form is shown modally, so Close runs only after the user
                ' dismisses it.
                frmTemp = New frmActivate 'Code that the license keys will load
                frmTemp.ShowDialog()
                frmTemp.Close()
            Catch ex As System.Exception
                Err.Clear()
            Finally
                frmTemp = Nothing
            End Try

            Try
                ' Runs in its own Try, so an error here is cleared apart from the dialog step
                ' above.
                DisplayDeactivationEmailNoNetConnection()
            Catch ex As System.Exception
                Err.Clear()
            End Try
        Catch ex As System.Exception
            Err.Clear()
        End Try

    End Sub

    Sub cmdENAboutRibbon_Click(ByVal Control As Office.IRibbonControl)
        Dim frmTemp As frmAbout

        Try
            frmTemp = New frmAbout
            frmTemp.ShowDialog()
        Catch ex As System.Exception
            Err.Clear()
        Finally
            ' Unlike the activation handler, this one disposes the form in Finally; frmTemp is
            ' Nothing when construction failed, so the check skips the Dispose call.
            If Not frmTemp Is Nothing Then frmTemp.Dispose()
            frmTemp = Nothing
        End Try

        Try
            ' Runs after the About form closes, with errors cleared the same way as after
            ' activation.
            DisplayDeactivationEmailNoNetConnection()
        Catch ex As System.Exception
            Err.Clear()
        End Try
    End Sub


#End Region

#End Region

End Class
