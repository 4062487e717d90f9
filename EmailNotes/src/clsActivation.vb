Option Compare Text
Option Strict Off
Option Explicit On

Public Class clsActivation

''' <summary>
''' Passes the fixed passphrase and product code, with the user name and key, to
''' clsArmCopy.CheckLicense and returns its answer unchanged. Any answer other than "DEMO" copies
''' the application title, code and passphrase onto clsArmCopy. "DEMO" instead sets
''' VersionKeyWorksIn to "DEMO".
''' </summary>
Public Function UserKeyCheck(ByVal strUserName As String, ByVal KeyIn As String) As String
   Dim strLicense As String

    Const PASSPHRASE As String = "YOUR_LICENSE_PASSPHRASE"
    Const ProductCode As Integer = -261

    strLicense = clsArmCopy.CheckLicense(PASSPHRASE, ProductCode, strUserName, KeyIn)

    If strLicense <> "DEMO" Then
        clsArmCopy.VersionKeyWorksIn = g_AppTitle
        clsArmCopy.GenNumber = ProductCode
        clsArmCopy.GenWord = PASSPHRASE
    Else
        clsArmCopy.VersionKeyWorksIn = "DEMO"
    End If


    UserKeyCheck = strLicense
   On Error GoTo 0
   Exit Function
End Function

Public Function GETPrimaryDrive() As String

    GETPrimaryDrive = GETPrimaryDriveLetter()

End Function

''' <summary>
''' Returns True when the running application's version is above mVersion, and also when mVersion is
''' blank or only spaces. Majors are compared first, then one combined minor-and-revision number
''' from each side.
''' </summary>
Public Function IsVersionGreater(ByVal mVersion As String) As Boolean
    Dim m_a As Long
    Dim m_b As Long
    Dim l_end As Integer
    Dim str_b As String
    Dim l_end1 As Integer
    Dim Application_Major As Long
    Dim Application_Minor As String
    Dim str_c As String
    Dim Application_Revision As Long

    If Trim(mVersion) = "" Then
        IsVersionGreater = True
        Exit Function
    End If


    Application_Major = CLng(App_Major)


    ' The revision is left-padded to four digits and appended to the minor, so both compare as one
    ' number; for example, minor "2" with revision "15" gives "20015", then 20015.
    If Len(App_Revision) = 1 Then
        Application_Minor = App_Minor & "000" & App_Revision
    ElseIf Len(App_Revision) = 2 Then
        Application_Minor = App_Minor & "00" & App_Revision
    ElseIf Len(App_Revision) = 3 Then
        Application_Minor = App_Minor & "0" & App_Revision
    Else
        Application_Minor = App_Minor & App_Revision
    End If

    Application_Revision = CLng(Application_Minor)

       ' The text before the first dot is the major; with no dot, the whole string is converted as
       ' the major.
       l_end = InStr(1, mVersion, ".", vbTextCompare)
       If l_end <> 0 Then
          m_a = CLng(Mid$(mVersion, 1, l_end - 1))
       Else
          m_a = CLng(mVersion)

       End If


       ' The search starts just after the first dot. The minor and revision text between and after
       ' the dots is joined unpadded, so "3.2.15" gives m_b = 215. Without a second dot m_b stays
       ' 0.
       l_end1 = InStr(l_end + 1, mVersion, ".", vbTextCompare)
       If l_end1 <> 0 Then
          str_c = Mid(mVersion, l_end + 1, l_end1 - (l_end + 1)) & Mid(mVersion, l_end1 + 1)
          m_b = CLng(str_c)
       Else
          m_b = 0
       End If

       'ensure Greater...
       If Application_Major < m_a Then
          IsVersionGreater = False

       ElseIf Application_Major > m_a Then

          IsVersionGreater = True
       Else

          ' Only reached when the majors match; an equal combined value counts as not greater.
          If Application_Revision > m_b Then

             IsVersionGreater = True
          Else
             IsVersionGreater = False
          End If
       End If

End Function
End Class
