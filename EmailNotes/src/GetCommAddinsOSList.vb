Option Compare Text
Option Explicit On
Option Strict Off

Imports Microsoft.Win32

''' <summary>
''' System details for the support e-mail (basGlobals.ContactSupport and ContactSupportHTML): the
''' operating system and the Outlook COM add-ins registered for the current user and the machine.
''' </summary>
Module GetCommAddinsOSList

    Private Const ADDINS_KEY As String = "Software\Microsoft\Office\Outlook\Addins"
    Private Const HTML_ROW As String = "	<tr>" & vbCrLf &
        "		<td><font face=""Calibri"" style=""font-size: 11pt"">{0}</font></td>" & vbCrLf &
        "		<td><font face=""Calibri"" style=""font-size: 11pt"">{1}</font></td>" & vbCrLf &
        "		<td><font face=""Calibri"" style=""font-size: 11pt"">{2}</font></td>" & vbCrLf &
        "	</tr>" & vbCrLf
    Private Const TEXT_ROW As String = "{0} ({1}) LoadBehavior: {2}" & vbCrLf

    Public Function OSGetDetails() As String
        Return Environment.OSVersion.VersionString & " (" & IIf(Environment.Is64BitOperatingSystem, "64bit", "32bit") & ")"
    End Function

    Public Function AddinsGetList() As String
        Return "Current User Add-ins:" & vbCrLf & AddinsRows(Registry.CurrentUser, TEXT_ROW) & vbCrLf &
            "Local Machine Add-ins:" & vbCrLf & AddinsRows(Registry.LocalMachine, TEXT_ROW)
    End Function

    ''' <summary>
    ''' Table rows of the current user's add-ins and of the machine's, joined by the marker that
    ''' ContactSupportHTML splits on.
    ''' </summary>
    Public Function AddinsGetList_HTML(ByVal strOS As String) As String
        Return AddinsRows(Registry.CurrentUser, HTML_ROW) & "EN9876543210EN" & AddinsRows(Registry.LocalMachine, HTML_ROW)
    End Function

    ''' <summary>
    ''' One row per add-in key: its FriendlyName, its ProgID (the key name) and its LoadBehavior.
    ''' </summary>
    Private Function AddinsRows(ByVal objRoot As RegistryKey, ByVal strRowFormat As String) As String
        Dim objAddins As RegistryKey = objRoot.OpenSubKey(ADDINS_KEY)
        Dim objAddin As RegistryKey
        Dim strRows As String = ""
        If objAddins Is Nothing Then Return ""
        For Each strProgID As String In objAddins.GetSubKeyNames()
            objAddin = objAddins.OpenSubKey(strProgID)
            strRows = strRows & String.Format(strRowFormat, objAddin.GetValue("FriendlyName", strProgID), strProgID, objAddin.GetValue("LoadBehavior", ""))
            objAddin.Close()
        Next
        objAddins.Close()
        Return strRows
    End Function

End Module
