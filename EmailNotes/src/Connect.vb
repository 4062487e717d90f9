' Connects an add-in to Outlook and drives it through Outlook's events and ribbon callbacks.
' OnConnection checks the Outlook version, fills the shared globals (application, version, title
' and RDO session) and wraps the explorers that already exist; OnStartupComplete then runs the
' update-check prompt and attaches task panes, and the NewExplorer and NewInspector handlers wrap
' windows opened later. Ribbon callbacks and context-menu buttons read the active explorer, or the
' inspector behind the ribbon context, and hand the work to the note, response and license
' routines. The task pane factory arrives through CTPFactoryAvailable and must be present before
' any pane can be created. TearDown releases the wrappers and COM references once, guarded by
' m_blnTeardown, and runs from OnDisconnection or when the last window closes.
Option Compare Text
Option Explicit On
Imports System.IO
Imports System.Reflection.Assembly
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms
Imports stdole
Imports Microsoft.Office.Core
Imports Extensibility
Imports Microsoft.Office.Interop
Imports Office = Microsoft.Office.Core

''' <summary>
''' COM registration exposes the class under this ProgID and GUID. OnConnection later reads the
''' ProgID back from the add-in instance into g_strProgID for the command-bar OnAction strings.
''' </summary>
<ProgIdAttribute("EmailNotes.Connect")>
<GuidAttribute("8FC10FA2-4354-4610-9603-250A31804C50")>
Public Class Connect
    Implements IDTExtensibility2
    Implements IRibbonExtensibility
    Implements ICustomTaskPaneConsumer
    Private m_FormRegion As Outlook.FormRegion
    Private Const FORM_REGION_NAME As String = "EmailNotes"
    Private Const FORM_REGION_OFS_FILE As String = "emailnotes.ofs"
    Private Const FORM_REGION_MANIFEST As String = "EmailNotes.xml"
    ''' <summary>
    ''' The context-menu buttons are created in ItemContextMenuDisplay. Because they are WithEvents
    ''' fields, their Click events reach the two handlers near the end of the class.
    ''' </summary>
    Private WithEvents oExpRightClick_EN As Office.CommandBarButton
    Private WithEvents oExpRightClick_CopyNoteToClipboard As Office.CommandBarButton
    Private mblnTearDown As Boolean
    ''' <summary>
    ''' Office supplies the task pane factory through CTPFactoryAvailable. Until then the field is
    ''' Nothing, and every CreateCTP call below throws.
    ''' </summary>
    Dim m_CTP As ICTPFactory
    ''' <summary>
    ''' Holds only the most recently created task pane. Each explorer or inspector handler
    ''' overwrites it before passing it to AddExpl or AddInsp, so the pane that belongs to a window
    ''' is the one stored on that window's wrapper, not this field.
    ''' </summary>
    Private CTP As Office.CustomTaskPane
    ''' <summary>
    ''' ProgID of the control hosted inside each task pane, and the pane caption. Every CreateCTP
    ''' call in this class uses both.
    ''' </summary>
    Private Const CTP_PROGID As String = "EmailNotes.TaskPane"
    Private Const CTP_TITLE As String = "Email Notes"


    ''' <summary>
    ''' Set from the add-in object that Office passes to OnConnection. Its Object property is
    ''' pointed at this instance there.
    ''' </summary>
    Private addInInstance As Office.COMAddIn
    '---------------------------------------------------------------------
    Private WithEvents m_objOutlook As Outlook.Application
    '
    Private WithEvents m_objNS As Outlook.NameSpace
    '
    Private WithEvents m_colExplorers As Outlook.Explorers
    '
    Private WithEvents m_olExplorer As Outlook.Explorer
    '
    Private WithEvents m_colInspectors As Outlook.Inspectors
    '
    Private WithEvents m_olInspector As Outlook.Inspector
    '
    Private m_blnTeardown As Boolean
    ''' <summary>
    ''' True only after InitHandler finishes without an exception. TearDown resets it, and
    ''' NewExplorer calls InitHandler again whenever it is False.
    ''' </summary>
    Private m_blnInit As Boolean
    ''' <summary>
    ''' Office calls this with the factory for custom task panes. It must run before any pane
    ''' creation in OnStartupComplete, NewExplorer or NewInspector can succeed.
    ''' </summary>
    Public Sub CTPFactoryAvailable(ByVal CTPFactoryInst As Microsoft.Office.Core.ICTPFactory) Implements Microsoft.Office.Core.ICustomTaskPaneConsumer.CTPFactoryAvailable
        m_CTP = CTPFactoryInst
    End Sub

    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements IDTExtensibility2.OnBeginShutdown

    End Sub
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements IDTExtensibility2.OnAddInsUpdate

    End Sub

    ''' <summary>
    ''' Removes the add-in's command bars, unloads the Word add-in where a Word editor may be
    ''' involved, and then tears down. Each stage has its own Try, so a failure in one stage doesn't
    ''' stop the next.
    ''' </summary>
    Public Sub OnDisconnection( _
        ByVal RemoveMode As Extensibility.ext_DisconnectMode, _
        ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnDisconnection

        Dim lngErr As Integer
        Dim objEx As Exception
        Dim objWord As Object
        Try
            lngErr = 1
            ' For Outlook 12 and later, RemoveInspToolbar returns at once, so this call has an
            ' effect only for older versions.
            RemoveInspToolbar("EmailNotes for Outlook")

            lngErr = 2
            RemoveExplToolbar("EmailNotes for Outlook")

            lngErr = 3
            ' The menu is looked up by g_AppTitle, which OnConnection sets to the assembly name.
            RemoveExplMenu(g_AppTitle)

            lngErr = 4
        Catch objEx
            Err.Clear()
        End Try
        Try
            lngErr = 5
            ' Versions 9 and 12 or higher skip the Word branch. Only the other values InitHandler
            ' can assign (0, 10 and 11) reach it.
            If g_OutlookVersion >= 12 Or g_OutlookVersion = 9 Then
            Else
                Try
                    lngErr = 6
                    Try
                        ' GetObject with no path attaches to a Word instance that is already
                        ' running. When none is running it throws, the exception is swallowed, and
                        ' objWord stays Nothing.
                        objWord = GetObject(, "Word.Application")
                    Catch objEx2 As Exception
                    End Try

                    lngErr = 7
                    If Not objWord Is Nothing Then
                        lngErr = 8
                        Call UnLoadAddin(objWord)
                        lngErr = 9
                    End If
                    lngErr = 10
                    If Not objWord Is Nothing Then
                        objWord = Nothing
                    End If
                Catch objEx3 As Exception
                    Err.Clear()
                End Try
            End If
            Try
                ' Close handlers may already have torn down, and the flag keeps TearDown from
                ' running twice.
                If Not m_blnTeardown Then Call TearDown()
            Catch objEx2 As Exception
                Err.Clear()
            End Try
        Catch objEx3 As Exception
            Err.Clear()
        Finally
            objWord = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Visits every wrapped explorer and deletes the named toolbar from its command bars. Each
    ''' explorer is displayed before its bars are read.
    ''' </summary>
    Private Sub RemoveExplToolbar(ByVal strToolbarName As String)

        Dim objOLCmdBar As CommandBar
        Dim objExplorer As Outlook.Explorer
        Dim objExplWrap As New clsExplWrap
        ' With Resume Next, an explorer without the toolbar makes Item fail, and the loop moves on
        ' to the next explorer.
        On Error Resume Next
        objOLCmdBar = Nothing
        For Each objExplWrap In g_colExplWrap
            objExplorer = objExplWrap.Explorer
            objExplorer.Display()
            objOLCmdBar = objExplorer.CommandBars.Item(strToolbarName)
            If Not objOLCmdBar Is Nothing Then
                objOLCmdBar.Delete()
                ' Resetting the reference after each deletion means that, when Item fails for a
                ' later explorer, the toolbar already deleted is not deleted again.
                objOLCmdBar = Nothing
            End If
        Next
        objOLCmdBar = Nothing
        objExplorer = Nothing
        objExplWrap = Nothing
    End Sub

    ''' <summary>
    ''' Deletes the popup named strMenuName from the Tools menu of every wrapped explorer. It also
    ''' removes Tools when that leaves the menu with no controls.
    ''' </summary>
    Private Sub RemoveExplMenu(ByVal strMenuName As String)

        Dim objOLCmdTop As CommandBarPopup
        Dim objOLCmdBarPop As CommandBarPopup
        Dim objExplorer As Outlook.Explorer
        Dim objExplWrap As New clsExplWrap
        On Error Resume Next
        For Each objExplWrap In g_colExplWrap
            objExplorer = objExplWrap.Explorer
            objExplorer.Display()
            objOLCmdTop = CType(objExplorer.CommandBars("Menu Bar").Controls("&Tools"), CommandBarPopup)
            If Not objOLCmdTop Is Nothing Then
                objOLCmdBarPop = CType(objOLCmdTop.CommandBar.Controls(strMenuName), CommandBarPopup)
                objOLCmdBarPop.Delete()
                ' Only a Tools menu emptied by the deletion above is removed. A Tools menu with
                ' other controls stays.
                If objOLCmdTop.Controls.Count = 0 Then
                    objOLCmdTop.Delete()
                End If
            End If
        Next
        objExplWrap = Nothing
        objExplorer = Nothing
        objOLCmdTop = Nothing
        objOLCmdBarPop = Nothing
    End Sub

    ''' <summary>
    ''' For inspectors that use Word as the editor, it unloads the Word add-in rather than touching
    ''' the inspector's command bars. For other inspectors, it deletes the named toolbar.
    ''' </summary>
    Private Sub RemoveInspToolbar(ByVal strToolbarName As String)

        Dim objOLCmdBar As CommandBar
        Dim objInspector As Outlook.Inspector
        Dim objInspWrap As New clsInspWrap
        ' Inspector toolbars are not handled from Outlook 12 on, so the loop never runs there.
        If g_OutlookVersion >= 12 Then Exit Sub
        On Error Resume Next
        objOLCmdBar = Nothing
        For Each objInspWrap In g_colInspWrap
            objInspector = objInspWrap.Inspector
            objInspector.Display()
            If objInspector.EditorType = Outlook.OlEditorType.olEditorWord Then
                Call UnLoadAddin(objInspector.WordEditor.Application)
            Else
                objOLCmdBar = objInspector.CommandBars.Item(strToolbarName)
                If Not objOLCmdBar Is Nothing Then
                    objOLCmdBar.Delete()
                    objOLCmdBar = Nothing
                End If
            End If
        Next
        objOLCmdBar = Nothing
        objInspector = Nothing
        objInspWrap = Nothing
    End Sub
    ''' <summary>
    ''' Runs after Outlook finishes starting. It decides whether to prompt for an update check,
    ''' gives every wrapped explorer without a pane its task pane in pane mode, and registers the
    ''' data stores when note searching is off.
    ''' </summary>
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

        Dim blnSearchNotes As Boolean
        Dim dtLastCheckUpdatedDate As DateTime
        Dim lngCounter As Long
        Dim objExplWrap As clsExplWrap

        Dim objPSTStore As Object
        Try
            Dim strLastCheckUpdateDate As String
            ' The value read from the registry is either "DoNotCheck", a date, or empty when
            ' nothing was stored.
            strLastCheckUpdateDate = Trim(GetSetting("zenrono", "0x5419356251", "LastCheckUpdateDate", ""))

            ' With no explorer open, and Outlook started for Send To Mail Recipient on a version
            ' above 10, the update prompt is suppressed for this start.
            If m_colExplorers.Count < 1 AndAlso (SendToMailRecipient() = True And g_OutlookVersion > 10) Then
                strLastCheckUpdateDate = "DoNotCheck"
            End If

            ' Case example: with nothing stored on day D, the Else branch stores D+6.
            ' DateDiff("d", D+6, Now) is 0 on D+6 and 1 on D+7, so the prompt first appears on
            ' D+7. "DoNotCheck" skips all of this.
            If strLastCheckUpdateDate = "DoNotCheck" Then

            ElseIf IsDate(strLastCheckUpdateDate) Then
                ' The string converts to a date implicitly. IsDate has just confirmed that the
                ' string parses.
                dtLastCheckUpdatedDate = strLastCheckUpdateDate

                If DateDiff("d", dtLastCheckUpdatedDate, Now) >= 1 Then
                    'Re-used form from word mail addin
                    Dim frmBox As New frmConfirmCheckUpdate
                    frmBox.ShowDialog()
                    frmBox = Nothing
                End If
            Else
                ' The short-date string converts back to a date for DateAdd. The result is stored
                ' as text through SaveSetting.
                SaveSetting("zenrono", "0x5419356251", "LastCheckUpdateDate", DateAdd("d", 6, FormatDateTime(Today, vbShortDate)))
            End If

            CreateProgSettingsFolder()

            TrialExpired()

            blnSearchNotes = GetSearchNotes()

            For Each objExplWrap In g_colExplWrap
                ' The display setting is read again for each explorer. "NOTESPANE" selects the
                ' pane display, and other values leave explorers without a pane here.
                If GetDisplaySetting.Equals("NOTESPANE") Then
                    ' Explorers that already have a pane are skipped, so running this after
                    ' NewExplorer doesn't create a second pane.
                    If objExplWrap.TaskPane Is Nothing Then
                        'Create Task Pane
                        Try
                            ' If the factory has not arrived yet, m_CTP is Nothing and CreateCTP
                            ' throws. The Catch then shows the error and stores Nothing on the
                            ' wrapper.
                            CTP = m_CTP.CreateCTP(CTP_PROGID, CTP_TITLE, objExplWrap.Explorer)
                            CTP.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
                            CTP.DockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
                            ' Startup panes are created hidden, unlike the ones NewExplorer
                            ' creates, which are made visible.
                            CTP.Visible = False
                        Catch ex As Exception
                            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, "OnStartUpComplete - " & g_AppTitle)
                            CTP = Nothing
                            Err.Clear()
                        End Try
                        objExplWrap.TaskPane = CTP
                    End If
                End If
            Next

            ' When note searching is off, each store in the RDO session that PSTExists accepts is
            ' registered with AddStore. The store collection is indexed from 1.
            If blnSearchNotes = False Then
                For lngCounter = 1 To gRDOSession.Stores.Count
                    Try
                        objPSTStore = gRDOSession.Stores(lngCounter)
                        Try
                        Catch objEx2 As Exception
                            objPSTStore = Nothing
                            Err.Clear()
                        End Try
                        If objPSTStore IsNot Nothing AndAlso PSTExists(objPSTStore) = True Then
                            AddStore(objPSTStore)
                        End If

                    Catch objEx3 As Exception
                        Err.Clear()
                    End Try
                    ' The reference is cleared on every pass, so a failure on the next store
                    ' cannot reuse the previous one.
                    objPSTStore = Nothing
                Next
            End If

        Catch objEx As Exception
            Err.Clear()
        Finally
            objExplWrap = Nothing
            objPSTStore = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Order matters here. The version check comes first, then the globals and the RDO session are
    ''' set up, then explorers are wrapped with blnAddinOnConnectionAddExpl set, and only after that
    ''' are namespace and inspector events hooked.
    ''' </summary>
    Public Sub OnConnection( _
        ByVal application As Object, _
        ByVal connectMode As Extensibility.ext_ConnectMode, _
        ByVal addInInst As Object, _
        ByRef custom As System.Array) _
        Implements Extensibility.IDTExtensibility2.OnConnection

        Dim strDisplaySetting As String = ""
        On Error Resume Next

        Dim objOLApp As Outlook.Application = CType(application, Outlook.Application)

        ' Left of "14.0.x" is "14", which passes. "11.0.x" gives 11, so a message is shown and the
        ' add-in connects no further.
        If CInt(Left(objOLApp.Version, 2)) < 12 Then
            MsgBox("EmailNotes currently supports Outlook 2007 and Outlook 2010 only.", vbInformation + vbOKOnly, "Installed Outlook Version not supported - EmailNotes for Outlook")
            objOLApp = Nothing
            Exit Sub
        End If


        'Clear any errors
        If Err.Number Then Err.Clear()
        objOLApp = Nothing
        On Error GoTo 0


        ' While this flag is True, NewExplorer ignores new explorers. That covers the explorer
        ' this method may add itself, which it wraps directly. L1 resets the flag.
        blnAddinOnConnectionAddExpl = True

        'Set the flag so we know we need to teardown.
        m_blnTeardown = False

        'set connected addin
        addInInstance = Nothing
        ' TryCast gives Nothing when Office passes something other than a COMAddIn, and the Else
        ' branch then tears down.
        addInInstance = TryCast(addInInst, COMAddIn)
        If (addInInstance Is Nothing = False) Then

            'Get the Outlook Application Object
            m_objOutlook = CType(application, Outlook.Application)
            golApp = CType(application, Outlook.Application)
            ' AfterStartup means the add-in was loaded by hand while Outlook was running. The
            ' message text depends on the display setting.
            If connectMode = Extensibility.ext_ConnectMode.ext_cm_AfterStartup Then
                strDisplaySetting = GetDisplaySetting()
                If strDisplaySetting.Equals("NOTESPANE") Then
                    MsgBox("Please restart Outlook for the EmailNotes pane to be displayed.", vbInformation + vbOKOnly, "EmailNotes for Outlook")
                Else
                    MsgBox("Please restart Outlook for the EmailNotes toolbar to be displayed correctly.", vbInformation + vbOKOnly, "EmailNotes for Outlook")
                End If
            End If
            blnFormRegionLoaded = False
            ' When this check returns True, connection stops before setup, so no events are hooked
            ' and no globals beyond the application are filled.
            If BigCompanyTestExpire() = True Then
                Exit Sub
            End If


            InitializeSetup()

            ' Assigning the WithEvents field is what hooks the NewExplorer handler.
            m_colExplorers = m_objOutlook.Explorers
            g_strProgID = addInInstance.ProgId
            ' Code holding the COM add-in object can reach this instance through Object and call
            ' public members such as WordEditorVariablesGet and WordEditorVariablesSet.
            addInInstance.Object = Me
            mblnTearDown = False '' FALSE while running
            g_AppTitle = GetExecutingAssembly.GetName.Name
            ' The session object is created late-bound from its ProgID, and InitializeRDOSession
            ' then prepares it.
            gRDOSession = CreateObject("enRedemption.enRDOSession")
            InitializeRDOSession()
            gblnGoogleApp = False


            ' Explorers exist on a normal start. With none, Outlook was started without a main
            ' window, for example from Send To Mail Recipient.
            If m_colExplorers.Count > 0 Then

                Err.Clear()

                On Error Resume Next
                ' Creating this component only tests that it is registered. The object is released
                ' at once, and a failure shows an installation message and jumps to L1, skipping
                ' all event hooks.
                clsArmCopy = CreateObject("CyteLor.CopyProtect")

                If Err.Number Then 'File not found
                    clsArmCopy = Nothing
                    MessageBox4Word(g_AppTitle & _
                        " is not installed correctly." & _
                        vbCrLf & vbCrLf & "Please try installing " _
                        & g_AppTitle & " again.", _
                        vbCritical + vbOKOnly, _
                        "Installation Problem - " & g_AppTitle)
                    GoTo L1
                End If
                clsArmCopy = Nothing

                ' The first explorer becomes the one whose Close and SelectionChange events are
                ' tracked.
                m_olExplorer = m_objOutlook.Explorers.Item(1)
                InitHandler()
                If m_blnInit Then
                    Dim iCounter As Integer
                    ' Each existing explorer is wrapped with whatever CTP currently holds,
                    ' normally no pane. OnStartupComplete later creates panes for wrappers whose
                    ' TaskPane is still Nothing.
                    For iCounter = 1 To golApp.Explorers.Count
                        Call AddExpl(golApp.Explorers(iCounter), CTP)
                    Next iCounter
                End If

                m_objNS = m_objOutlook.GetNamespace("MAPI")
                m_colInspectors = m_objOutlook.Inspectors
                If Not VerifyOLVer() Then
                    Call TearDown()
                    Exit Sub
                End If
            Else

                ' InitHandler has to run before the test below, because it sets g_OutlookVersion.
                InitHandler()

                If SendToMailRecipient() = True And g_OutlookVersion > 10 Then
                    ' Opening an Inbox explorer gives the Send To session a window. NewExplorer
                    ' ignores it because blnAddinOnConnectionAddExpl is still True.
                    m_colExplorers.Add(m_objOutlook.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox), Outlook.OlFolderDisplayMode.olFolderDisplayNormal)
                    InitHandler()
                    gLicenced = LicenseLoad()
                    ' A stored user key that DisabledUnlockCode rejects overrides a successful
                    ' license load.
                    If DisabledUnlockCode(GetSetting("zenrono", "0x5419356251", "UserKey", "")) Then
                        gLicenced = False
                    End If
                    Call StartupScreens(True)
                End If
            End If
            On Error GoTo L1

        Else
            Call TearDown()
        End If

