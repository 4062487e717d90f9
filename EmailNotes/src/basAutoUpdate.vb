Option Compare Text

Imports System.Windows.Forms
''' <summary>
''' Handles update checks. CheckUpdateInIntervals reads the last-check date from settings and shows
''' the confirmation dialog once UpdateCheckInterval days have passed. checkUpdate shows a progress
''' form and runs a timer around the blocking UpdateAvailable call, then stores the result in the
''' caller's form as status 1, 2 or 3. timerActivate closes that progress form, which checkUpdate
''' hands to the caller's form, and sets status 3.
''' </summary>
Module basAutoUpdate

    Public objAutoUpdate As clsAutoUpdate
    ''' <summary>
    ''' Measured in days through DateDiff("d").
    ''' </summary>
    Public Const UpdateCheckInterval = 30


    Public Sub CheckUpdateInIntervals()
        On Error GoTo ErrorHandler

        Dim dtLastCheckUpdate As Date
        Dim strLastCheckUpdateDate As String
        strLastCheckUpdateDate = GetSetting("zenrono", "0x5419356251", "LastCheckUpdateDate", "")
        ' "DoNotCheck" turns periodic checks off entirely, and an empty value also exits below.
        If Trim(strLastCheckUpdateDate) = "DoNotCheck" Then Exit Sub
        If Trim(strLastCheckUpdateDate) <> "" Then
            dtLastCheckUpdate = FormatDateTime(CDate(Trim(strLastCheckUpdateDate)), vbShortDate)
        Else
            Exit Sub
        End If


        ' For example, a last check 30 or more days ago shows the dialog, while 29 days does not.
        If strLastCheckUpdateDate = "" Or _
            DateDiff("d", dtLastCheckUpdate, Now) >= UpdateCheckInterval Then

            Dim frmConfirm As New frmConfirmCheckUpdate
            frmConfirm.fraUpdateCheck0.Left = 120
            frmConfirm.ShowDialog()
            frmConfirm = Nothing
        End If

CleanUp:
        Exit Sub
ErrorHandler:
        Select Case Err.Number

            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "basAutoUpdate.CheckUpdateInIntervals - " & g_AppTitle)
                Resume CleanUp
        End Select
    End Sub

    Public Sub checkUpdate(ByVal tmrActivate As Timer, Optional ByVal frmCheckUpdate As frmCheckUpdate = Nothing)
        Dim frmCheckingUpdatesTimer As New frmCheckingUpdatesTimer
        frmCheckingUpdatesTimer.strCancelConnection = "frmSettings"
        ' This lets the caller's form reach the progress form, which timerActivate closes.
        frmCheckUpdate.frmCheckingUpdatesTimer = frmCheckingUpdatesTimer
        Application.DoEvents()
        frmCheckingUpdatesTimer.Show()
        tmrActivate.Enabled = True
        Dim strUpdateAvailable As String

        strUpdateAvailable = objAutoUpdate.UpdateAvailable()

        frmCheckingUpdatesTimer.Close()
        tmrActivate.Enabled = False

        ' "NoNetConnection" gives 3, an empty answer gives 2, and any other text gives 1.
        If strUpdateAvailable = "NoNetConnection" Then
            frmCheckUpdate.intUpdateStatus = 3
        ElseIf strUpdateAvailable = "" Then
            frmCheckUpdate.intUpdateStatus = 2
        Else
            frmCheckUpdate.intUpdateStatus = 1
        End If
        frmCheckingUpdatesTimer = Nothing
    End Sub
    ''' <summary>
    ''' Ends a check by closing the progress form, recording status 3 (the same as no connection)
    ''' and stopping the timer.
    ''' </summary>
    Public Function timerActivate(ByVal tmrActivate As Timer, Optional ByRef frmCheckUpdate As frmCheckUpdate = Nothing, Optional ByVal frmCheckingUpdatesTimer As frmCheckingUpdatesTimer = Nothing)

        frmCheckingUpdatesTimer.Close()
        frmCheckUpdate.intUpdateStatus = 3
        tmrActivate.Enabled = False

    End Function

End Module
