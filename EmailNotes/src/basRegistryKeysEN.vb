' Stores and reads the add-in's user preferences through the VB SaveSetting/GetSetting registry
' helpers, all under one application name and section, with each preference handled by a Save/Get
' pair that shares a value name. Getters supply a default when nothing is stored, and most also
' fall back to a value when the read throws, so callers get a result without handling errors. Most
' setters discard any error. Boolean choices are stored as the strings "True"/"False" and read
' back by exact comparison. A second group reads, writes and deletes the DisableTNEF value under
' Outlook's own Preferences key in HKEY_CURRENT_USER, choosing the Office version folder from
' g_OutlookVersion, and SaveEmailFormatFixSetting is the setter that drives those changes.
Option Compare Text
Option Explicit On

Imports Microsoft.Win32
Imports System.Security

Module basRegistryKeysEN

    Public Sub SaveFontFace(ByVal strFontFace As String)
        Try
            ' Any failure to write is discarded, so a caller cannot tell whether the font name was
            ' stored.
            SaveSetting("zenrono", "0x5419356251", "FontName", strFontFace)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetFontFace() As String
        Dim strFontFace As String = ""
        Try
            ' "Calibri" is returned both when no FontName value exists and when the read throws.
            strFontFace = GetSetting("zenrono", "0x5419356251", "FontName", "Calibri")
        Catch ex As Exception
            Err.Clear()
            strFontFace = "Calibri"
        End Try
        Return strFontFace
    End Function

    Public Sub SaveFontSize(ByVal intSize As String)
        Try
            ' The size is stored as text and nothing checks that it is numeric, so GetFontSize
            ' returns whatever string was saved here.
            SaveSetting("zenrono", "0x5419356251", "FontSize", intSize)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    Public Function GetFontSize() As String
        Dim strFontSize As String = ""
        Try
            ' "10" is returned when FontSize has never been saved.
            strFontSize = GetSetting("zenrono", "0x5419356251", "FontSize", "10")
        Catch ex As Exception
            Err.Clear()
            strFontSize = "12"
        End Try
        Return strFontSize
    End Function

    ' Save whether AutoLink properties should be
    ' updated when mail is moved, sent, forwarded, or filed

    Public Sub SaveAutoLinkSetting(ByVal strAutoLink As String)
        Try
            ' The text is written verbatim, and GetAutoLinkSetting treats only the exact string
            ' "True" as on, so callers should pass "True" or "False".
            SaveSetting("zenrono", "0x5419356251", "AutoLinkChoice", _
                        strAutoLink)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetAutoLinkSetting() As Boolean
        Try
            Dim strAutoLink As String = GetSetting("zenrono", _
               "0x5419356251", "AutoLinkChoice", "True")
            ' String.Equals is ordinal and case-sensitive and ignores Option Compare Text, so a
            ' stored "true" or "TRUE" gives False; a missing value gives True through the default.
            If strAutoLink.Equals("True") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' A read failure here is shown to the user before falling back to True.
            MsgBox("Error " & Err.Number & ": " & _
              Err.Description, vbExclamation, _
              "basEmailNotes.GetAutoLink - " & _
               g_AppTitle)
            Err.Clear()
            Return True
        End Try
    End Function

    ' Save default date format for Hyperlink Wizard

    Public Sub SaveDefaultDateFormat(ByVal strDateFormat As String)
        Try
            SaveSetting("zenrono", "0x5419356251", "DateFormat", strDateFormat)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetDefaultDateFormat() As String
        Dim strDateFormat As String = ""
        Try
            ' The same default string is returned whether the value is unset or the read throws.
            strDateFormat = GetSetting("zenrono", "0x5419356251", "DateFormat", "Date & Time")
        Catch ex As Exception
            Err.Clear()
            strDateFormat = "Date & Time"
        End Try
        Return strDateFormat
    End Function

    ' Save the default form color

    Public Sub SaveDefaultFormColor(ByVal strColor As String)
        Try
            SaveSetting("zenrono", "0x5419356251", "FontColor", strColor)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetDefaultFormColor() As String
        Dim strFormColor As String = ""
        Try
            ' "8454143" is the default when no FontColor value exists.
            strFormColor = GetSetting("zenrono", "0x5419356251", "FontColor", _
                 "8454143")
            ' In version 5.0202, we switched the default font color from
            ' blue (12648447) to 8454143 (pale gold)
            If strFormColor.Equals("12648447") Then
                strFormColor = "8454143"
                ' Writing the replacement back rewrites the stored value during this read, so
                ' later reads return "8454143" without needing the substitution.
                SaveDefaultFormColor(strFormColor)
            End If
        Catch ex As Exception
            Err.Clear()
            strFormColor = "8454143"
        End Try
        Return strFormColor
    End Function

    Public Sub SaveLastSearchWords(ByVal strLastSearch As String)
        ' Save last search string
        Try
            SaveSetting("zenrono", "0x5419356251", "LastSearchWords", strLastSearch)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetLastSearchWords() As String
        Dim strWords As String = ""
        Try
            ' An empty string is both the default and the result after an error, so callers cannot
            ' tell "nothing saved" apart from a failed read.
            strWords = GetSetting("zenrono", "0x5419356251", "LastSearchWords", "")
        Catch ex As Exception
            Err.Clear()
        End Try
        Return strWords
    End Function

    ' Save Print Settings

    Public Sub SavePrintUsingSettings(ByVal strPrintChoice As String)
        ' Saves print setting
        Try
            SaveSetting("zenrono", "0x5419356251", "PrintChoice", strPrintChoice)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetPrintUsingSettings() As String
        Dim strPrint As String = ""
        Try
            ' "Browser" is returned when PrintChoice is unset or unreadable.
            strPrint = GetSetting("zenrono", "0x5419356251", "PrintChoice", "Browser")
        Catch ex As Exception
            Err.Clear()
            strPrint = "Browser"
        End Try
        Return strPrint
    End Function


    ' Save Display Settings

    Public Sub SaveDisplaySetting(ByVal strDisplay As String)
        Try
            Select Case strDisplay
                ' Option Compare Text makes these Case labels match without regard to case, so
                ' "notespane" is accepted and saved in exactly that casing.
                Case "NOTESBUTTONOL2003", "NOTESBUTTON", "NOTESPANE"
                    ' Saves display setting
                    SaveSetting("zenrono", "0x5419356251", "DisplayChoice", _
                       strDisplay)
                Case Else
                    ' An unrecognised value is reported and not written, so the previously stored
                    ' choice stays in place.
                    MessageBox4Word("Incorrect Display Value", vbExclamation, _
                        "basEmailNotes.SaveDisplaySetting - " & g_AppTitle)
            End Select
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & _
               Err.Description, vbExclamation, _
               "basEmailNotes.SaveDisplaySetting - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Public Function GetDisplaySetting() As String
        Dim strDisplay As String = ""
        Try
            ' Below version 12 the stored choice is ignored and the 2003 button mode is always
            ' returned.
            If g_OutlookVersion < 12 Then ' < Outlook 2007
                strDisplay = "NOTESBUTTONOL2003"
            Else
                strDisplay = GetSetting("zenrono", "0x5419356251", "DisplayChoice", "")
                ' An empty result means nothing was saved, so newer versions default to the pane.
                If strDisplay.Equals("") Then
                    strDisplay = "NOTESPANE"
                End If
            End If
            ' Any value outside the three known modes becomes NOTESBUTTON; for example a stored
            ' "SIDEBAR" returns "NOTESBUTTON". Text comparison applies here too, so a lowercase
            ' variant of a known mode is returned unchanged.
            Select Case strDisplay
                Case "NOTESBUTTONOL2003", "NOTESBUTTON", "NOTESPANE"
                Case Else
                    strDisplay = "NOTESBUTTON"
            End Select
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & _
               Err.Description, vbExclamation, _
               "basEmailNotes.GetDisplaySetting - " & g_AppTitle)
            Err.Clear()
            strDisplay = "NOTESBUTTON"
        End Try
        Return strDisplay
    End Function

    Public Sub SaveSearchSettings(ByVal strSearch As String)
        Try
            ' Saves whether you want to use the search feature
            SaveSetting("zenrono", "0x5419356251", "SearchChoice", strSearch)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    Public Function GetSearchSettings() As String
        Dim strSearch As String = ""
        Try
            ' The choice stays as text; "False" is returned when it is unset or unreadable.
            strSearch = GetSetting("zenrono", "0x5419356251", "SearchChoice", "False")
        Catch ex As Exception
            Err.Clear()
            strSearch = "False"
        End Try
        Return strSearch
    End Function

    Public Sub SaveAutoLinkPromptSetting(ByVal strPrompt As String)
        Try
            ' Pass "True" or "False", because GetAutoLinkPromptSetting compares against "True"
            ' exactly.
            SaveSetting("zenrono", "0x5419356251", "AutoLinkChoicePrompt", strPrompt)
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ' Prompt before saving links when moving,
    ' sending or forwarding emails
    Public Function GetAutoLinkPromptSetting() As Boolean
        Dim blnPrompt As Boolean = False
        Try
            Dim strPrompt As String = ""
            strPrompt = GetSetting("zenrono", _
               "0x5419356251", "AutoLinkChoicePrompt", _
               "False")
            ' A missing value means no prompt, but a read exception returns True, so a failure
            ' leads to prompting.
            If strPrompt.Equals("True") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Err.Clear()
            Return True
        End Try
    End Function

    ' Save TNEF Property (True --> Disabled)
    Public Sub SaveTNEFProperty(ByVal blnTurnOnTNEF As Boolean)
        Try
            ' Only the add-in's own TNEF_MAILSEND setting is written here; the DisableTNEF value
            ' in Outlook's key is changed by TNEF_Set and TNEF_Delete.
            If blnTurnOnTNEF Then
                ' To ensure the Tracking Information is sent as HTML to the
                ' Document Management System, the TNEF property must be enabled.
                ' Disable TNEF so the tracking information is sent as HTML.
                SaveSetting("zenrono", "0x5419356251", "TNEF_MAILSEND", "True")
            Else
                SaveSetting("zenrono", "0x5419356251", "TNEF_MAILSEND", "False")
            End If
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ' Get TNEF Property
    Public Function GetTNEFProperty() As Boolean
        Dim strTNEFMailSend As String = ""
        Try
            ' True is the default when nothing is stored and also the result of an error; only the
            ' exact string "True" gives True otherwise.
            strTNEFMailSend = GetSetting("zenrono", "0x5419356251", "TNEF_MAILSEND", "True")
            If strTNEFMailSend.Equals("True") Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Err.Clear()
            Return True
        End Try
    End Function

    ' Save No Issue with Formatting Setting
    Public Sub SaveEmailFormatFixSetting(ByVal intVal As Integer)
        Try
            ' 2 writes DisableTNEF = 1 through TNEF_Set, 3 removes it through TNEF_Delete, and any
            ' other value leaves Outlook's key alone. Their Boolean results are ignored, so the
            ' choice is saved even when the registry change fails.
            If intVal.Equals(2) Then
                TNEF_Set()
            ElseIf intVal.Equals(3) Then
                TNEF_Delete()
            End If
            ' Any integer is stored, but GetEmailFormatFixSetting reads values other than 1, 2 and
            ' 3 back as 1.
            SaveSetting("zenrono", "0x5419356251", "EmailFormatFix", intVal.ToString)
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub


    Public Function GetEmailFormatFixSetting() As Integer
        Dim strEmailFormatFix As String = ""
        Try
            ' Only the exact texts "1", "2" and "3" map to numbers; anything else, such as "02" or
            ' "2 ", returns 1, as does a read error.
            strEmailFormatFix = GetSetting("zenrono", "0x5419356251", "EmailFormatFix", "1")
            If strEmailFormatFix.Equals("1") Then
                Return 1
            ElseIf strEmailFormatFix.Equals("2") Then
                Return 2
            ElseIf strEmailFormatFix.Equals("3") Then
                Return 3
            Else
                Return 1
            End If
        Catch ex As Exception
            Return 1
        End Try
    End Function

    Public Function TNEFIsSet() As Boolean
        ' HKEY_CURRENT_USER\Software\Microsoft\Office\
        ' 12.0\Outlook\Preferences ==> DisableTNEF
        ' From http://support.microsoft.com/kb/817121
        Dim strRegKey As String = "Software\Microsoft\Office\"
        Dim objTNEFStatus As Object
        Try
            ' Nested IIf picks the version folder; version 15 gives
            ' Software\Microsoft\Office\15.0\Outlook\Preferences. Any other version adds nothing
            ' and gives Software\Microsoft\Office\Outlook\Preferences.
            strRegKey = strRegKey & _
               IIf(g_OutlookVersion.Equals(12), "12.0\", _
               IIf(g_OutlookVersion.Equals(14), "14.0\", _
               IIf(g_OutlookVersion.Equals(15), "15.0\", _
               IIf(g_OutlookVersion.Equals(16), "16.0\", ""))))
            strRegKey = strRegKey & _
               "Outlook\Preferences"

            ' Registry.GetValue returns Nothing when the key or the value is missing, and that is
            ' treated as TNEF on.
            objTNEFStatus = My.Computer.Registry.GetValue _
              ("HKEY_CURRENT_USER\" & strRegKey, "DisableTNEF", Nothing)

            If Not IsNothing(objTNEFStatus) Then
                ' Object.Equals on a boxed DWORD compares both type and value, so only an integer
                ' 1 counts as set; a string "1" or any other number reads as TNEF on.
                If objTNEFStatus.Equals(1) Then
                    ' TNEF is Off 
                    Return True
                Else
                    ' TNEF is On
                    Return False
                End If
            Else
                ' TNEF is On
                Return False
            End If
        Catch ex As Exception
            ' Any exception is reported as TNEF on.
            Return False
        Finally
            objTNEFStatus = Nothing
        End Try
    End Function


    Public Function TNEF_Set() As Boolean
        ' Turns off TNEF
        Dim strRegKey As String = "Software\Microsoft\Office\"
        Dim MyRegKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            strRegKey = strRegKey & _
               IIf(g_OutlookVersion.Equals(12), "12.0\", _
               IIf(g_OutlookVersion.Equals(14), "14.0\", _
               IIf(g_OutlookVersion.Equals(15), "15.0\", _
               IIf(g_OutlookVersion.Equals(16), "16.0\", ""))))
            strRegKey = strRegKey & _
               "Outlook\Preferences"

            ' The key is opened writable. If it does not exist, OpenSubKey returns Nothing,
            ' SetValue then throws, and the Catch returns False.
            MyRegKey = My.Computer.Registry.CurrentUser.OpenSubKey _
            (strRegKey, True)
            ' Turns TNEF off
            MyRegKey.SetValue("DisableTNEF", 1)

            MyRegKey.Close()
            Return True
        Catch ex As Exception
            Return False
        Finally
            MyRegKey = Nothing
        End Try
    End Function

    Public Function TNEF_Delete() As Boolean
        ' Turns on TNEF
        Dim strRegKey As String = "Software\Microsoft\Office\"
        Dim MyRegKey As Microsoft.Win32.RegistryKey = Nothing
        Try
            ' Turn TNEF on
            strRegKey = strRegKey & _
               IIf(g_OutlookVersion.Equals(12), "12.0\", _
               IIf(g_OutlookVersion.Equals(14), "14.0\", _
               IIf(g_OutlookVersion.Equals(15), "15.0\", _
               IIf(g_OutlookVersion.Equals(16), "16.0\", ""))))
            strRegKey = strRegKey & _
               "Outlook\Preferences"

            ' If the Preferences key is missing, OpenSubKey returns Nothing and the next call
            ' throws, so the result is False.
            MyRegKey = My.Computer.Registry.CurrentUser.OpenSubKey _
            (strRegKey, True)

            ' DeleteValue throws when DisableTNEF is absent, so deleting it a second time returns
            ' False.
            MyRegKey.DeleteValue("DisableTNEF")
            Return True
        Catch ex As Exception
            Return False
        Finally
            ' The key is closed whether the deletion succeeded or threw; it is Nothing only when
            ' opening failed.
            If MyRegKey IsNot Nothing Then
                MyRegKey.Close()
            End If
            MyRegKey = Nothing
        End Try
    End Function
    Public Function GetSearchNotes() As Boolean
        ' Do you want to use the Search the Document Library
        ' Feature to Search within Document Management System
        ' Notes?
        Dim blnSearchNotes As Boolean = False
        Dim strSearchNotes As String = ""
        Try
            ' Appending "" keeps the result a String. Empty means False; otherwise CBool accepts
            ' "True"/"False" in any case or numeric text ("0" gives False, "-1" gives True), and
            ' any other text throws and is caught as False.
            strSearchNotes = _
               GetSetting("zenrono", "0x5419356251", _
               "SearchNotes", "") & ""
            If strSearchNotes.Equals("") Then
                blnSearchNotes = False
            Else
                blnSearchNotes = CBool(strSearchNotes)
            End If
        Catch ex As Exception
            blnSearchNotes = False
        End Try
        Return blnSearchNotes
    End Function

    Public Sub SaveSearchNotes(ByVal blnChecked As Boolean)
        ' Save whether you want to include your
        ' Document Management System Database
        ' Notes when using the Search feature within
        ' the Document Library task pane
        Try
            ' SaveSetting takes a String, so the Boolean is stored as "True" or "False", which
            ' CBool in GetSearchNotes reads back.
            SaveSetting("zenrono", "0x5419356251", "SearchNotes", CBool(blnChecked))
        Catch ex As Exception
            ' If the first write fails, True is written instead. This call sits outside the Try,
            ' so an exception from it reaches the caller.
            SaveSetting("zenrono", "0x5419356251", "SearchNotes", True)
        End Try

    End Sub
End Module
