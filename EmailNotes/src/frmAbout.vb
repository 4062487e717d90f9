' Fills the about box when it loads: it resets a stored per-user setting, shows the version, and
' picks a registered, trial-days-left or expired message from clsArmCopy licence state. The
' activate button hides this form while a modal frmActivate runs, then either closes both forms or
' shows this one again, depending on that form's flag. Option Compare Text makes the licence-type
' string comparisons case-insensitive.
Option Compare Text

Imports Microsoft.Office.Interop

Public Class frmAbout
 
  Private Const READ_CONTROL = &H20000
  Private Const KEY_QUERY_VALUE = &H1
  Private Const KEY_SET_VALUE = &H2
  Private Const KEY_CREATE_SUB_KEY = &H4
  Private Const KEY_ENUMERATE_SUB_KEYS = &H8
  Private Const KEY_NOTIFY = &H10
  Private Const KEY_CREATE_LINK = &H20

  ''' <summary>
  ''' Each flag is a distinct bit, so the sum equals a bitwise Or: &amp;H3F from the key flags plus
  ''' READ_CONTROL gives &amp;H2003F.
  ''' </summary>
  Private Const KEY_ALL_ACCESS = KEY_QUERY_VALUE + KEY_SET_VALUE + KEY_CREATE_SUB_KEY + KEY_ENUMERATE_SUB_KEYS + KEY_NOTIFY + KEY_CREATE_LINK + READ_CONTROL

  Private Const HKEY_LOCAL_MACHINE = &H80000002
  Private Const ERROR_SUCCESS As Integer = 0&
  Private Const REG_SZ As Integer = 1
  Private Const REG_DWORD As Integer = 4

  Private Const gREGKEYSYSINFOLOC As String = "SOFTWARE\Microsoft\Shared Tools Location"
  Private Const gREGVALSYSINFOLOC As String = "MSINFO"
  Private Const gREGKEYSYSINFO As String = "SOFTWARE\Microsoft\Shared Tools\MSINFO"
  Private Const gREGVALSYSINFO As String = "PATH"

  Private Declare Function RegOpenKeyEx Lib "advapi32" Alias "RegOpenKeyExA" (ByVal hkey As Long, ByVal lpSubKey As String, ByVal ulOptions As Long, ByVal samDesired As Long, ByRef phkResult As Long) As Long

  Private Declare Function RegQueryValueEx Lib "advapi32" Alias "RegQueryValueExA" (ByVal hkey As Long, ByVal lpValueName As String, ByVal lpReserved As Long, ByRef lpType As Long, ByVal lpData As String, ByRef lpcbData As Long) As Long

  Private Declare Function RegCloseKey Lib "advapi32" (ByVal hkey As Long) As Long


  Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Dim strResults As String

    ' GetSetting returns the "" default when the value is absent. The value is kept only when it
    ' is non-empty and the copy is unregistered; otherwise it is overwritten with "".
    strResults = GetSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
    If strResults <> "" And Not clsArmCopy.IsRegistered Then
    Else
      Call SaveSetting("zenrono", "0x5419356251", "UnRegisterKey", "")
    End If

    Me.Text = "About " & g_AppTitle
    lblVersion.Text = "Version " & App_Major() & "." & App_Minor() & "." & App_Revision()
    lblCopyRight.Text = "Copyright © 2012 Veldebex (South Pacific) Limited"
    lblHomePage.Text = "www.veldebex.com"

    If (clsArmCopy.IsRegistered And Not gDemo) Or (clsArmCopy.LicenseType = "SINGLE USER - NOT ACTIVATED") Or (clsArmCopy.LicenseType = "EXTENDED TRIAL") Then
      Dim strName As String

      strName = clsArmCopy.UserName
      ' Doubling each ampersand makes the label show it literally instead of treating it as a
      ' mnemonic marker.
      strName = Replace(strName, "&", "&&")

      lblName.Text = strName
      lblDemo.Text = clsArmCopy.LicenseType
    ElseIf clsArmCopy.LicenseType <> "SINGLE USER - NOT ACTIVATED" And Not clsArmCopy.Expired Then
      If clsArmCopy.DaysLeft > 0 Then
        ' Str pads positive numbers with a leading space, so 5 days left gives "Unregistered Copy
        ' :  5 days left." with two spaces.
        lblDemo.Text = "Unregistered Copy : " & Str(clsArmCopy.DaysLeft)
        lblDemo.Text = lblDemo.Text & " days left."
      Else
        lblDemo.Text = "Unregistered Copy : Your Trial Expires today!"
      End If

    Else
      lblDemo.Text = g_AppTitle & " has Expired!"
    End If

  End Sub

  Private Sub cmdActivate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
    ' Hiding first leaves only the activation dialog visible. Clearing the global gives
    ' frmActivate an empty starting value.
    Me.Hide()
    g_strNoInternetDeactEmail = ""

    Dim f As New frmActivate

    Call f.ShowDialog(Me)

    ' The activation form sets this flag to ask for the about box to close too; otherwise the
    ' about box reappears.
    If f.blnCloseCallingForm Then
      f.Close()
      Me.Close()
    Else
      Me.Show()
    End If

    f = Nothing


  End Sub

  Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
    Me.Close()


  End Sub

  Private Sub lblHomePage_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblHomePage.LinkClicked
    Call OpenURL("http://www.veldebex.com/sr/en2/home.asp")

  End Sub

  Public Sub New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  Private Sub lblHomePage_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHomePage.MouseHover
    Hyperlink_MouseOver(lblHomePage)

  End Sub

  Private Sub lblHomePage_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblHomePage.MouseLeave
    Hyperlink_MouseOut(lblHomePage)

  End Sub

  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    Dim rs As New clsLinkNotes
    Dim lLoop As Integer

    Call rs.Initialize()

    ' Casts the first item of the active explorer selection to MailItem. This raises an error when
    ' nothing is selected or when that item is not a mail item.
    Call rs.Add(CType(golApp.ActiveExplorer.Selection.Item(1), Outlook.MailItem))
    Call rs.Load(CType(golApp.ActiveExplorer.Selection.Item(1), Outlook.MailItem))

    For lLoop = 0 To rs.colNotes.Count - 1

    Next

    rs = Nothing

  End Sub

End Class
