' Helpers for an Outlook inspector that edits with Word. They show a message box owned by the
' foreground window and then return focus to that window. They also find or add the
' EmailNotesForOutlook.dot template in the Word instance behind an inspector, install or remove
' it, and mark it as saved. Every template call builds its path from App_Path(), so all of them
' act on the same file.
Option Compare Text

Imports Outlook = Microsoft.Office.Interop.Outlook

Module basWordMail
  Private Declare Function MessageBox Lib "user32" Alias _
          "MessageBoxA" (hwnd As Integer, ByVal lpText As _
          String, ByVal lpCaption As String, _
          ByVal wType As Integer) As Integer
  Declare Function GetForegroundWindow Lib "user32" () As IntPtr
  Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As Integer) As Integer

  Public Const HKEY_CLASSES_ROOT As Integer = &H80000000
  Public Const HKEY_USERS As Integer = &H80000003
  Private Const STANDARD_RIGHTS_READ As Integer = &H20000
  Private Const KEY_QUERY_VALUE As Long = &H1
  Private Const KEY_ENUMERATE_SUB_KEYS As Long = &H8
  Private Const KEY_NOTIFY As Long = &H10
  Private Const SYNCHRONIZE As Integer = &H100000
  ''' <summary>
  ''' Ors &amp;H20000, &amp;H1, &amp;H8 and &amp;H10 into &amp;H20019, then clears the &amp;H100000
  ''' bit, which is not set, so the result stays &amp;H20019.
  ''' </summary>
  Private Const KEY_READ As Long = _
    ((STANDARD_RIGHTS_READ Or _
      KEY_QUERY_VALUE Or _
      KEY_ENUMERATE_SUB_KEYS Or _
      KEY_NOTIFY) _
      And _
      (Not SYNCHRONIZE))
  Public Const HKEY_PERFORMANCE_DATA As Integer = &H80000004
  Public Const HKEY_CURRENT_CONFIG As Integer = &H80000005
  Public Const HKEY_DYN_DATA As Integer = &H80000006
  Private Const MAXLEN = 256
  Private Const ERROR_SUCCESS = 0&

  Private Const REG_NONE = 0                       ' No value type
  Private Const REG_SZ = 1                         ' Unicode nul terminated string
  Private Const REG_EXPAND_SZ = 2                  ' Unicode nul terminated string
  Private Const REG_BINARY = 3                     ' Free form binary
  Private Const REG_DWORD = 4                      ' 32-bit number
  Private Const REG_DWORD_LITTLE_ENDIAN = 4        ' 32-bit number (same as REG_DWORD)
  Private Const REG_DWORD_BIG_ENDIAN = 5           ' 32-bit number
  Private Const REG_LINK = 6                       ' Symbolic Link (unicode)
  Private Const REG_MULTI_SZ = 7                   ' Multiple Unicode strings
  Private Const REG_RESOURCE_LIST = 8              ' Resource list in the resource map

  ''' <summary>
  ''' Captures the foreground window before the box opens and uses it as the owner, then reactivates
  ''' it afterwards. lngIcons is passed straight through as the style flags, and the button code
  ''' from MessageBox is returned.
  ''' </summary>
  Function MessageBox4Word(strMessage As String, lngIcons As Integer, strTitle As String) As Long
    Dim l As Long
    Dim hwnd As Integer
    hwnd = GetForegroundWindow
    l = MessageBox(hwnd, strMessage, strTitle, lngIcons)
    SetForegroundWindow (hwnd)
    MessageBox4Word = l
  End Function

  Structure FILETIME
    Public dwLowDateTime As Long
    Public dwHighDateTime As Long
  End Structure
  
  ''' <summary>
  ''' Looks the template up by full path first. If Word raises an error and Dir finds the file, it
  ''' retries by add-in name. If that also fails, it adds the template from the full path. Errors
  ''' are suppressed throughout, so a missing file leaves objAddin empty and the Installed lines
  ''' fail silently.
  ''' </summary>
  Function LoadAddin(ByVal objInspector As Outlook.Inspector)
    Dim objWord, objAddin
    Dim strFound As String
    objWord = objInspector.WordEditor.Application
    On Error Resume Next
    strFound = App_Path() & "\EmailNotesForOutlook.dot"
    objAddin = objWord.AddIns(strFound)
    If Err.Number <> 0 Then
      strFound = Dir(App_Path() & "\EmailNotesForOutlook.dot")
      If strFound <> "" Then
        ' Strips the four-character extension, so "EmailNotesForOutlook.dot" (24 characters)
        ' becomes "EmailNotesForOutlook" (20 characters).
        strFound = Microsoft.VisualBasic.Left(strFound, Microsoft.VisualBasic.Len(strFound) - 4)
        On Error Resume Next
        objAddin = objWord.AddIns(strFound)
        If Err.Number <> 0 Then
          Err.Clear()
          objAddin = objWord.AddIns.Add(App_Path() & "\EmailNotesForOutlook.dot")
        End If
      End If
    End If
    If Not objAddin.Installed Then objAddin.Installed = True
    objAddin = Nothing
    objWord = Nothing
  End Function
  ''' <summary>
  ''' Uses the same three-step lookup as LoadAddin, but takes the Word application directly, so the
  ''' lookup may add the template only for it to be removed.
  ''' </summary>
  Sub UnLoadAddin(ByVal objWord As Object)
    On Error Resume Next
    Dim objAddin As Object, strFound As String
    'see if the EmailNotes addin is installed.
    strFound = App_Path() & "\EmailNotesForOutlook.dot"
    objAddin = objWord.AddIns(strFound)
    If Err.Number <> 0 Then
      strFound = Dir(App_Path() & "\EmailNotesForOutlook.dot")
      If strFound <> "" Then
        strFound = Microsoft.VisualBasic.Left(strFound, Microsoft.VisualBasic.Len(strFound) - 4)
        On Error Resume Next
        objAddin = objWord.AddIns(strFound)
        If Err.Number <> 0 Then
          Err.Clear()
          objAddin = objWord.AddIns.Add(App_Path() & "\EmailNotesForOutlook.dot")
        End If
      End If
    End If
    ' Uninstalls and deletes the add-in only when it is currently installed.
    If objAddin.Installed Then
      objAddin.Installed = False
      objAddin.Delete()
    End If
    objAddin = Nothing
  End Sub

  ''' <summary>
  ''' Setting Saved to True keeps Word from treating the template as changed.
  ''' </summary>
  Function TemplateMarkSaved(ByVal objInspector As Outlook.Inspector)
    Dim objWord
    objWord = objInspector.WordEditor.Application
    objWord.templates(App_Path() & "\EmailNotesForOutlook.dot").Saved = True
    objWord = Nothing
  End Function
  
  Function TemplateMarkSavedSafeInspector(ByVal objInspector As Outlook.Inspector)
    Dim objSafeInspector
    Dim objWord
    ' The inspector must be assigned to item before WordEditor is read, because Word is reached
    ' through this created object rather than through the inspector itself.
    objSafeInspector = CreateObject("enRedemption.enSafeInspector")
    objSafeInspector.item = objInspector
    objWord = objSafeInspector.WordEditor.Application
    objWord.templates(App_Path() & "\EmailNotesForOutlook.dot").Saved = True
    objWord = Nothing
  End Function
  

End Module
