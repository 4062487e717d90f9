' Copies preset configuration from the machine-wide registry into this user's application
' settings. This happens only when the machine's PreSetupID differs from the one already saved for
' the user. Failures are logged and reported, then the sub returns normally.
Option Compare Text
Option Explicit On
Option Strict Off

Imports Microsoft.Win32

Module basPreInitializeSetup

    Private Const HKEY_LOCAL_MACHINE As Integer = &H80000002
    Private sKeyName As String

    Public Sub InitializeSetup()
        Dim r As Integer
        Dim strArray(,) As String
        'This function will check if pre-setup information exists in the registry
        'If it does, copy the registry information so the program will be ready to use
        logLineAdd("InitializeSetup", 0)
        On Error GoTo InitializeSetup_Error

        sKeyName = "SOFTWARE\Veldebex\EmailNotes"
        ' GetValue returns Nothing when the key or value is absent, so with no pre-setup nothing
        ' is copied.
        Dim Value As Object = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\" + sKeyName, "PreSetupID", Nothing)

        If Not IsNothing(Value) Then  'Registry Key Exists
            ' Trim plus Option Compare Text makes the comparison ignore surrounding spaces and
            ' case.
            If Trim(CStr(Value)) <> Trim(GetSetting(gAppName, gSectionName, "PreSetupID", "")) Then
                OutputRegKey(strArray)

                ' OutputRegKey fills strArray with names in row 0 and values in row 1. Columns
                ' with a blank name are skipped.
                For r = LBound(strArray, 2) To UBound(strArray, 2)
                    If Trim(strArray(0, r)) <> "" Then
                        SaveSetting(gAppName, gSectionName, strArray(0, r), strArray(1, r))
                    End If
                Next r
            End If
        End If

InitializeSetup_Enditit:
        On Error GoTo 0
        Exit Sub

InitializeSetup_Error:
        logLineAdd("InitializeSetup_Error", 10000)

        Select Case Err.Number

        End Select
        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, MessageBoxIcon.Error, "basPreInitializeSetup.InitializeSetup - " & g_AppTitle)
        Resume InitializeSetup_Enditit


    End Sub


End Module
