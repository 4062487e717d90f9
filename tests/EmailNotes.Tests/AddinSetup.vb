Imports Microsoft.Office.Core
Imports Extensibility
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh start of Outlook (the stand-in) with the add-in, done the way Outlook loads a COM add-in:
''' the add-in's settings cleared, a new mailbox with one explorer on the Inbox, then OnConnection,
''' CTPFactoryAvailable, GetCustomUI and OnStartupComplete on a new EmailNotes.Connect. The start-up
''' evaluation screen is answered with its Try button. Dispose shuts the add-in down and closes the
''' explorer.
''' </summary>
Public Class AddinSetup
    Implements IDisposable

    Public ReadOnly OutlookApp As New Outlook.Application
    Public ReadOnly CTPFactory As New CTPFactory
    Public ReadOnly Explorer As Outlook.Explorer
    Public ReadOnly Connect As EmailNotes.Connect
    Private m_Custom As Array

    Public Sub New()
        Try
            DeleteSetting(gAppName)
        Catch ex As ArgumentException
        End Try
        ' A new Outlook process starts with these flags clear.
        gLicenseLoaded = False
        gStartUpScreensShows = False

        OutlookApp.Session.LoadFrom("")
        Explorer = OutlookApp.Explorers.Add(OutlookApp.Session.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox))
        Connect = CreateObject("EmailNotes.Connect")
        Using tmrTry As Timer = AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            Connect.OnConnection(OutlookApp, ext_ConnectMode.ext_cm_Startup, New COMAddIn("EmailNotes.Connect"), m_Custom)
        End Using
        Connect.CTPFactoryAvailable(CTPFactory)
        For Each strRibbonID As String In {"Microsoft.Outlook.Explorer", "Microsoft.Outlook.Mail.Read", "Microsoft.Outlook.Mail.Compose"}
            Connect.GetCustomUI(strRibbonID)
        Next
        Connect.OnStartupComplete(m_Custom)
    End Sub

    ''' <summary>
    ''' Answers the next modal dialog of type TForm as a user would: the timer ticks inside the
    ''' dialog's message loop and hands the shown form to answer (e.g. to click a button). Dispose
    ''' the timer once the call that shows the dialog has returned.
    ''' </summary>
    Public Shared Function AnswerDialog(Of TForm As Form)(ByVal answer As Action(Of TForm)) As Timer
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick, Sub()
                                       Dim frmShown As TForm = Application.OpenForms.OfType(Of TForm)().FirstOrDefault(Function(frm) frm.Visible)
                                       If frmShown IsNot Nothing Then
                                           tmrAnswer.Stop()
                                           answer(frmShown)
                                       End If
                                   End Sub
        tmrAnswer.Start()
        Return tmrAnswer
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Connect.OnBeginShutdown(m_Custom)
        Connect.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, m_Custom)
        CType(Explorer, Outlook._Explorer).Close()
    End Sub

End Class
