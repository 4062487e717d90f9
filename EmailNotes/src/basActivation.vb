Option Compare Text
''' <summary>
''' Activates the add-in's license through the license object clsArmCopy. ActivateOnline checks the
''' input, rejects disabled unlock codes and installs the name and unlock code. Site and worldwide
''' licenses are done at that point. Other licenses take one of two paths: the "Online" method calls
''' InternetActivate, which sends the name, hardware fingerprint and unlock key to the activation
''' server and installs the key it returns, while any other method calls EnterActivationCode with a
''' machine code and activation code the user typed. Both paths end in IsRegistered, which sets the
''' gLicenced and gDemo globals. RestoreCurrentSettings reinstalls the keys saved in settings after
''' a rejected attempt, and blnCalledfromStartUpScreen suppresses the message boxes.
''' </summary>
Module basActivation

#Region "Activate"

    ''' <summary>
    ''' Returns True only when the outer test holds and InStr finds the unlock code in the searched
    ''' list, after telling the user; ActivateOnline stops on True before anything is installed.
    ''' </summary>
    Public Function DisabledUnlockCode(ByVal strUnlockCode As String) As Boolean
        If "" <> "" And strUnlockCode & "" <> "" Then
            Dim varCode As Integer
            ' InStr gives the 1-based position of the match or 0, so any match is nonzero and
            ' counts as True on the next line.
            varCode = InStr(1, "", strUnlockCode, vbTextCompare)
            If varCode Then
                MsgBox("This is an invalid and/or disabled code for this version of" & _
                                  g_AppTitle & "." & vbCrLf & vbCrLf & _
                                  "For further assistance please contact us at support@addinvendor.example.", _
                                  vbInformation, "Invalid/Disabled Unlock Code - " & g_AppTitle)
                DisabledUnlockCode = True
            Else
                DisabledUnlockCode = False
            End If
        Else
            DisabledUnlockCode = False
        End If
    End Function

    ''' <summary>
    ''' Returns True when the license ends up active. Under Option Compare Text the method tests
    ''' "Online" and "Manual" are case-insensitive, so "online" also takes the internet path.
    ''' </summary>
    Public Function ActivateOnline(ByVal strUserName As String, ByVal strUnlockCode As String, ByVal strActivationMethod As String, Optional ByVal strActivationCode As String = "", Optional ByVal strMachineCode As String = "", Optional ByVal blnCalledfromStartUpScreen As Boolean = False, Optional ByVal frmActivate As frmActivate = Nothing) As Boolean
        On Error GoTo ErrorHandler

        ' Whitespace-only values count as blank here, and the activation code is required only for
        ' the "Manual" method.
        If VerifyInput(strUserName, strUnlockCode, strActivationMethod, strActivationCode) = True Then
            If DisabledUnlockCode(Trim(strUnlockCode)) Then
                ActivateOnline = False
                Exit Function
            End If

            ' The name and code are trimmed first, so stray spaces pasted with a code do not make
            ' InstallKey reject it.
            If clsArmCopy.InstallKey(Trim(strUserName), Trim(strUnlockCode)) = True Then
                If clsArmCopy.IsRegistered = True Then
                    ' Every method other than "Online" goes to the manual path, which uses
                    ' strMachineCode and strActivationCode.
                    If strActivationMethod = "Online" Then ' Clicked OK button to Internet and Manual Activate
                        ' These two license types need no machine-bound activation step, so the
                        ' globals are set here without IsRegistered.
                        If clsArmCopy.LicenseType = "SITE LICENSE" Or clsArmCopy.LicenseType = "WORLDWIDE LICENSE" Then
                            gLicenced = True
                            gDemo = False

                            If blnCalledfromStartUpScreen = False Then
                                MsgBox("You have successfully activated " & clsArmCopy.VersionKeyWorksIn & ".", vbInformation, "Activation Successful - " & g_AppTitle)

                            End If
                            ActivateOnline = True
                        Else
                            ' InternetActivate checks on its own that the installed license is an
                            ' unactivated single-user one and rejects any other type.
                            If InternetActivate(blnCalledfromStartUpScreen, frmActivate) Then
                                ActivateOnline = True
                            Else
                                ActivateOnline = False
                            End If
                        End If
                    Else
                        If EnterActivationCode(strMachineCode, strActivationCode, blnCalledfromStartUpScreen) Then
                            ActivateOnline = True
                        Else
                            ActivateOnline = False
                        End If
                    End If

                Else
                    If blnCalledfromStartUpScreen = False Then
                        MsgBox("This unlock code is disabled. Please purchase another unlock code.", vbExclamation, "Invalid Code - " & g_AppTitle)
                    End If
                    ActivateOnline = False
                End If
            Else ' INVALID NAME AND/OR CODE ENTERED
                If blnCalledfromStartUpScreen = False Then
                    ' Reinstalls the keys kept in settings before the failure dialog appears, so
                    ' clsArmCopy is left holding the saved license.
                    RestoreCurrentSettings()
                    Dim frmUnSuc As New frmRegUnSucMsg
                    frmUnSuc.Text = "Activation unsuccessful - " & g_AppTitle
                    frmUnSuc.ShowDialog()
                    frmUnSuc = Nothing
                End If
                ActivateOnline = False
            End If
        Else
            If blnCalledfromStartUpScreen = False Then

                If strActivationMethod = "Manual" Then
                    MsgBox("One or more of the Name, Unlock Code and Activation Code fields is blank." & vbCrLf & _
                           "Please enter valid information in all three fields first.", vbExclamation, _
                           "Information Missing! - " & g_AppTitle)
                Else
                    MsgBox("One or both of Name and Unlock Code fields is blank." & vbCrLf & _
                           "Please enter valid information in both fields first.", vbExclamation, _
                           "Information Missing! - " & g_AppTitle)
                End If

            End If
            ActivateOnline = False
        End If
        Exit Function