' Every path that reaches the end clears any leftover error here and reopens NewExplorer handling
' by resetting the flag.
L1:
        If Err.Number Then
            Err.Clear()
        End If
        blnAddinOnConnectionAddExpl = False
    End Sub
#Region "Ribbon"
    ''' <summary>
    ''' Office calls this once per ribbon type. The compose and read mail ribbons get XML only in
    ''' "NOTESBUTTON" mode, and otherwise leave the Select and return Nothing. The explorer ribbon
    ''' always gets XML built from both settings, and other ribbons get an empty string.
    ''' </summary>
    Public Function GetCustomUI(ByVal RibbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        Dim blnSearchNotes As Boolean
        Dim strDisplaySetting As String = ""
        strDisplaySetting = GetDisplaySetting()
        blnSearchNotes = GetSearchNotes()

        Select Case RibbonID
            Case "Microsoft.Outlook.Mail.Compose"
                If strDisplaySetting.Equals("NOTESBUTTON") Then
                    Return GetRibbonMailCompose()
                Else
                    Exit Select
                End If
            Case "Microsoft.Outlook.Mail.Read"
                If strDisplaySetting.Equals("NOTESBUTTON") Then
                    Return GetRibbonMailRead(strDisplaySetting)
                Else
                    Exit Select
                End If
            Case "Microsoft.Outlook.Explorer"
                Return GetRibbonExplorerFolder(strDisplaySetting, blnSearchNotes)
            Case Else
                Return String.Empty
        End Select
    End Function
    Public Function cmdSearchNotesExplorer_GetImage(ByVal control As office.IRibbonControl) _
        As System.Drawing.Bitmap
        ' A new Bitmap copy of the resource is returned on each call.
        Return New System.Drawing.Bitmap(My.Resources.EN_RIBBON_SEARCH)
    End Function
    ''' <summary>
    ''' Office passes the ribbon object through the onLoad callback. It is kept so that Invalidate
    ''' can later make Office call the label, enabled and visible callbacks again.
    ''' </summary>
    Public Sub Ribbon_OnLoad(ByVal Ribbon As office.IRibbonUI)
        m_Ribbon = Ribbon
    End Sub
    Public Sub ERibbon_OnLoad(ByVal Ribbon As office.IRibbonUI)
        ' This explorer ribbon object is the one cmdEmailNotesExplorer_Click invalidates after
        ' showing notes.
        m_ERibbon = Ribbon
    End Sub
    Public Sub cmdRibbonTest_Click(ByVal control As office.IRibbonControl)
        MsgBox("Button clicked")
    End Sub
    Public Sub cmdHelp_Click(ByVal control As office.IRibbonControl)
        ShowHelp(golApp.Parent)
    End Sub
    Public Function cmdRibbonTest_GetSupertip(ByVal control As office.IRibbonControl) _
        As String
        Dim strRibbonTip As String = "This is a tip"

        Return strRibbonTip
    End Function
    Public Function cmdHelp_GetSupertip(ByVal Control As office.IRibbonControl) As String
        Dim strRibbonTip As String = g_AppTitle & " Help"
        Return strRibbonTip
    End Function
    Public Function cmdRibbonTest_GetLabel(ByVal control As office.IRibbonControl) As String
        Dim strLabel As String = "Test Ribbon abc"
        Return strLabel
    End Function
    Public Function cmdRibbonTest_GetVisible(ByVal control As office.IRibbonControl) _
        As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Visible only when the ribbon context maps to an inspector that FindOutlookInspector finds
    ''' among the wrappers.
    ''' </summary>
    Public Function cmdHelp_GetVisible(ByVal Control As office.IRibbonControl) As Boolean
        Dim objInspWrap As clsInspWrap

        objInspWrap = FindOutlookInspector(Control.Context)
        If objInspWrap Is Nothing Then
            cmdHelp_GetVisible = False
        Else
            cmdHelp_GetVisible = True
        End If
        objInspWrap = Nothing
    End Function
    Public Function cmdSearchNotesExplorer_GetVisible(ByVal Control As office.IRibbonControl) As Boolean
        Try
            ' The search button shows when note searching is off. Any failure to read the setting
            ' also shows it.
            cmdSearchNotesExplorer_GetVisible = Not GetSearchNotes()
        Catch objEx As Exception
            cmdSearchNotesExplorer_GetVisible = True
        End Try
    End Function
    Friend ReadOnly Property Ribbon() As office.IRibbonUI
        Get
            Return m_Ribbon
        End Get
    End Property
    Private Function VerifyOLVer() As Boolean
        VerifyOLVer = True

    End Function
#End Region
    ''' <summary>
    ''' Copies the application and namespace into the globals and maps the version prefix to
    ''' g_OutlookVersion. Only when all of that succeeds does it set m_blnInit, and on failure it
    ''' shows the error and tears down.
    ''' </summary>
    Private Sub InitHandler()
        Dim strVersion As String
        Try
            ' m_objOutlook must already be set, which OnConnection does before any call to this
            ' method.
            g_objOL = m_objOutlook
            g_objNS = g_objOL.GetNamespace("MAPI")
            strVersion = Left(g_objOL.Version, 2)
            ' "16.0.x" gives "16", which maps to 16. "9.0.x" gives "9.", which falls to Case Else
            ' and maps to 9 from its first character. Any other prefix gives 0.
            Select Case strVersion
                Case Is = "10"
                    g_OutlookVersion = 10
                Case Is = "11"
                    g_OutlookVersion = 11
                Case Is = "12"
                    g_OutlookVersion = 12
                Case Is = "13"
                    g_OutlookVersion = 13
                Case Is = "14"
                    g_OutlookVersion = 14
                Case Is = "15"
                    g_OutlookVersion = 15
                Case Is = "16"
                    g_OutlookVersion = 16
                Case Else
                    If Left(strVersion, 1) = "9" Then
                        g_OutlookVersion = 9
                    Else
                        g_OutlookVersion = 0
                    End If
            End Select
            m_blnInit = True
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation + vbOKOnly, "InitHandler - " & g_AppTitle)
            Err.Clear()
            If m_blnTeardown = False Then Call TearDown()
        End Try
    End Sub
    ''' <summary>
    ''' Runs once per connection, guarded by m_blnTeardown. It empties the wrapper collections,
    ''' releases stores and globals, releases the Outlook application object, and forces a
    ''' collection so the released COM wrappers are finalized.
    ''' </summary>
    Private Sub TearDown()
        Dim lngCount As Integer
        Dim varErrHundler As Integer = 0
        If Not m_blnTeardown Then
            Try
                Dim lngNumOfItems As Integer
                If Not g_colExplWrap Is Nothing Then
                    lngNumOfItems = g_colExplWrap.Count
                    If lngNumOfItems > 0 Then
                        ' The collections are indexed from 1. Removing from the end (3, 2, then 1
                        ' for a count of 3) keeps every index valid while the loop runs.
                        For lngCount = lngNumOfItems To 1 Step -1
                            g_colExplWrap.Remove(lngCount)
                        Next
                    End If
                    g_colExplWrap = Nothing
                End If
                If Not g_colInspWrap Is Nothing Then
                    lngNumOfItems = g_colInspWrap.Count
                    If lngNumOfItems > 0 Then
                        For lngCount = lngNumOfItems To 1 Step -1
                            g_colInspWrap.Remove(lngCount)
                        Next
                    End If
                    g_colInspWrap = Nothing
                End If
                RemoveStoresWrapped()
                gcolStoreWrap = Nothing
            Catch objEx As Exception
                Err.Clear()
            End Try
            If Not g_objNS Is Nothing Then g_objNS = Nothing
            If Not g_objOL Is Nothing Then g_objOL = Nothing
            Try
                varErrHundler = 1
                m_CTP = Nothing
                varErrHundler = 2
                CTP = Nothing
                varErrHundler = 3
                clsArmCopy = Nothing
                varErrHundler = 4
                m_olExplorer = Nothing
                varErrHundler = 5
                m_colExplorers = Nothing
                varErrHundler = 6
                m_colInspectors = Nothing
                varErrHundler = 7
                m_olInspector = Nothing
                varErrHundler = 8
                m_objNS = Nothing
                varErrHundler = 9
                m_objOutlook = Nothing
                varErrHundler = 10
                m_FormRegion = Nothing
                varErrHundler = 11
                gRDOSession = Nothing
                varErrHundler = 12
                gDataFile = ""
                varErrHundler = 13
                gDemo = Nothing
                varErrHundler = 14
                gLicenced = Nothing
                varErrHundler = 15
                gLicenseLoaded = Nothing
                varErrHundler = 16
                gStartUpScreensShows = Nothing
                varErrHundler = 17
                dsLinkNotes = Nothing
                varErrHundler = 18
                ' The shared application object is released explicitly, not just set to Nothing.
                If Not golApp Is Nothing Then ReleaseComObject(golApp)
                varErrHundler = 19
            Catch objEx As Exception
                Err.Clear()
            End Try
            ' The flags are set after both Try blocks, so a failure inside either block still
            ' marks teardown as done.
            m_blnTeardown = True
            m_blnInit = False
            ' WaitForPendingFinalizers lets the finalizers of the released COM wrappers run before
            ' this returns.
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If
    End Sub

    ''' <summary>
    ''' Wraps each explorer opened after connection and gives it a visible pane in pane mode.
    ''' Explorers raised during OnConnection are skipped.
    ''' </summary>
    Private Sub m_colExplorers_NewExplorer( _
        ByVal Explorer As Microsoft.Office.Interop.Outlook.Explorer _
            ) Handles m_colExplorers.NewExplorer
        Try
            ' OnConnection wraps its own explorers, so wrapping them here as well would duplicate
            ' them.
            If blnAddinOnConnectionAddExpl Then Exit Sub
            m_olExplorer = Explorer
            If Not m_blnInit Then
                Call InitHandler()
            End If

            If m_blnInit Then
                Try
                    If GetDisplaySetting.Equals("NOTESPANE") Then
                        CTP = m_CTP.CreateCTP(CTP_PROGID, CTP_TITLE, m_olExplorer)
                        CTP.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
                        CTP.DockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
                        CTP.Visible = True
                    Else
                        CTP = Nothing
                    End If
                Catch objEx As Exception
                    CTP = Nothing
                    ' Error 91 (object variable not set), as when m_CTP is still Nothing, is
                    ' cleared without a message. The explorer is still wrapped below, without a
                    ' pane.
                    If Err.Number.Equals(91) Then
                        Err.Clear()
                    Else
                        MsgBox("Error " & Err.Number & ": " & objEx.Message, vbExclamation + vbOKOnly, g_AppTitle)
                    End If
                End Try
                ' The explorer is wrapped even when no pane could be created, and then CTP is
                ' Nothing.
                Call AddExpl(Explorer, CTP)
            End If
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Switches the tracked explorer to whichever explorer is now active. The Exit Sub inside Try
    ''' still runs Finally, which tears down once no explorer is active and no inspector is open.
    ''' </summary>
    Private Sub m_olExplorer_Close() Handles m_olExplorer.Close
        m_olExplorer = Nothing
        Try
            m_olExplorer = m_objOutlook.ActiveExplorer
            Exit Sub
        Catch objEx As Exception
            Err.Clear()
        Finally
            If m_olExplorer Is Nothing And m_objOutlook.Inspectors.Count = 0 Then
                If Not m_blnTeardown Then Call TearDown()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Refreshes the tracked explorer from ActiveExplorer on every selection change. As in Close,
    ''' Finally tears down when no explorer is active and no inspector is open.
    ''' </summary>
    Private Sub m_olExplorer_SelectionChange() Handles m_olExplorer.SelectionChange
        m_olExplorer = Nothing
        Try
            m_olExplorer = m_objOutlook.ActiveExplorer
            If m_olExplorer.Selection.Count > 1 Then

            End If
            Exit Sub
        Catch objEx As Exception
            Err.Clear()
        Finally
            If m_olExplorer Is Nothing And m_objOutlook.Inspectors.Count = 0 Then
                If Not m_blnTeardown Then Call TearDown()
            End If
        End Try
    End Sub

    'Set the Word Edior variables when a message is created within Word
    Public Sub WordEditorVariablesGet( _
        ByRef boolLicensed As Boolean, _
        ByRef rdoSession As Object, _
        ByRef gWDemo As Boolean, _
        ByRef gWblnGoogleApp As Boolean, _
        ByRef gwDataFile As String, _
        ByRef g_wOutlookVersion As Integer, _
        ByRef g_wAppTitle As String)
        ' Resume Next lets the remaining outputs be filled even if one assignment fails. Together
        ' with WordEditorVariablesSet, this shares the add-in globals with a caller through the
        ' add-in object.
        On Error Resume Next
        boolLicensed = gLicenced
        rdoSession = gRDOSession
        gWDemo = gDemo
        gWblnGoogleApp = gblnGoogleApp
        gwDataFile = gDataFile
        g_wOutlookVersion = g_OutlookVersion
        g_wAppTitle = g_AppTitle
    End Sub

    ''' <summary>
    ''' Writes the caller's values back into the globals. Omitted arguments take their defaults, so
    ''' a call with only rdoSession sets gDemo to True, g_OutlookVersion to 12, and the data file
    ''' and title to empty strings.
    ''' </summary>
    Public Sub WordEditorVariablesSet( _
         ByRef rdoSession As Object, _
         Optional ByRef blnwSaveTemplate As Boolean = False, _
         Optional ByRef gWDemo As Boolean = True, _
         Optional ByRef gWblnGoogleApp As Boolean = False, _
         Optional ByRef gstrDataFile As String = "", _
         Optional ByRef g_wOutlookVersion As Integer = 12, _
         Optional ByRef g_wAppTitle As String = "")
        On Error Resume Next
        gRDOSession = rdoSession
        gDemo = gWDemo
        gblnGoogleApp = gWblnGoogleApp
        gDataFile = gstrDataFile
        g_OutlookVersion = g_wOutlookVersion
        g_AppTitle = g_wAppTitle
        ' Only when the caller asks does the active inspector's template get marked as saved.
        If blnwSaveTemplate Then TemplateMarkSaved(golApp.ActiveInspector)
        Err.Clear()
    End Sub

    ''' <summary>
    ''' Note items are ignored. For other items, the inspector becomes the tracked one, and mail
    ''' items get a pane in pane mode. Only items of class olMail are then wrapped with AddInsp and
    ''' activated.
    ''' </summary>
    Private Sub m_colInspectors_NewInspector( _
        ByVal Inspector As Outlook.Inspector) _
        Handles m_colInspectors.NewInspector

        Dim strRet As String

        If TypeOf Inspector.CurrentItem Is Outlook.NoteItem Then

        Else
            m_olInspector = Inspector

            If TypeOf Inspector.CurrentItem Is Outlook.MailItem Then
                If GetDisplaySetting.Equals("NOTESPANE") Then
                    CTP = m_CTP.CreateCTP(CTP_PROGID, CTP_TITLE, Inspector)
                    CTP.DockPositionRestrict = Office.MsoCTPDockPositionRestrict.msoCTPDockPositionRestrictNoChange
                    CTP.DockPosition = MsoCTPDockPosition.msoCTPDockPositionRight
                    CTP.Visible = True
                Else
                    CTP = Nothing
                End If
            Else
                CTP = Nothing
            End If
            ' The class is read late-bound from CurrentItem. Non-mail items stop here after being
            ' tracked.
            Select Case Inspector.CurrentItem.Class
                Case Is = Outlook.OlObjectClass.olMail

                    strRet = AddInsp(Inspector, CTP)

                    On Error Resume Next
                    Dim objInspWrap As clsInspWrap
                    For Each objInspWrap In g_colInspWrap
                        ' The wrapper is found by caption. If several inspectors share the active
                        ' caption, the first one whose FireActivate raises no error is used.
                        If objInspWrap.Inspector.Caption = golApp.ActiveInspector.Caption Then
                            objInspWrap.FireActivate()
                            If Err.Number Then
                                Err.Clear()
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    If Err.Number Then
                        Err.Clear()
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Follows the active inspector. Teardown follows when no inspector is active and no explorer
    ''' remains.
    ''' </summary>
    Private Sub m_olInspector_Close() Handles m_olInspector.Close
        m_olInspector = Nothing
        Try
            m_olInspector = m_objOutlook.ActiveInspector
        Catch objEx As Exception
            ' A failed lookup is reported, but Finally still runs the teardown check.
            MsgBox("Error " & Err.Number & ": " & objEx.Message, vbExclamation + vbOKOnly, "InspectorClose - " & g_AppTitle)
            Err.Clear()
        Finally
            If m_olInspector Is Nothing AndAlso m_objOutlook.Explorers.Count = 0 Then
                If Not m_blnTeardown Then Call TearDown()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs when Outlook shows an item's context menu. For a mail selection it first corrects the
    ''' wrapper's selection, then adds an "Add Notes" button on versions below 12, and adds "Copy
    ''' Note to Clipboard" when a note exists.
    ''' </summary>
    Private Sub m_objOutlook_ItemContextMenuDisplay( _
        ByVal CommandBar As Office.CommandBar, _
          ByVal Selection As Outlook.Selection) _
          Handles m_objOutlook.ItemContextMenuDisplay

        Dim objOLItem As Outlook.MailItem
        Dim objBtnWrap As New clsCommandBarsMaker
        Dim lngCtrlIdx As Integer
        Dim objFindBtn As Object
        Dim objExplWrap As clsExplWrap
        On Error Resume Next
        ' Assigning a non-mail item to a MailItem variable raises an error, and so does an empty
        ' selection. Either case leaves without adding buttons.
        objOLItem = golApp.ActiveExplorer.Selection.Item(1)
        If Err.Number Then
            Err.Clear()
            GoTo L0
        End If
        On Error Resume Next
        For Each objExplWrap In g_colExplWrap
            If objExplWrap.Explorer.Caption = golApp.ActiveExplorer.Caption Then
                objExplWrap.SetCorrectItemSelection()
                If Err.Number Then Err.Clear()
                ' Selection is passed ByVal, so this only changes the local copy that the
                ' encryption check further down reads.
                Selection = objExplWrap.Explorer.Selection
            End If
        Next
        objExplWrap = Nothing
        If Err.Number Then
            Err.Clear()
        End If
        On Error GoTo L1
        ' From here until the next Resume Next, an unexpected error is shown by the L1 handler.
        If objOLItem.Class = Outlook.OlObjectClass.olMail Then
            Application.DoEvents()
            objFindBtn = CommandBar.Controls.Item(1)
            lngCtrlIdx = 1
            ' Errors are skipped again from here, so L1 covers only the class check and the
            ' first-control lookup.
            On Error Resume Next
            If g_OutlookVersion < 12 Then
                oExpRightClick_EN = objBtnWrap.NewButton( _
                    CommandBar, _
                    "Add N&otes", _
                    "Add N&otes", _
                    True, _
                    g_strProgID, _
                    MsoButtonStyle.msoButtonIconAndCaption, _
                    False, _
                    "", _
                    True)
            End If

            ' The clipboard button appears only when the explorer's selected item already has a
            ' note.
            If NoteExists(ClickedFrom.Explorer, Nothing) Then
                oExpRightClick_CopyNoteToClipboard = objBtnWrap.NewButton( _
                    CommandBar, _
                    "Copy Note to Clipboard", _
                    "Copy Note to Clipboard", _
                    True, _
                    g_strProgID, _
                    MsoButtonStyle.msoButtonIconAndCaption, _
                    False, _
                    "", _
                    True)
                oExpRightClick_CopyNoteToClipboard.Caption = "Copy Note to Clipboard"
                If g_OutlookVersion < 12 Then
                    With oExpRightClick_EN
                        .Caption = "View N&otes"
                        lngCtrlIdx = lngCtrlIdx + 1
                        If IsEncryptedEmail(Selection.Item(1)) = True Then
                            ' Encrypted items get an empty parameter rather than their EntryID.
                            .Parameter = ""
                        Else
                            .Parameter = objOLItem.EntryID
                        End If
                        .FaceId = 2056
                        ' The "<!ProgID>" form of OnAction routes the click to the COM add-in
                        ' registered under that ProgID.
                        .OnAction = "<!" & g_strProgID & ">"
                    End With
                End If
            Else
                ' When no note exists, the legacy button keeps its "Add Notes" caption.
                oExpRightClick_EN.Caption = "Add N&otes"
            End If
        End If
        ' objFindBtn was read before the new buttons were created. Setting BeginGroup draws a
        ' group separator before that control.
        If objFindBtn Is Nothing = False Then
            objFindBtn.BeginGroup = True
        End If
