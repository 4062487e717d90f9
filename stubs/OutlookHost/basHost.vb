' Stand-in for Outlook's program (not Outlook): the start of stubs/OutlookHost. It loads the mailbox
' (the one saved at the last close, else the sample beside the program), loads the EmailNotes add-in
' the way Outlook loads a COM add-in (OnConnection, CTPFactoryAvailable, GetCustomUI,
' OnStartupComplete; OnBeginShutdown and OnDisconnection at the close), docks the task panes the
' add-in creates in the windows they belong to, and saves the whole mailbox when the main window
' closes. StartOutlook and StopOutlook show no window, so tests drive the same start.
Imports Microsoft.Office.Core
Imports Extensibility
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Module basHost

    Public Const HOST_TITLE As String = "Outlook stand-in"
    Public g_objApp As Outlook.Application
    ''' <summary>The add-in, created by its ProgId as Outlook creates it.</summary>
    Public g_objConnect As Object
    ''' <summary>What GetCustomUI returned, and the IRibbonUI given to that XML's onLoad, per ribbon ID.</summary>
    Public ReadOnly g_colRibbonXml As New Dictionary(Of String, String)
    Public ReadOnly g_colRibbonUI As New Dictionary(Of String, RibbonUI)
    Private WithEvents m_objFactory As CTPFactory
    Private ReadOnly m_colPanes As New List(Of CustomTaskPane)
    ''' <summary>The form that shows each Outlook window (explorer or inspector).</summary>
    Private ReadOnly m_colForms As New Dictionary(Of Object, Form)
    Private m_arrCustom As Array
    ''' <summary>Shows the add-in's MessageBoxA boxes (stubs/win32); kept here so the callback lives.</summary>
    Private ReadOnly m_fnMessageBox As MessageBoxHandler = AddressOf ShowMessageBox

    Private Delegate Function MessageBoxHandler(ByVal lpText As String, ByVal lpCaption As String, ByVal wType As Integer) As Integer
    Private Declare Sub SetMessageBoxHandler Lib "libwin32.so" (ByVal fnHandler As MessageBoxHandler)

    Sub Main()
        Application.EnableVisualStyles()
        SetMessageBoxHandler(m_fnMessageBox)
        ' As Outlook does, a fault an add-in's handler leaves unhandled is shown, and the windows stay.
        AddHandler Application.ThreadException, Sub(sender, e) MsgBox(e.Exception.Message, vbCritical, HOST_TITLE)
        Dim objFocus As New clsFocus
        Application.AddMessageFilter(objFocus)
        AddHandler Application.Idle, AddressOf objFocus.Application_Idle
        Try
            Application.Run(New frmExplorer(StartOutlook(If(File.Exists(MailboxFile()), MailboxFile(), SampleFile()))))
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbCritical, "Start - " & HOST_TITLE)
        End Try
    End Sub

    ''' <summary>
    ''' Stands in for the window manager that xvfb-run lacks (Mono activates no form without one),
    ''' as Windows does for Outlook: a form shown or clicked is activated; while the add-in's forms
    ''' (dialogs, windows) have the focus, the Outlook window they took it from is deactivated, and
    ''' it is activated again when the last of them goes; a click in an Outlook window activates it.
    ''' Mono leaves the windows disabled when a dialog ends by hiding itself: they are enabled again.
    ''' </summary>
    Private Class clsFocus
        Implements IMessageFilter
        ''' <summary>The add-in's forms that show, the active one last.</summary>
        Private ReadOnly m_colShown As New List(Of Form)
        Private m_objUnder As Object

        Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            Const WM_LBUTTONDOWN As Integer = &H201, WM_RBUTTONDOWN As Integer = &H204
            Dim ctlClicked As Control = Control.FromHandle(m.HWnd)
            If (m.Msg = WM_LBUTTONDOWN OrElse m.Msg = WM_RBUTTONDOWN) AndAlso ctlClicked IsNot Nothing AndAlso ctlClicked.FindForm() IsNot Nothing Then Activate(ctlClicked.FindForm())
            Return False
        End Function

        Public Sub Application_Idle(ByVal sender As Object, ByVal e As EventArgs)
            If Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal AndAlso f.Visible) Then
                For Each frm As Form In m_colForms.Values
                    frm.Enabled = True
                Next
            End If
            If m_colShown.RemoveAll(Function(f) Not f.Visible) > 0 Then
                If m_colShown.Count > 0 Then
                    Activated(m_colShown.Last())
                ElseIf m_objUnder IsNot Nothing AndAlso m_colForms.ContainsKey(m_objUnder) Then
                    Activate(m_colForms(m_objUnder))
                End If
            End If
            For Each frm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso Not m_colShown.Contains(f) AndAlso Not m_colForms.ContainsValue(f)).ToList()
                Activate(frm)
            Next
        End Sub

        Private Sub Activate(ByVal frm As Form)
            Dim objWindow As Object = m_colForms.FirstOrDefault(Function(p) p.Value Is frm).Key
            If TypeOf objWindow Is Outlook._Explorer Then CType(objWindow, Outlook._Explorer).Activate()
            If TypeOf objWindow Is Outlook._Inspector Then CType(objWindow, Outlook._Inspector).Activate()
            If objWindow IsNot Nothing Then
                m_objUnder = Nothing
            ElseIf m_colShown.LastOrDefault() IsNot frm Then
                If m_objUnder Is Nothing Then m_objUnder = g_objApp.Session.Deactivate()
                m_colShown.Remove(frm)
                m_colShown.Add(frm)
                Activated(frm)
            End If
        End Sub

        ''' <summary>The form's Activated event, which only a window manager makes Mono raise.</summary>
        Private Shared Sub Activated(ByVal frm As Form)
            GetType(Form).GetMethod("OnActivated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {EventArgs.Empty})
        End Sub
    End Class

    ''' <summary>MessageBoxA's box: the buttons of the type's low 4 bits, its icon (16, 32, 48, 64); the button pressed (IDOK 1 .. IDNO 7).</summary>
    Private Function ShowMessageBox(ByVal lpText As String, ByVal lpCaption As String, ByVal wType As Integer) As Integer
        Return MsgBox(lpText, CType(wType And &H7F, MsgBoxStyle), lpCaption)
    End Function

    ''' <summary>The mailbox saved at the last close, in the user's profile.</summary>
    Public Function MailboxFile() As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".emailnotes-outlook", "mailbox.xml")
    End Function

    ''' <summary>The sample mailbox shipped beside the program.</summary>
    Public Function SampleFile() As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "SampleMailbox.xml")
    End Function

    ''' <summary>
    ''' Outlook's start, without a window: the mailbox from the file, one explorer on the Inbox, then
    ''' the add-in connected as a COM add-in. Returns the explorer.
    ''' </summary>
    Public Function StartOutlook(ByVal strMailbox As String) As Outlook.Explorer
        g_colRibbonXml.Clear()
        g_colRibbonUI.Clear()
        m_colPanes.Clear()
        g_objApp = New Outlook.Application
        g_objApp.Session.LoadFrom(strMailbox)
        Dim objExpl As Outlook.Explorer = g_objApp.Explorers.Add(g_objApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
        m_objFactory = New CTPFactory
        g_objConnect = CreateObject("EmailNotes.Connect")
        CType(g_objConnect, IDTExtensibility2).OnConnection(g_objApp, ext_ConnectMode.ext_cm_Startup, New COMAddIn("EmailNotes.Connect"), m_arrCustom)
        CType(g_objConnect, ICustomTaskPaneConsumer).CTPFactoryAvailable(m_objFactory)
        RibbonXml("Microsoft.Outlook.Explorer")
        CType(g_objConnect, IDTExtensibility2).OnStartupComplete(m_arrCustom)
        Return objExpl
    End Function

    ''' <summary>Outlook's close: its windows closed, the add-in disconnected, the mailbox saved.</summary>
    Public Sub StopOutlook(ByVal strSaveTo As String)
        g_objApp.Quit()
        CType(g_objConnect, IDTExtensibility2).OnBeginShutdown(m_arrCustom)
        CType(g_objConnect, IDTExtensibility2).OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, m_arrCustom)
        Directory.CreateDirectory(Path.GetDirectoryName(strSaveTo))
        g_objApp.Session.SaveTo(strSaveTo)
    End Sub

    ''' <summary>
    ''' The add-in's ribbon XML for the ribbon ID ("" for none), asked once per ID as Office does; the
    ''' XML's onLoad callback then gets the IRibbonUI of that ribbon.
    ''' </summary>
    Public Function RibbonXml(ByVal strRibbonID As String) As String
        If Not g_colRibbonXml.ContainsKey(strRibbonID) Then
            g_colRibbonXml(strRibbonID) = CType(g_objConnect, IRibbonExtensibility).GetCustomUI(strRibbonID) & ""
            g_colRibbonUI(strRibbonID) = New RibbonUI
            If g_colRibbonXml(strRibbonID) <> "" Then
                Dim strOnLoad As String = XElement.Parse(g_colRibbonXml(strRibbonID)).@onLoad
                If strOnLoad <> "" Then CallByName(g_objConnect, strOnLoad, CallType.Method, g_colRibbonUI(strRibbonID))
            End If
        End If
        Return g_colRibbonXml(strRibbonID)
    End Function

    ''' <summary>Ties a form to the Outlook window it shows: the window's task panes dock in it.</summary>
    Public Sub HostWindow(ByVal frm As Form, ByVal objWindow As Object)
        m_colForms(objWindow) = frm
        For Each objPane As CustomTaskPane In m_colPanes.Where(Function(p) p.Window Is objWindow)
            DockPane(frm, objPane)
        Next
        AddHandler frm.FormClosed, Sub()
                                       m_colForms.Remove(objWindow)
                                       m_colPanes.RemoveAll(Function(p) p.Window Is objWindow)
                                   End Sub
    End Sub

    Private Sub m_objFactory_PaneCreated(ByVal Pane As CustomTaskPane) Handles m_objFactory.PaneCreated
        m_colPanes.Add(Pane)
        If m_colForms.ContainsKey(Pane.Window) Then DockPane(m_colForms(Pane.Window), Pane)
    End Sub

    ''' <summary>
    ''' Docks the pane's control (shown, as Office shows it) at the right of the form under the pane's
    ''' title and a close button, with a splitter to resize it; the dock follows the pane's Visible and
    ''' Width, and the pane's Width follows the splitter.
    ''' </summary>
    Private Sub DockPane(ByVal frm As Form, ByVal objPane As CustomTaskPane)
        ' As tall as the window from the start (hidden, it is not laid out): the control docked in it
        ' never shrinks below its anchored parts, which would leave them out of place.
        Dim pnlPane As New Panel With {.Dock = DockStyle.Right, .Width = objPane.Width, .Height = frm.ClientSize.Height, .Visible = objPane.Visible}
        Dim splPane As New Splitter With {.Dock = DockStyle.Right, .Visible = objPane.Visible}
        Dim lblTitle As New Label With {.Text = objPane.Title, .Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
        Dim cmdClose As New Button With {.Text = "X", .Dock = DockStyle.Right, .Width = 22, .FlatStyle = FlatStyle.Flat}
        Dim ctlContent As Control = CType(objPane.ContentControl, Control)
        ctlContent.Dock = DockStyle.Fill
        ctlContent.Visible = True
        lblTitle.Controls.Add(cmdClose)
        pnlPane.Controls.AddRange({ctlContent, lblTitle})
        frm.Controls.AddRange({pnlPane, splPane})
        ' Docking lays out the last control first: the ribbon spans the window, the list fills what is left.
        pnlPane.BringToFront()
        splPane.BringToFront()
        frm.Controls.OfType(Of Control)().First(Function(c) c.Dock = DockStyle.Fill).BringToFront()
        AddHandler cmdClose.Click, Sub() objPane.Visible = False
        AddHandler splPane.SplitterMoved, Sub() objPane.Width = pnlPane.Width
        AddHandler objPane.Changed, Sub()
                                        pnlPane.Visible = objPane.Visible
                                        splPane.Visible = objPane.Visible
                                        pnlPane.Width = objPane.Width
                                    End Sub
    End Sub

End Module
