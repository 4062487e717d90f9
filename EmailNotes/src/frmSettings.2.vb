' Runs the settings dialog for the notes add-in. On load it reads each stored preference through
' basRegistryKeysEN and fills the controls. While the form is open, changing font, size or color
' redraws lblPreview. OK writes every control back to storage. The values from LoadFonts and
' LoadColors are kept in the strSelected fields and read by LoadPreviewLabel, so those two must
' run first. The display and email-format values read at load are kept too, and OK compares
' against them to decide whether Outlook must be restarted. Option Compare Text makes the = and <>
' tests and Select Case string matches below case-insensitive.
Option Compare Text

Public Class frmSettings

#Region " Constants "
    ''' <summary>
    ''' Set again as the label text each time the preview is rebuilt from scratch.
    ''' </summary>
    Const PREVIEW_CAPTION = "This is the font that will be used on ALL Notes!"
    Const DEFAULT_FONT = "Calibri"
    Const DEFAULT_FONTSIZE = "10"
    ''' <summary>
    ''' Used as a note background color name, not a font color: it is the sixth combo item, the
    ''' fallback in GetColorName and a key in GetColorValue, so changing it changes which name
    ''' matches the yellow value.
    ''' </summary>
    Const DEFAULT_FONTCOLOR = "Yellow"

#End Region

#Region " Module-level Variables "
    ''' <summary>
    ''' These three fields carry the font, size and color chosen at load into LoadPreviewLabel;
    ''' frmSettings_Load and Form_Unload reset them to empty strings.
    ''' </summary>
    Private strSelectedFont As String
    Private strSelectedFontSize As String
    Private strSelectedNoteColor As String
    ''' <summary>
    ''' Display setting as read at load, normalised to a known value; cmdOK_Click compares the newly
    ''' chosen display against it to decide on the restart prompt.
    ''' </summary>
    Private strOrigDisplay As String
    ''' <summary>
    ''' Email format value read at load (1 = optPrompt, 2 = optNotVoting, 3 = optVoting); stays 1
    ''' until frmSettings_Load replaces it.
    ''' </summary>
    Dim intFormatInReg As Integer = 1

#End Region

