Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh start of Outlook with the add-in, through the host's own start (OutlookHost.StartOutlook:
''' a new mailbox with one explorer on the Inbox, then OnConnection, CTPFactoryAvailable, the
''' explorer ribbon and OnStartupComplete) on a fresh profile; the inspector ribbons are asked too.
''' The start-up evaluation screen is answered with its Try button. Dispose is Outlook's close.
''' </summary>
Public Class AddinSetup
    Implements IDisposable

    Public ReadOnly OutlookApp As Outlook.Application
    Public ReadOnly Explorer As Outlook.Explorer
    Public ReadOnly Connect As EmailNotes.Connect

    Public Sub New()
        ClearProfile()
        Using tmrTry As Timer = AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick())
            Explorer = StartOutlook("")
        End Using
        OutlookApp = g_objApp
        Connect = g_objConnect
        RibbonXml("Microsoft.Outlook.Mail.Read")
        RibbonXml("Microsoft.Outlook.Mail.Compose")
    End Sub

    ''' <summary>
    ''' The add-in's settings cleared and its once-a-process flags reset, as for a new user's first start.
    ''' </summary>
    Public Shared Sub ClearProfile()
        Try
            DeleteSetting(gAppName)
        Catch ex As ArgumentException
        End Try
        gLicenseLoaded = False
        gStartUpScreensShows = False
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
        Dim strSaved As String = IO.Path.GetTempFileName()
        StopOutlook(strSaved)
        IO.File.Delete(strSaved)
    End Sub

End Class
