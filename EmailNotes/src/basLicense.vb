Option Compare Text
Option Explicit On
Option Strict Off

Module basLicense

    Public clsArmCopy As Object
    Public gLicenced As Boolean
    Public gDemo As Boolean
    Public gLicenseLoaded As Boolean
    Public gStartUpScreensShows As Boolean

    ''' <summary>
    ''' Creates and loads the licence once per session (TearDown clears gLicenseLoaded). clsArmCopy
    ''' is set before Load because Load calls back clsActivation, which reads it. Returns True only
    ''' for a registered copy.
    ''' </summary>
    Public Function LicenseLoad() As Boolean
        Try
            If Not gLicenseLoaded Then
                clsArmCopy = CreateObject("CyteLor.CopyProtect")
                clsArmCopy.ApplicationName = gAppName
                clsArmCopy.ApplicationSection = gSectionName
                clsArmCopy.DemoPeriod = gTrialDays
                clsArmCopy.VersionExtraDays = gVersionExtraDays
                clsArmCopy.VersionNo = GetApplicationVersion()
                clsArmCopy.strAppTitle = g_AppTitle
                clsArmCopy.Load()
                gLicenseLoaded = True
            End If
            LicenseLoad = clsArmCopy.IsRegistered
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basLicense.LicenseLoad - " & g_AppTitle)
            LicenseLoad = False
        End Try
    End Function

    ''' <summary>
    ''' True when the copy is unregistered and its trial is over, or when the licence cannot be
    ''' loaded at all.
    ''' </summary>
    Public Function TrialExpired() As Boolean
        LicenseLoad()
        If clsArmCopy Is Nothing Then Return True
        TrialExpired = Not clsArmCopy.IsRegistered AndAlso clsArmCopy.Expired
    End Function

    Public Function LicenseCheckAndDisplay() As Boolean
        If TrialExpired() Then
            MsgBox("The Trial Period for this software has expired." & vbNewLine & vbNewLine & "Please purchase an unlock code to continue using this software.", vbExclamation, "Trial Expired - " & g_AppTitle)
            LicenseCheckAndDisplay = False
        Else
            LicenseCheckAndDisplay = True
        End If
    End Function

    ''' <summary>
    ''' Shows the evaluation screen to an unregistered user; its Try button sets gLicenced and gDemo
    ''' while the trial runs. A Send To start has no Outlook window of its own, so the screen is
    ''' kept on top of the program the user sent from.
    ''' </summary>
    Public Sub StartupScreens(ByVal blnSendToMail As Boolean)
        Dim frmEval As frmEvalVersion
        Try
            gStartUpScreensShows = True
            If Not gLicenced Then
                frmEval = New frmEvalVersion
                frmEval.TopMost = blnSendToMail
                frmEval.ShowDialog()
                frmEval = Nothing
            End If
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, vbExclamation, "basLicense.StartupScreens - " & g_AppTitle)
        End Try
    End Sub

End Module