#Region " Private Methods " 'Private Methods-----------------------------------------------------------------------------

    ''' <summary>
    ''' Fills cboFont with every installed family and cboSize with a fixed size list, then selects
    ''' the stored face and size, falling back when either is missing.
    ''' </summary>
    Private Sub LoadFonts()
        'Purpose        :   Load known fonts and their sizes

        Dim intLoop As Integer
        Dim intFontSize As Integer
        Dim strTempFontName As String
        Dim strTempFontSize As String
        Dim oFontCollection As Drawing.Text.InstalledFontCollection
        Dim oFontFamily As FontFamily

        Try
            basError.logLineAdd("LoadFonts", 0)
            ' An empty string from either getter is treated below as "no stored value".
            strTempFontName = basRegistryKeysEN.GetFontFace()
            strTempFontSize = basRegistryKeysEN.GetFontSize()

            oFontCollection = New Drawing.Text.InstalledFontCollection
            'Load available font names
            For Each oFontFamily In oFontCollection.Families
                cboFont.Items.Add(oFontFamily.Name)
            Next

            If strTempFontName <> "" Then   'Check that FontFace Key exists   
                cboFont.Text = strTempFontName
            Else
                'If Key does not exist set default font
                cboFont.Text = "Comic Sans MS"  'Default font
            End If
            strSelectedFont = cboFont.Text

            ' The loop steps the size by 2, 2, 2, 4, 6 and 12, giving 8, 10, 12, 14, 18, 24 and 36
            ' pt; every entry has at most two digits, which the Substring(0, 2) parsing here and
            ' in cmdOK_Click depends on.
            intFontSize = 8
            For intLoop = 1 To 7
                If intLoop < 4 Then
                    cboSize.Items.Add(intFontSize.ToString + " pt")
                    intFontSize = intFontSize + 2
                ElseIf intLoop = 4 Then
                    cboSize.Items.Add(intFontSize.ToString + " pt")
                    intFontSize = intFontSize + 4
                ElseIf intLoop = 5 Then
                    cboSize.Items.Add(intFontSize.ToString + " pt")
                    intFontSize = intFontSize + 6
                ElseIf intLoop = 6 Then
                    cboSize.Items.Add(intFontSize.ToString + " pt")
                    intFontSize = intFontSize + 12
                Else
                    cboSize.Items.Add(intFontSize.ToString + " pt")
                End If
            Next

            'Load font size
            If strTempFontSize <> "0" And strTempFontSize <> "" Then
                ' The stored number must match a list entry exactly; for example a stored "11"
                ' builds "11 pt", which is not in the list, so the first entry "8 pt" is used.
                If cboSize.Items.Contains(strTempFontSize & " pt") Then
                    cboSize.Text = strTempFontSize & " pt"
                Else
                    cboSize.Text = cboSize.Items(0)
                End If
            Else
                cboSize.Text = cboSize.Items(0)
            End If
            ' Taking two characters and trimming turns "8 pt" into "8" and "14 pt" into "14"; a
            ' three-digit size would be cut to its first two digits.
            strSelectedFontSize = cboSize.Text.Substring(0, 2).Trim 'Get rid of pt and also the extra blank

        Catch ex As Exception
            ' Errors here are logged and shown, then cleared so frmSettings_Load carries on with
            ' the remaining loaders.
            logLineAdd("LoadFonts_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.LoadFonts - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Fills cboColor with six fixed names and selects the one matching the stored numeric color; a
    ''' missing value selects Yellow.
    ''' </summary>
    Private Sub LoadColors()
        'Purpose        :   Load colors for the Notes form

        Dim strNoteColor As String

        Try

            logLineAdd("LoadColors", 0)

            cboColor.Items.Add("Blue")
            cboColor.Items.Add("Green")
            cboColor.Items.Add("Pink")
            cboColor.Items.Add("Purple")
            cboColor.Items.Add("White")
            ' Adding the constant as the last item keeps the fallback name identical to a list
            ' entry.
            cboColor.Items.Add(DEFAULT_FONTCOLOR)

            strNoteColor = basRegistryKeysEN.GetDefaultFormColor()

            If strNoteColor <> "" Then
                ' The stored value is decimal text of an RGB integer; CLng throws on non-numeric
                ' text, which lands in the Catch and leaves strSelectedNoteColor empty.
                cboColor.Text = GetColorName(CLng(strNoteColor))
            Else
                'Otherwise set it to yellow by default
                cboColor.Text = DEFAULT_FONTCOLOR
            End If

            strSelectedNoteColor = cboColor.Text

        Catch ex As Exception
            logLineAdd("LoadColors_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.LoadColors - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub


    ''' <summary>
    ''' Builds the preview font from strSelectedFont and strSelectedFontSize, falling back to Italic
    ''' and then Bold when the family rejects the Regular style. An empty size makes
    ''' Convert.ToSingle throw, which ends up in the outer Catch.
    ''' </summary>
    Public Sub LoadPreviewLabel()
        'Purpose        :   Load the example Font into lblPreview
        Try
            logLineAdd("LoadPreviewLabel", 0)
            lblPreview.Text = PREVIEW_CAPTION

            Try
                ' The Font constructor throws when a family does not support the requested style,
                ' so the nested tries step through Regular, Italic and Bold in that order.
                lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize))
            Catch exFont As Exception
                Err.Clear()
                Try
                    lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize), FontStyle.Italic)
                Catch ex As Exception
                    Err.Clear()
                    lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize), FontStyle.Bold)
                End Try
            End Try

            ' RGB packs red + green*256 + blue*65536, the same layout FromOle reads; an unmatched
            ' name gives 0 from GetColorValue and so a black background.
            lblPreview.BackColor = System.Drawing.ColorTranslator.FromOle(GetColorValue(strSelectedNoteColor))
        Catch ex As Exception
            logLineAdd("LoadPreviewLabel_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.LoadPreviewLabel - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Keeps chkAutoLinkPrompt usable only while auto-link is on; when it is off the box is cleared
    ''' and disabled, matching cmdOK_Click, which then saves the prompt setting as "False".
    ''' </summary>
    Private Sub LoadAutoLink()
        'Purpose        :   Determine the default Auto-Link setting and set the options
        '                   accordingly
        Try
            logLineAdd("LoadAutoLink", 0)
            If basRegistryKeysEN.GetAutoLinkSetting Then
                optAutoLinkYes.Checked = True
                If basRegistryKeysEN.GetAutoLinkPromptSetting Then
                    chkAutoLinkPrompt.Checked = True
                Else
                    chkAutoLinkPrompt.Checked = False
                End If
                Call AutoLinkPromptEnable()
            Else
                optAutoLinkNo.Checked = True
                chkAutoLinkPrompt.Checked = False
                Call AutoLinkPromptDisable()
            End If

        Catch ex As Exception
            logLineAdd("LoadAutoLink_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.LoadAutoLink - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Selects the display option from the stored value and records that value in strOrigDisplay.
    ''' </summary>
    Private Sub LoadDisplay()
        'Purpose        :   Determine if the Notes Forms /Task Pane should be displayed
        '                   and check the appropriate set accordingly

        Dim strDisplaySetting As String

        Try
            logLineAdd("LoadDisplay", 0)
            strDisplaySetting = basRegistryKeysEN.GetDisplaySetting()

            Select Case strDisplaySetting
                Case "NOTESBUTTONOL2003"
                    'set the class module variable to what is in the registry
                    strOrigDisplay = "NOTESBUTTONOL2003"
                    optDispButton.Checked = True
                    ' With the stored value "NOTESBUTTONOL2003" the task pane option is locked
                    ' out, so only the button option can be picked.
                    optDispTaskPane.Enabled = False
                Case "NOTESBUTTON"
                    'set the class module variable to what is in the registry
                    strOrigDisplay = "NOTESBUTTON"
                    optDispButton.Checked = True
                Case "NOTESPANE"
                    'set the class module variable to what is in the registry
                    strOrigDisplay = "NOTESPANE"
                    optDispTaskPane.Checked = True
                ' Unknown or empty values are treated as "NOTESBUTTON". On an Outlook version
                ' below 12, OK then saves "NOTESBUTTONOL2003", which differs and triggers the
                ' restart prompt.
                Case Else
                    'set the class module variable to avoid null errors later
                    strOrigDisplay = "NOTESBUTTON"
                    optDispButton.Checked = True

            End Select
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation, "frmSettings.LoadDisplay - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' The three items are the exact strings cmdOK_Click saves. A stored value is assigned to Text
    ''' as it is, without checking it against the list.
    ''' </summary>
    Private Sub LoadDate()
        'Purpose        :   Load in how Dates should be displayed
        Try
            logLineAdd("LoadDate", 0)
            cboDateFormat.Items.Add("Date & Time")
            cboDateFormat.Items.Add("Time & Date")
            cboDateFormat.Items.Add("Date Only")

            Dim strDateFormat As String

            strDateFormat = basRegistryKeysEN.GetDefaultDateFormat()

            If strDateFormat <> "" Then
                cboDateFormat.Text = strDateFormat
            Else
                cboDateFormat.Text = "Date & Time" 'Default is Date and Time
            End If
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation, "frmSettings.LoadDate - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    Private Sub LoadSearch()
        'Purpose        :   Load the search results group preference
        Dim strSearchSettings As String = ""

        Try
            'Handle Grouping Preference
            strSearchSettings = basRegistryKeysEN.GetSearchSettings()

            ' String.Equals compares ordinally and ignores Option Compare Text, so only the exact
            ' text "True" that cmdOK_Click writes checks the box.
            If strSearchSettings.Equals("True") Then
                chkGroupNotes.Checked = True
            Else
                chkGroupNotes.Checked = False
            End If

        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation, "frmSettings.LoadSearch - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Only sets an option when a value is stored, so with nothing stored the print options keep
    ''' their designer state; any value other than "Browser" (case-insensitive) selects Word.
    ''' </summary>
    Private Sub LoadPrint()
        'Purpose        :   Set the default option for printing
        Try
            logLineAdd("LoadPrint", 0)
            Dim strPrintUsingSetting As String = ""


            strPrintUsingSetting = basRegistryKeysEN.GetPrintUsingSettings()
            If strPrintUsingSetting <> "" Then
                If strPrintUsingSetting = "Browser" Then
                    optPrintUsingBrowser.Checked = True
                Else
                    optPrintUsingWord.Checked = True
                End If
            End If
        Catch ex As Exception
            logLineAdd("LoadPrint_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.LoadPrint - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

#End Region

#Region " Form Specific Code "

    ''' <summary>
    ''' Clears the three fields that LoadPreviewLabel reads.
    ''' </summary>
    Private Sub Form_Unload(ByVal Cancel As Integer)
        'Purpose        :   Reset the shared variables when the form is closed
        Try
            strSelectedFont = ""
            strSelectedFontSize = ""
            strSelectedNoteColor = ""

        Catch ex As Exception
            logLineAdd("Form_Unload_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.Form_Unload - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Saves every setting in turn. It then asks to restart Outlook when the display mode changed,
    ''' or when the email format changed to 2 or 3.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'Purpose        :   Save the user's current settings

        Dim strNotesDisplay As String = ""
        Dim bolFormatChanged As Boolean
        Dim intToRegistry As Integer
        Dim intAnswer As Integer

        Try
            logLineAdd("cmdOK_Click", 0)


            'Save Note Font preferences
            basRegistryKeysEN.SaveFontFace(cboFont.Text)
            ' Uses the same two-character parsing as LoadFonts. If the size text does not start
            ' with digits, CInt throws, and the font face is already saved while nothing after it
            ' is.
            basRegistryKeysEN.SaveFontSize(CInt(cboSize.Text.Substring(0, 2).Trim))
            ' Saves the color as decimal text for LoadColors to read back; Yellow gives 255 +
            ' 255*256 + 128*65536 = 8454143, saved as "8454143".
            basRegistryKeysEN.SaveDefaultFormColor(CStr(GetColorValue(cboColor.Text)))

            'Save Autolink
            If optAutoLinkYes.Checked Then
                basRegistryKeysEN.SaveAutoLinkSetting("True")
                If chkAutoLinkPrompt.Checked Then
                    basRegistryKeysEN.SaveAutoLinkPromptSetting("True")
                Else
                    basRegistryKeysEN.SaveAutoLinkPromptSetting("False")
                End If
            Else
                basRegistryKeysEN.SaveAutoLinkSetting("False")
                basRegistryKeysEN.SaveAutoLinkPromptSetting("False")
            End If

            'Save DisplayOption
            If optDispButton.Checked Then
                ' Outlook versions below 12 get their own button value, which LoadDisplay
                ' recognises and uses to lock the task pane option.
                If g_OutlookVersion < 12 Then
                    strNotesDisplay = "NOTESBUTTONOL2003"
                Else
                    strNotesDisplay = "NOTESBUTTON"
                End If
            Else
                strNotesDisplay = "NOTESPANE"
            End If

            basRegistryKeysEN.SaveDisplaySetting(strNotesDisplay)

            'Save Date preference
            basRegistryKeysEN.SaveDefaultDateFormat(cboDateFormat.Text)

            'Save Grouping setting 
            If chkGroupNotes.Checked.Equals(True) Then
                basRegistryKeysEN.SaveSearchSettings("True")
            Else
                basRegistryKeysEN.SaveSearchSettings("False")
            End If

            'Save PrintUsing setting 
            If optPrintUsingBrowser.Checked Then
                basRegistryKeysEN.SavePrintUsingSettings("Browser")
            Else
                basRegistryKeysEN.SavePrintUsingSettings("Word")

            End If

            'Email format setting

            intToRegistry = 1
            bolFormatChanged = False
            ' Maps the radios to 1, 2 or 3 the same way frmSettings_Load maps them back.
            intToRegistry = IIf(optPrompt.Checked = True, 1, IIf(optNotVoting.Checked = True, 2, 3))

            ' The format is written only when it differs from the value read at load, so leaving
            ' it untouched never causes a restart.
            If intFormatInReg.Equals(intToRegistry) = False Then
                bolFormatChanged = True
                basRegistryKeysEN.SaveEmailFormatFixSetting(intToRegistry)

                ' A change to 1 is still saved but does not request a restart. For example,
                ' loading 2 and choosing Prompt saves 1 with no prompt unless the display also
                ' changed.
                If intToRegistry.Equals(1) Then
                    'User has selected to be prompted
                    bolFormatChanged = False
                End If
            End If

            ' strOrigDisplay is always set by LoadDisplay, so this comparison has a value even
            ' when nothing was stored.
            If (strNotesDisplay.Equals(strOrigDisplay) = False) Or bolFormatChanged = True Then
                intAnswer = MsgBox("EmailNotes setting has been changed. Outlook will now shutdown." & vbCrLf & vbCrLf & _
                       "Please restart Outlook to apply the changes.", _
                      (MsgBoxStyle.Information Or MsgBoxStyle.OkCancel), _
                      "Outlook re-start required" & " - " & g_AppTitle)
                ' All settings are already saved at this point; OK closes the form and quits
                ' Outlook through golApp, while Cancel only closes it.
                If intAnswer = MsgBoxResult.Ok Then
                    Me.Close()
                    golApp.Quit()
                Else
                    Me.Close()
                End If
            Else
                Me.Close()
            End If
        Catch ex As Exception
            logLineAdd("cmdOK_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cmdOK_Click - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Clears the shared fields, then runs the loaders. LoadFonts and LoadColors must come before
    ''' LoadPreviewLabel, which reads the fields they set.
    ''' </summary>
    Private Sub frmSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim intFormatFixSetting As Integer = 1

        Try

            'Prevent Null Errors
            strSelectedFont = ""
            strSelectedFontSize = ""
            strSelectedNoteColor = ""

            LoadFonts()         'Load the Fonts
            LoadColors()        'Load the Colors

            LoadAutoLink()      'Set the Autolink default setting
            LoadDisplay()       'Set the Display default setting
            LoadDate()          'Set the Date default setting
            LoadSearch()        'Set the saved search results
            LoadPrint()         'Set the print using default option
            LoadPreviewLabel()  'Show what the selected fonts would look like

            ' Keeps the stored format in intFormatInReg for cmdOK_Click to compare. A value of 2
            ' or 3 selects its radio; anything else, including 1, selects optPrompt.
            intFormatFixSetting = basRegistryKeysEN.GetEmailFormatFixSetting
            intFormatInReg = intFormatFixSetting

            If intFormatFixSetting.Equals(2) Then
                optNotVoting.Checked = True
            ElseIf intFormatFixSetting.Equals(3) Then
                optVoting.Checked = True
            Else
                optPrompt.Checked = True
            End If

        Catch
            MsgBox("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.Load - " & g_AppTitle)
            Err.Clear()
        End Try


    End Sub

    ''' <summary>
    ''' Only resets the controls; nothing is written until OK is pressed. The "10 pt" and "Date
    ''' &amp; Time" texts match entries added by LoadFonts and LoadDate.
    ''' </summary>
    Private Sub cmdRestoreDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreDefaults.Click
        'Purpose        :   Set the settings back to the defaults
        Try
            logLineAdd("cmdRestoreDefaults_Click", 0)

            cboFont.Text = DEFAULT_FONT
            cboSize.Text = "10 pt"
            cboColor.Text = DEFAULT_FONTCOLOR

            optAutoLinkYes.Checked = True
            chkAutoLinkPrompt.Checked = True
            Call AutoLinkPromptEnable()
            ' Versions below 12 default to the button, the same split cmdOK_Click uses when
            ' choosing the button value.
            If g_OutlookVersion < 12 Then
                optDispButton.Checked = True
            Else
                optDispTaskPane.Checked = True
            End If

            cboDateFormat.Text = "Date & Time"
            chkGroupNotes.Checked = False
            optPrintUsingBrowser.Checked = True

            optPrompt.Checked = True
        Catch ex As Exception
            logLineAdd("cmdRestoreDefaults_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cmdRestoreDefaults_Click - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'Purpose        :   Close the form
        Try
            logLineAdd("cmdCancel_Click", 0)
            Me.Close()
        Catch ex As Exception
            logLineAdd("cmdCancel_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cmdCancel_Click - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Resets an italic preview font to Regular, then rebuilds it with the chosen family at the
    ''' current size.
    ''' </summary>
    Private Sub cboFont_Click()
        'Purpose        :   Provided an example of the font that will be used for the 
        '                   Font Sample
        Try
            logLineAdd("cboFont_Click", 0)

            If lblPreview.Font.Italic Then
                lblPreview.Font = New Font(lblPreview.Font, FontStyle.Regular)
            End If

            lblPreview.Text = PREVIEW_CAPTION
            lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size)

        Catch ex As Exception
            logLineAdd("cboFont_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cboFont_Click - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the preview in the newly chosen family at the current size, using the same Regular,
    ''' Italic, Bold fallback as LoadPreviewLabel.
    ''' </summary>
    Private Sub cboFont_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        'Purpose        :   Provided an example of the font that will be used for the 
        '                   Font Sample

        Try
            logLineAdd("cboFont_Scroll", 0)
            lblPreview.Text = PREVIEW_CAPTION
            Try
                lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size)
            Catch exFont As Exception
                Err.Clear()
                Try
                    lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size, FontStyle.Italic)
                Catch ex As Exception
                    Err.Clear()
                    lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size, FontStyle.Bold)
                End Try
            End Try

        Catch ex As Exception
            logLineAdd("cboFont_Scroll_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cboFont_Scroll - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the current family and style and changes only the size, parsed with the two-character
    ''' rule used elsewhere.
    ''' </summary>
    Private Sub cboSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
        'Purpose        :   Provided an example of the font ssize that will be used for the 
        '                   Font Sample
        Try
            logLineAdd("cboSize_Click", 0)
            lblPreview.Font = New Font(lblPreview.Font.Name, CInt(cboSize.Text.Substring(0, 2).Trim), lblPreview.Font.Style)
        Catch ex As Exception
            logLineAdd("cboSize_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cboSize_Click - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Changes only the preview background; the number-to-color conversion is the same as in
    ''' LoadPreviewLabel.
    ''' </summary>
    Private Sub cboColor_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboColor.SelectedIndexChanged
        Try
            logLineAdd("cboColor_Click", 0)
            lblPreview.BackColor = System.Drawing.ColorTranslator.FromOle(GetColorValue(cboColor.Text))
        Catch ex As Exception
            logLineAdd("cboColor_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.cboColor_Click - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Reverse of GetColorValue: turns a stored color number back into a list name. Any number not
    ''' in the table, including 0, maps to Yellow, so both tables must be kept in step.
    ''' </summary>
    Private Function GetColorName(ByVal lngColorValue As Long) As String
        Try
            logLineAdd("GetColorName", 0)

            Select Case lngColorValue
                Case RGB(208, 247, 244) 'Blue
                    GetColorName = "Blue"
                Case RGB(209, 251, 203) 'Green
                    GetColorName = "Green"
                Case RGB(253, 208, 251) 'Pink
                    GetColorName = "Pink"
                Case RGB(219, 210, 239) 'Purple
                    GetColorName = "Purple"
                Case RGB(253, 253, 253) 'White
                    GetColorName = "White"
                Case RGB(255, 255, 128) 'Yellow
                    GetColorName = DEFAULT_FONTCOLOR
                Case Else
                    GetColorName = DEFAULT_FONTCOLOR
            End Select

        Catch ex As Exception
            logLineAdd("GetColorName_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.GetColorName - " & g_AppTitle)
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Turns a list name into its RGB integer. Because of Option Compare Text, "blue" also matches
    ''' "Blue"; an unmatched name leaves the function at its default of 0.
    ''' </summary>
    Private Function GetColorValue(ByVal strColorName As String) As Integer
        Try
            logLineAdd("GetColorValue", 0)

            Select Case strColorName
                Case "Blue"
                    GetColorValue = RGB(208, 247, 244)
                Case "Green"
                    GetColorValue = RGB(209, 251, 203)
                Case "Pink"
                    GetColorValue = RGB(253, 208, 251)
                Case "Purple"
                    GetColorValue = RGB(219, 210, 239)
                Case "White"
                    GetColorValue = RGB(253, 253, 253)
                Case DEFAULT_FONTCOLOR
                    GetColorValue = RGB(255, 255, 128)
            End Select

        Catch ex As Exception
            logLineAdd("GetColorValue_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.GetColorValue - " & g_AppTitle)
            Err.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Clicking either auto-link option enables or disables chkAutoLinkPrompt, using the same rule
    ''' as LoadAutoLink.
    ''' </summary>
    Private Sub optAutoLinkYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoLinkYes.Click
        Try
            If optAutoLinkYes.Checked = True Then
                AutoLinkPromptEnable()
            Else
                AutoLinkPromptDisable()
            End If
        Catch ex As Exception
            logLineAdd("optAutoLinkYes_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.optAutoLinkYes - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub AutoLinkPromptDisable()
        Try
            chkAutoLinkPrompt.Enabled = False
        Catch ex As Exception
            logLineAdd("AutoLinkPromptDisable_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.AutoLinkPromptDisable - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub AutoLinkPromptEnable()
        Try
            chkAutoLinkPrompt.Enabled = True
        Catch ex As Exception
            logLineAdd("AutoLinkPromptEnable_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.AutoLinkPromptEnable - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub optAutoLinkNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optAutoLinkNo.Click
        Try
            If optAutoLinkNo.Checked = True Then
                AutoLinkPromptDisable()
            Else
                AutoLinkPromptEnable()
            End If
        Catch ex As Exception
            logLineAdd("optAutoLinkNo_Click_Error", 10000)
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "frmSettings.optAutoLinkNo - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub lnklblEmailFormattingFix_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblEmailFormattingFix.LinkClicked
        ' Hands the link control and a help topic path to ShowHelp; %20 is an encoded space and
        ' the text after # names the section.
        Call ShowHelp(lnklblEmailFormattingFix, "Reference/EmailNotes%20Settings.htm#AT_EmailFormattingFix")
    End Sub

#End Region

End Class