ErrorHandler:
        ' Every runtime error is shown to the user, and Resume CleanUp leaves the function with
        ' its default result of False.
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "basActivation.ActivateOnline - " & g_AppTitle)
                Resume CleanUp
        End Select
CleanUp:
    End Function


    ''' <summary>
    ''' Activates over the internet. Each path inside the single-user branch sets
    ''' frmActivate.blnShowManualForm, so a form must be passed; True there asks the caller to offer
    ''' manual activation, and False means it should not.
    ''' </summary>
    Public Function InternetActivate(Optional ByVal blnCalledfromStartUpScreen As Boolean = False, Optional ByVal frmActivate As frmActivate = Nothing) As Boolean
        Dim dbrc As DialogResult
        Dim s, strText As String
        Dim strUserName As String
        Dim strResult As String

        If clsArmCopy.LicenseType = "SINGLE USER - NOT ACTIVATED" Then 'If valid name and code entered
            strUserName = clsArmCopy.UserName
            ' Only "&" is escaped. For example, "A&B" is sent as "A%26B" so it is not read as the
            ' start of a new query field.
            strUserName = Replace(strUserName, "&", "%26")
            s = "http://203.0.113.10/services/activate.asp?Name=" & _
                strUserName & _
                "&Hardware=" & clsArmCopy.HardwareFingerPrint & _
                "&UnlockCode=" & clsArmCopy.UserKey


            ' The form's timer runs only while the blocking zOpenURL call is in progress.
            frmActivate.tmrActivate.Enabled = True

            strResult = zOpenURL(s)
            frmActivate.tmrActivate.Enabled = False
            strUserName = clsArmCopy.UserName

            ' The brackets form a character list, so this matches any result whose first character
            ' is E, r, o or a colon (case-insensitively), such as "Error: InvalidKey".
            If strResult Like "[Error:]*" Then ' If there is "InvalidKey" error 
                If blnCalledfromStartUpScreen = False Then
                    MsgBox("The program could not be activated." & vbCrLf & _
                          "The following error was returned from the Activation Server. " & vbCrLf & vbCrLf & _
                          strResult, vbCritical, "Activation Unsuccessful - " & g_AppTitle)
                End If
                frmActivate.blnShowManualForm = False
                InternetActivate = False
                Exit Function
            ElseIf strResult = "" Then 'If can't connect to url due to no internet connection
                If blnCalledfromStartUpScreen = False Then

                    strText = "Activation could not be completed because the program was " & vbCrLf & _
                              "unable to connect to the Activation Server via the Internet." & vbCrLf & vbCrLf & _
                              "The most likely reason for this is no (or a very slow) Internet connection." & vbCrLf & vbCrLf & _
                              "Would you like to try to Auto-Activate through the Internet again?"

                    dbrc = MessageBox.Show(strText, "Activation Unsuccessful - " & g_AppTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

                    If dbrc = DialogResult.Yes Then
                        ' Each Yes starts the whole request again by recursion, and the outcome of
                        ' the retry becomes this call's result.
                        If InternetActivate(blnCalledfromStartUpScreen, frmActivate) = True Then
                            InternetActivate = True
                            frmActivate.blnShowManualForm = False
                        Else
                            InternetActivate = False
                            frmActivate.blnShowManualForm = True
                            Exit Function
                        End If
                    Else
                        InternetActivate = False
                        frmActivate.blnShowManualForm = True
                        Exit Function
                    End If
                Else
                    InternetActivate = False
                    frmActivate.blnShowManualForm = True
                    Exit Function
                End If

            Else
                ' The server's response is the activation key. It is installed with the hardware
                ' fingerprint in the name position, which binds it to this machine.
                If clsArmCopy.InstallKey(clsArmCopy.HardwareFingerPrint, strResult) = True Then
                    If IsRegistered(blnCalledfromStartUpScreen) Then   ' SUCCESSFUL ACTIVATION
                        InternetActivate = True
                        frmActivate.blnShowManualForm = False
                    Else
                        InternetActivate = False
                        frmActivate.blnShowManualForm = True
                        Exit Function
                    End If
                Else ' INVALID ACTIVATION INFO RECEIVED FROM SERVER
                    
                    strText = "The activation was unsuccessful." & vbCrLf & vbCrLf
                    strText = strText & "Please try the Manual Activation to activate."

                    If blnCalledfromStartUpScreen = False Then
                        MsgBox(strText, vbExclamation, "Activation Unsuccessful - " & g_AppTitle)
                    End If
                    frmActivate.blnShowManualForm = True
                    InternetActivate = False
                End If
            End If
        Else ' INVALID NAME AND/OR CODE ENTERED
            If blnCalledfromStartUpScreen = False Then
                MsgBox("The Name and Unlock Code entered is not for SINGLE USER License." & vbCrLf & vbCrLf & _
                    "Please enter a valid Name and Unlock Code", vbExclamation, "Activation Unsuccessful - " & g_AppTitle)
            End If
            frmActivate.blnShowManualForm = False
            InternetActivate = False
        End If
    End Function
    ''' <summary>
    ''' Manual activation. It only proceeds when the name and unlock code installed by
    ''' ActivateOnline produced an unactivated single-user license.
    ''' </summary>
    Private Function EnterActivationCode(ByVal strInstallationCode As String, ByVal strActivationCode As String, Optional ByVal blnCalledfromStartUpScreen As Boolean = False) As Boolean
        If clsArmCopy.LicenseType = "SINGLE USER - NOT ACTIVATED" Then 'If valid name and code entered
            Dim strText As String
            Dim strUserName As String
            strUserName = clsArmCopy.UserName
            If clsArmCopy.InstallKey(strInstallationCode, strActivationCode) = True Then
                ' Even if the key installs, an "EXTENDED TRIAL" result is reported as a failed
                ' activation, not as a success.
                If clsArmCopy.LicenseType <> "EXTENDED TRIAL" Then
                    If IsRegistered(blnCalledfromStartUpScreen) Then      ' SUCCESSFUL ACTIVATION
                        EnterActivationCode = True
                    Else
                        EnterActivationCode = False
                        Exit Function
                    End If
                Else
                    If blnCalledfromStartUpScreen = False Then

                        strText = "The activation was unsuccessful." & vbCrLf & vbCrLf
                        strText = strText & "Please check that you entered a valid Activation Code."

                        MsgBox(strText, vbExclamation, "Activation Unsuccessful - " & g_AppTitle)
                    End If
                    EnterActivationCode = False
                End If

            Else  ' If install code and serial NOT match
                ' Restoring happens even at start-up, before any message, so a wrong activation
                ' code does not leave the rejected key installed.
                RestoreCurrentSettings()
                If blnCalledfromStartUpScreen = False Then
                    strText = "The activation was unsuccessful." & vbCrLf & vbCrLf
                    strText = strText & "Please check that you entered the Name, " & vbCrLf & _
                                    "Unlock Code and Activation Code correctly."
                    strText = strText & vbCrLf & vbCrLf & "All three fields are case sensitive."

                    MsgBox(strText, vbExclamation, "Activation Unsuccessful - " & g_AppTitle)
                End If
                EnterActivationCode = False
            End If
        Else ' INVALID NAME AND/OR CODE ENTERED
            If blnCalledfromStartUpScreen = False Then
                MsgBox("The Name and Unlock Code entered is not for SINGLE USER License." & vbCrLf & vbCrLf & _
                    "Please enter a valid Name and Unlock Code", vbExclamation, "Activation Unsuccessful - " & g_AppTitle)
            End If
            EnterActivationCode = False
        End If
    End Function
    ''' <summary>
    ''' Confirms the installed key with clsArmCopy. On success it marks the session licensed and not
    ''' demo, then blanks the UnRegisterKey setting.
    ''' </summary>
    Private Function IsRegistered(Optional ByVal blnCalledfromStartUpScreen As Boolean = False) As Boolean
        Dim strText As String
        If clsArmCopy.IsRegistered = True Then
            gLicenced = True
            gDemo = False
            If blnCalledfromStartUpScreen = False Then
                strText = "You have successfully activated " & clsArmCopy.VersionKeyWorksIn & "."
                MsgBox(strText, vbInformation, "Activation Successful - " & g_AppTitle)

            End If
            SaveSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
            IsRegistered = True
        Else
            If blnCalledfromStartUpScreen = False Then
                MsgBox("This code has been disabled at your request. Please purchase another unlock code.", vbExclamation, "Invalid Code - " & g_AppTitle)
            End If
            IsRegistered = False
        End If
    End Function
    ''' <summary>
    ''' Returns False when the name or serial is blank after Trim. For "Manual" it also returns
    ''' False when the activation code is blank; for example, name "Ann", serial "X" and an
    ''' activation code of "  " give False.
    ''' </summary>
    Private Function VerifyInput(ByVal strRegisterName As String, ByVal strSerialNum As String, _
                           ByVal strActivationMethod As String, Optional ByVal strActivationCode As String = "") As Boolean
        Dim boolRtVal As Boolean
        boolRtVal = True
        If Trim(strRegisterName) = "" Or _
            Trim(strSerialNum) = "" Then
            boolRtVal = False
        End If

        If strActivationMethod = "Manual" Then
            If Trim(strActivationCode) = "" Then
                boolRtVal = False
            End If
        End If
        VerifyInput = boolRtVal
    End Function
    ''' <summary>
    ''' Rebuilds the license from the UserName, ActivateCode and UnlockCode settings in two steps.
    ''' </summary>
    Private Sub RestoreCurrentSettings()
        Dim strName As String
        Dim strActivationCode As String
        Dim strUnLockCode As String
        strName = GetSetting("zenrono", "0x5419356251", "UserName", "")
        strActivationCode = GetSetting("zenrono", "0x5419356251", "ActivateCode", "")
        strUnLockCode = GetSetting("zenrono", "0x5419356251", "UnlockCode", "")

        If strName <> "" And strActivationCode <> "" Then
            ' The saved activation code is reinstalled against this machine's fingerprint, and the
            ' unlock code is saved again only if that install succeeds.
            If clsArmCopy.InstallKey(clsArmCopy.HardwareFingerPrint, strActivationCode) = True Then
                SaveSetting("zenrono", "0x5419356251", "UnlockCode", strUnLockCode)
            End If
        End If
        ' If the license is still "DEMO" after the first step, the saved name and unlock code are
        ' installed instead.
        If clsArmCopy.LicenseType = "DEMO" Then   ' This code is added for holding the demo from being refreshed
            If strUnLockCode <> "" Then
                If clsArmCopy.InstallKey(strName, strUnLockCode) = True Then
                    SaveSetting("zenrono", "0x5419356251", "UnlockCode", strUnLockCode)
                End If
            End If
        End If
    End Sub

#End Region

End Module