' Shared exit: the reference is dropped and any error is cleared. L1 reports the error and returns
' here.
L0:
        objFindBtn = Nothing
        On Error GoTo 0
        Err.Clear()
        Exit Sub
L1:
        MsgBox(Err.Number & " - " & Err.Description, vbCritical, "Application_ItemContextMenuDisplay - zenrono")
        GoTo L0
    End Sub

    ''' <summary>
    ''' Copies the selected email's note to the clipboard as both HTML and plain text. It requires a
    ''' valid license, exactly one selected item, an unencrypted email and a note found by
    ''' clsEmailNotes.
    ''' </summary>
    Private Sub oExpRightClick_CopyNoteToClipboard_Click( _
        ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
        ByRef CancelDefault As Boolean _
            ) Handles oExpRightClick_CopyNoteToClipboard.Click

        logLineAdd("oExpRightClick_CopyNoteToClipboard_Click", 0)
        On Error GoTo L1
        'Test and return message on invalid license
        If LicenseCheckAndDisplay() = False Then Exit Sub

        Dim clsEN As clsEmailNotes
        Dim objEmail As Object
        Dim strHTMLFormat As String
        Dim strHtmlBody As String
        Dim strClipBoardString As String
        Dim s As Text.StringBuilder

        If golApp.ActiveExplorer.Selection.Count = 1 Then
            objEmail = golApp.ActiveExplorer.Selection.Item(1)

            'Check encryption.
            If IsEncryptedEmail(objEmail) = False Then

                If IsSelectedItemEmail(objEmail) Then
                    ' The selected item is saved before the note lookup reads it.
                    objEmail.Save()
                    Application.DoEvents()

                    clsEN = New clsEmailNotes

                    clsEN.Find(objEmail, False, False, "")

                    If clsEN.Found = True Then
                        strHtmlBody = clsEN.Notes


                        Clipboard.Clear()
                        ' CF_HTML requires a header with byte offsets. Each placeholder is 8
                        ' characters, the same width as the D8 numbers that replace it, so the
                        ' replacements don't shift any offset. For example, "<<<<<<<1" becomes
                        ' "00000153".
                        strHTMLFormat = "Version:0.9" & vbCrLf & _
                            "StartHTML:<<<<<<<1" & vbCrLf & _
                            "EndHTML:<<<<<<<2" & vbCrLf & _
                            "StartFragment:<<<<<<<3" & vbCrLf & _
                            "EndFragment:<<<<<<<4" & vbCrLf & _
                            "StartSelection:<<<<<<<3" & vbCrLf & _
                            "EndSelection:<<<<<<<4"

                        ' Only the first "<P" gets the start marker, with count 1. The comparison
                        ' ignores case, so a "<p" tag also matches.
                        strHtmlBody = Replace(strHtmlBody, "<P", "<!--StartFragment --> <P", 1, 1, CompareMethod.Text)
                        ' Every "</body>" gets the end marker. The offset code below uses only the
                        ' first one.
                        strHtmlBody = Replace(strHtmlBody, "</body>", "<!--EndFragment --> </body>", 1, -1, CompareMethod.Text)
                        strHTMLFormat = strHTMLFormat & strHtmlBody

                        'Set the CF_HTML heading values here, with placeholders for the variables.
                        'Fix character encoding to UTF8
                        Dim HTMLUTF8String As String = Text.Encoding.GetEncoding(0).GetString(Text.Encoding.UTF8.GetBytes(strHTMLFormat))

                        'Capture the Byte Counts.
                        s = New Text.StringBuilder()
                        s.Append(HTMLUTF8String)

                        'The Starting byte count for the HTML portion of the Clipboard content
                        s.Replace("<<<<<<<1", (HTMLUTF8String.IndexOf("<HTML>") + "<HTML>".Length).ToString("D8"))
                        'The End byte Count for the HTML portion of the Clipboard Content
                        s.Replace("<<<<<<<2", (HTMLUTF8String.IndexOf("</HTML>")).ToString("D8"))
                        'The Starting byte count for the Fragment
                        s.Replace("<<<<<<<3", (HTMLUTF8String.IndexOf("<!--StartFragment -->") + "<!--StartFragment -->".Length).ToString("D8"))
                        'THe end byte count for the Fragment
                        s.Replace("<<<<<<<4", (HTMLUTF8String.IndexOf("<!--EndFragment -->")).ToString("D8"))

                        'Copy to the Clipboard


                        strClipBoardString = s.ToString()

                        ' A single data object carries both formats, so a target that doesn't
                        ' accept HTML can paste the plain text. Passing True keeps the data on the
                        ' clipboard after the add-in exits.
                        Dim objClipData As New System.Windows.Forms.DataObject
                        objClipData.SetText(strClipBoardString, System.Windows.Forms.TextDataFormat.Html)
                        objClipData.SetText(clsEN.NotesPlainText, System.Windows.Forms.TextDataFormat.Text)
                        System.Windows.Forms.Clipboard.SetDataObject(objClipData, True)

                    Else
                        MsgBox("The Note for this email was not found." & vbNewLine & vbNewLine & "No text was copied", vbInformation, "Copy To Clipboard - " & g_AppTitle)
                    End If
                Else
                    MsgBox("Email Notes can only be used to add notes to Emails!", vbInformation, "Email Notes Usage - " & g_AppTitle)
                End If

            Else
                MsgBox("The details of this message cannot be accessed. The most likely reason for this is that the e-mail is encrypted." & vbNewLine & vbNewLine & "You will need to open the e-mail to use this functionality.", vbInformation, g_AppTitle)
            End If
        End If
L0:

        On Error GoTo 0
        objEmail = Nothing
        clsEN = Nothing
        Exit Sub

L1:
        ' The permission failure is recognized only by its exact message text. Any other error is
        ' shown with its number, and Resume L0 then clears it and runs the cleanup.
        logLineAdd("oExpRightClick_CopyNoteToClipboard_Click_Error", 10000)

        Select Case Err.Number
            Case Else
                If Err.Description = "You do not have sufficient permission to perform this operation on this object.  See the folder contact or your system administrator." Then
                    Err.Clear()
                    MsgBox("Note cannot be copied from this email." & vbNewLine & vbNewLine & "Please verify if you have sufficient permission to the selected email.", vbInformation, "Email Access - " & g_AppTitle)
                Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                        vbCritical, _
                        "OutAddIn.oExpRightClick_CopyNoteToClipboard_Click - " & g_AppTitle)

                End If

        End Select
        Resume L0
    End Sub

    Private Sub oExpRightClick_EN_Click( _
        ByVal Ctrl As Microsoft.Office.Core.CommandBarButton, _
        ByRef CancelDefault As Boolean _
            ) Handles oExpRightClick_EN.Click

        logLineAdd("OutAddIn - oExpRightClick_EN_Click", 0)
        'Test and return message on invalid license
        If LicenseCheckAndDisplay() = False Then Exit Sub

        ' Resume Next hides any error from the shared button routine.
        On Error Resume Next
        EmailNotesButtonClicked(ClickedFrom.Explorer, False)
    End Sub
    Private Sub m_objOutlook_ItemSend( _
        ByVal Item As Object, _
        ByRef Cancel As Boolean) _
            Handles m_objOutlook.ItemSend

        ' Cancel is never assigned on any path, so this handler never stops a send.
        If Cancel.Equals(True) Then Exit Sub
        Try
            If Not Item.Class = Outlook.OlObjectClass.olMail Then Exit Sub
        Catch objEx As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Any unsaved pane content is saved before the notes button action runs. The action is in
    ''' Finally, so it still runs when the wrapper has no pane and reading ContentControl throws.
    ''' </summary>
    Public Sub cmdEmailNotes_Click(ByVal control As office.IRibbonControl)
        Dim objTaskPane As Microsoft.Office.Core.CustomTaskPane = Nothing
        Dim objInspWrap As clsInspWrap
        Dim objTaskPaneCon As TaskPane = Nothing
        objInspWrap = FindOutlookInspector(control.Context)
        If objInspWrap Is Nothing = False Then
            Try
                objTaskPane = objInspWrap.TaskPane
                objTaskPaneCon = CType(objTaskPane.ContentControl, TaskPane)
                If objTaskPaneCon Is Nothing = False Then
                    objTaskPaneCon.Save()
                End If
            Catch objEx As Exception
                Err.Clear()
            Finally
                EmailNotesButtonClicked(ClickedFrom.Inspector, False)
            End Try
        End If
        objTaskPaneCon = Nothing
        objTaskPane = Nothing
        objInspWrap = Nothing
    End Sub
    ''' <summary>
    ''' When the context is not a wrapped inspector, strLabel is never set and the callback returns
    ''' Nothing.
    ''' </summary>
    Public Function cmdEmailNotes_Label(ByVal control As office.IRibbonControl) As String
        Dim objInspWrap As clsInspWrap
        Dim strLabel As String
        objInspWrap = FindOutlookInspector(control.Context)
        If objInspWrap Is Nothing = False Then
            If NoteExists(ClickedFrom.Inspector, objInspWrap.Inspector.CurrentItem) Then
                strLabel = "View N&otes"
            Else
                strLabel = "Add N&otes"
            End If
        End If
        objInspWrap = Nothing

        Return strLabel
    End Function
    Public Function cmdEmailNotes_GetSupertip(ByVal control As office.IRibbonControl) As String
        Dim objInspWrap As clsInspWrap
        Dim strRibbonTip As String
        objInspWrap = FindOutlookInspector(control.Context)
        If objInspWrap Is Nothing = False Then
            If NoteExists(ClickedFrom.Inspector, objInspWrap.Inspector.CurrentItem) Then
                strRibbonTip = "View Email Notes"
            Else
                strRibbonTip = "Add Notes to Email"
            End If
        End If
        objInspWrap = Nothing

        Return strRibbonTip
    End Function
    ''' <summary>
    ''' Disabled while the active folder is the Outbox, found by comparing EntryIDs. Otherwise it is
    ''' enabled only when exactly one item is selected.
    ''' </summary>
    Public Function cmdEmailNotesExplorer_GetEnabled(ByVal Control As office.IRibbonControl) As Boolean
        On Error Resume Next
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            cmdEmailNotesExplorer_GetEnabled = False
            Exit Function
        End If
        On Error Resume Next
        If Err.Number Then
            cmdEmailNotesExplorer_GetEnabled = True
            Err.Clear()
            Exit Function
        End If
        If golApp.ActiveExplorer.Selection.Count = 1 Then
            cmdEmailNotesExplorer_GetEnabled = True
        Else
            cmdEmailNotesExplorer_GetEnabled = False
        End If
    End Function
    ''' <summary>
    ''' Disabled in the Outbox. Otherwise it is enabled only when the ribbon's inspector is wrapped
    ''' and its item has a note, and an unwrapped context returns the default False.
    ''' </summary>
    Public Function SMnuRespond_GetEnabled(ByVal Control As office.IRibbonControl) As Boolean
        Dim objInspWrap As clsInspWrap

        On Error Resume Next
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            SMnuRespond_GetEnabled = False
            Exit Function
        End If

        objInspWrap = FindOutlookInspector(Control.Context)
        If objInspWrap Is Nothing = False Then
            If NoteExists(ClickedFrom.Inspector, objInspWrap.Inspector.CurrentItem) Then
                SMnuRespond_GetEnabled = True
            Else
                SMnuRespond_GetEnabled = False
            End If
        End If

        objInspWrap = Nothing

    End Function

    Public Sub cmdReplyWithNotes_Click(ByVal Control As office.IRibbonControl)
        Dim objInspWrap As clsInspWrap
        objInspWrap = FindOutlookInspector(Control.Context)
        If objInspWrap Is Nothing = False Then
            ' The response kind is numeric: the reply handler passes 1, reply-all passes 2 and
            ' forward passes 3. The explorer ribbon handlers below use the same codes.
            RespondUsingNotes(objInspWrap.MailItem, 1)
        End If
        objInspWrap = Nothing
    End Sub
    Public Sub cmdReplyToAllWithNotes_Click(ByVal Control As office.IRibbonControl)
        Dim objInspWrap As clsInspWrap
        objInspWrap = FindOutlookInspector(Control.Context)
        If objInspWrap Is Nothing = False Then
            RespondUsingNotes(objInspWrap.MailItem, 2)
        End If
        objInspWrap = Nothing
    End Sub
    Public Sub cmdForwardWithNotes_Click(ByVal Control As office.IRibbonControl)
        Dim objInspWrap As clsInspWrap
        objInspWrap = FindOutlookInspector(Control.Context)
        If objInspWrap Is Nothing = False Then
            RespondUsingNotes(objInspWrap.MailItem, 3)
        End If
        objInspWrap = Nothing
    End Sub

    Public Sub cmdEmailNotesExplorer_Click(ByVal Control As office.IRibbonControl)
        Try
            ' With nothing selected, Item(1) throws and the Catch swallows the error.
            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection.Item(1)) Then
                ShowEmailNotesView()
                If m_ERibbon Is Nothing Then Exit Sub
                ' Invalidating the explorer ribbon makes Office fetch the labels again, so "Add
                ' Notes" can turn into "View Notes".
                m_ERibbon.Invalidate()
            End If
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Finds the wrapper whose explorer is the active one by object identity, not by caption. It
    ''' reopens that wrapper's pane if the pane was closed, and otherwise runs the notes button
    ''' action. With no match, nothing happens.
    ''' </summary>
    Public Sub ShowEmailNotesView()
        Dim objExplWrap As clsExplWrap
        For Each objExplWrap In g_colExplWrap
            If golApp.ActiveExplorer Is objExplWrap.Explorer Then
                If objExplWrap.blnTaskPaneClosed = True Then
                    objExplWrap.ShowPane()
                Else
                    EmailNotesButtonClicked(ClickedFrom.Explorer, False)
                End If
                Exit Sub
            End If
        Next
    End Sub

    Public Function cmdEmailNotesExplorer_Label(ByVal Control As office.IRibbonControl) As String
        On Error Resume Next
        ' Items in the Outbox are always labelled "Add Notes", whether or not they have a note.
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            cmdEmailNotesExplorer_Label = "Add N&otes"
            Exit Function
        End If
        If NoteExists(ClickedFrom.Explorer, Nothing) Then
            cmdEmailNotesExplorer_Label = "View N&otes"
        Else
            cmdEmailNotesExplorer_Label = "Add N&otes"
        End If
    End Function
    Public Function cmdEmailNotesExplorer_GetSupertip(ByVal Control As office.IRibbonControl) As String
        On Error Resume Next
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            cmdEmailNotesExplorer_GetSupertip = "Add Notes to Email"
            Exit Function
        End If
        If NoteExists(ClickedFrom.Explorer, Nothing) Then
            cmdEmailNotesExplorer_GetSupertip = "View Email Notes"
        Else
            cmdEmailNotesExplorer_GetSupertip = "Add Notes to Email"
        End If
    End Function
    Public Sub cmdSearchNotesExplorer_Click(ByVal Control As office.IRibbonControl)
        Try
            Application.DoEvents()
            ' An empty string opens the search screen with no search text.
            OpenSearchScreen("")
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function cmdSearchNotesExplorer_GetEnabled(ByVal Control As office.IRibbonControl) _
        As Boolean
        On Error Resume Next
        ' Search is enabled everywhere except the Outbox.
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            cmdSearchNotesExplorer_GetEnabled = False
            Exit Function
        End If
        On Error Resume Next
        cmdSearchNotesExplorer_GetEnabled = True
    End Function
    ''' <summary>
    ''' Enabled only for a single selected item that is received or sent mail and already has a
    ''' note. In the Outbox it is always disabled.
    ''' </summary>
    Public Function SMnuRespondExplorer_GetEnabled(ByVal Control As office.IRibbonControl) As Boolean
        On Error Resume Next
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            SMnuRespondExplorer_GetEnabled = False
            Exit Function
        End If
        On Error Resume Next
        If Err.Number Then
            SMnuRespondExplorer_GetEnabled = True
            Err.Clear()
            Exit Function
        End If
        If golApp.ActiveExplorer.Selection.Count = 1 Then
            If IsReceivedMail(golApp.ActiveExplorer.Selection.Item(1)) Or IsSentMail(golApp.ActiveExplorer.Selection.Item(1)) Then

                If NoteExists(ClickedFrom.Explorer, Nothing) Then
                    SMnuRespondExplorer_GetEnabled = True
                Else
                    SMnuRespondExplorer_GetEnabled = False
                End If
            Else
                SMnuRespondExplorer_GetEnabled = False
            End If
        Else
            SMnuRespondExplorer_GetEnabled = False
        End If
    End Function
    Public Sub cmdReplyWithNotesRibbon_Click(ByVal Control As office.IRibbonControl)
        Try
            Try

            Catch objEx As Exception
                MsgBox("You can only use this tool from e-mails." & vbCrLf & vbCrLf & "Please select an e-mail first.", vbInformation, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try
            ' Only the first selected item is used. With no selection, Item(1) throws and the
            ' outer Catch clears it silently.
            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection.Item(1)) Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection.Item(1), 1)
            End If
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub
    Public Sub cmdReplyToAllWithNotesRibbon_Click(ByVal Control As office.IRibbonControl)
        Try
            Try

            Catch objEx As Exception
                MsgBox("You can only use this tool from e-mails." & vbCrLf & vbCrLf & "Please select an e-mail first.", vbInformation, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try
            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection.Item(1)) Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection.Item(1), 2)
            End If
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub
    Public Sub cmdForwardWithNotesRibbon_Click(ByVal Control As office.IRibbonControl)
        Try
            Try

            Catch objEx As Exception
                MsgBox("You can only use this tool from e-mails." & vbCrLf & vbCrLf & "Please select an e-mail first.", vbInformation, "EmailNotes Usage - " & g_AppTitle)
                Err.Clear()
                Exit Sub
            End Try
            If IsSelectedItemEmail(golApp.ActiveExplorer.Selection.Item(1)) Then
                RespondUsingNotes(golApp.ActiveExplorer.Selection.Item(1), 3)
            End If
        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub
    ''' <summary>
    ''' Outside the Outbox, the menu is enabled only in folders whose default item type is mail or
    ''' post.
    ''' </summary>
    Public Function SMnuMoreExplorer_GetEnabled(ByVal Control As office.IRibbonControl) As Boolean
        On Error Resume Next
        If golApp.ActiveExplorer.CurrentFolder.EntryID.ToString = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderOutbox).EntryID.ToString Then
            SMnuMoreExplorer_GetEnabled = False
            Exit Function
        End If
        On Error Resume Next
        Select Case golApp.ActiveExplorer.CurrentFolder.DefaultItemType
            Case Outlook.OlItemType.olMailItem, Outlook.OlItemType.olPostItem
                SMnuMoreExplorer_GetEnabled = True
            Case Else
                SMnuMoreExplorer_GetEnabled = False
        End Select
        If Err.Number Then
            Err.Clear()
        End If
    End Function
    ''' <summary>
    ''' The license check runs before ViewDriver changes the view.
    ''' </summary>
    Public Sub cmdAddENViewRibbon_Click(ByVal Control As office.IRibbonControl)
        Try
            Try
            Catch
                MessageBox.Show("EmailNotes could not be added to this View.", "EmailNotes View - " & g_AppTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Err.Clear()
                Exit Sub
            End Try
            'Test and return message on invalid license
            If LicenseCheckAndDisplay() = False Then Exit Sub
            ViewDriver()


        Catch objEx As Exception
            Err.Clear()
        End Try
    End Sub
    Public Sub cmdENSettingsRibbon_Click(ByVal Control As office.IRibbonControl)
        Dim frmSetting As frmSettings
        On Error Resume Next
        'Test and return message on invalid license
        If LicenseCheckAndDisplay() = False Then Exit Sub
        ' The settings dialog is modal, so the reference is dropped only after it closes.
        frmSetting = New frmSettings
        frmSetting.ShowDialog()
        frmSetting = Nothing
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

    Public Sub cmdENCheckForUpdatesRibbon_Click(ByVal Control As office.IRibbonControl)
        Dim frmCheckUpdate As frmConfirmCheckUpdate
        On Error Resume Next

        Application.DoEvents()
        ' This is the same confirmation form that OnStartupComplete shows once the stored check
        ' date has passed.
        frmCheckUpdate = New frmConfirmCheckUpdate
        frmCheckUpdate.ShowDialog()
        frmCheckUpdate = Nothing
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    Public Sub cmdENBuyEmailNotesRibbon_Click(ByVal Control As office.IRibbonControl)
        On Error Resume Next
        OpenURL("http://www.vendor.example/sr/en2/order.asp")
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' The activation dialog and the step that follows it have separate Try blocks, so a failure in
    ''' the dialog doesn't skip DisplayDeactivationEmailNoNetConnection.
    ''' </summary>
    Public Sub cmdENRegisterEmailNotesRibbon_Click(ByVal Control As office.IRibbonControl)
        Dim frmActiv As frmActivate
        Try
            Try
                frmActiv = New frmActivate
                frmActiv.ShowDialog()
                frmActiv.Close()
            Catch
                Err.Clear()
            Finally
                frmActiv = Nothing
            End Try
            Try
                DisplayDeactivationEmailNoNetConnection()
            Catch
                Err.Clear()
            End Try
        Catch
            Err.Clear()
        End Try
    End Sub
    'Control whether the Register button is visible or not - Doesn't work in Outlook 2010
    Public Function cmdENRegisterEmailNotesRibbon_GetVisible(ByVal Control As office.IRibbonControl) As Boolean
        On Error Resume Next
        ' The Register button is visible only while LicenseLoad reports no license.
        If LicenseLoad() Then
            cmdENRegisterEmailNotesRibbon_GetVisible = False
        Else
            cmdENRegisterEmailNotesRibbon_GetVisible = True
        End If
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Function

    Public Sub cmdENContactSupportRibbon_Click(ByVal Control As office.IRibbonControl)
        On Error Resume Next
        ContactSupportHTML()
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    Public Sub cmdENHelpRibbon_Click(ByVal Control As office.IRibbonControl)
        On Error Resume Next
        ShowHelp(golApp.Parent)
0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub
    ''' <summary>
    ''' The About form is disposed in Finally even when ShowDialog fails. The same deactivation step
    ''' as after registration then runs in its own Try.
    ''' </summary>
    Public Sub cmdENAboutRibbon_Click(ByVal Control As office.IRibbonControl)
        Dim frmAboutBox As frmAbout
        Try
            frmAboutBox = New frmAbout
            frmAboutBox.ShowDialog()
        Catch
            Err.Clear()
        Finally
            If Not frmAboutBox Is Nothing Then frmAboutBox.Dispose()
            frmAboutBox = Nothing
        End Try
        Try
            DisplayDeactivationEmailNoNetConnection()
        Catch
            Err.Clear()
        End Try
    End Sub

#Region "Browse Card Options"

    ''' <summary>
    ''' Does the same as cmdENSettingsRibbon_Click from the browse card options, including the
    ''' license check before the form opens.
    ''' </summary>
    Public Sub cbbENSettings_Click(ByVal Control As office.IRibbonControl)
        On Error Resume Next
        'Test and return message on invalid license
        If LicenseCheckAndDisplay() = False Then Exit Sub

        Dim frmSetting As frmSettings
        frmSetting = New frmSettings
        frmSetting.ShowDialog()
        frmSetting = Nothing

0:
        If Err.Number Then
            Err.Clear()
        End If
    End Sub

#End Region

End Class
