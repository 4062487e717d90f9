' Holds the constants shared across the add-in: the application and section names used with
' GetSetting and SaveSetting, edition and trial values, support and order links, the help file
' name and the Outlook menu and toolbar captions. Stored per-user settings such as the user key
' and pre-setup ID are read under gAppName and gSectionName, so changing either leaves earlier
' saved values unreachable.
Option Compare Text
Option Explicit On
Option Strict Off

Module basGlobalSettings

    Public Const gVersionType As Integer = 0        ' 0 = full version with serial number
    ' 1 = full version without serial number (discontinued per December 1st, 2008)
    ' 2 = trial version
    Public Const gAppName As String = "zenrono"
    ''' <summary>
    ''' Passed as the section argument of GetSetting and SaveSetting, paired with gAppName.
    ''' </summary>
    Public Const gSectionName As String = "0x5419356251"
    Public Const gVersionExtraDays As Integer = 5
    Public Const gCopyRight As String = "Copyright © 2013 Veldebex (South Pacific) Limited"
    Public Const gOrderURL As String = "http://www.vendor.example/sr/en2/order.asp"
    Public Const gDownloadURL As String = "http://www.vendor.example/sr/en2/download_process.asp"
    Public Const gHomePage As String = "http://www.vendor.example/sr/en2/home.asp"
    Public Const gstrUnAuthUCode As String = ""

    'ZenroNo information
    Public Const gEmailAddress As String = "support@vendor.example"
    Public Const gCompanyName As String = "Veldebex"
    Public Const gTrialDays As Integer = 30                         'trial version

    Public Const gSerialNumber As Integer = -261
    Public Const gGenWord As String = "GEN_WORD_PLACEHOLDER"
    Public Const gHELPFILE As String = "EmailNotes_manual.chm"

    Public Const gMenuName As String = "&Tools"
    Public Const gstrBarName As String = "EmailNotes for Outlook"
    Public Const gTestGenWord As String = "TEST_GEN_WORD_PLACEHOLDER"

End Module
