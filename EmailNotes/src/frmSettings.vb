' Presents and saves the add-in's note settings: font face and size, note colour, auto-linking of
' notes to email conversations, where notes are displayed, date format, grouping and search
' options, print method and an email format type. On load, frmSettings_Load runs one loader per
' setting group, and each loader reads a registry value through the imported helper modules into
' the controls. LoadPreviewLabel then builds a sample from the font, size and colour fields filled
' by LoadFonts and LoadColors, so it must run after them. The combo box handlers keep that preview
' in step with the user's choices, while cmdRestoreDefaults_Click only resets controls.
' cmdOK_Click writes every value back, compares the display location, format type and search
' option with what was loaded, and offers to quit Outlook when one of them changed.
Option Compare Text

Imports EmailNotes.basGlobals
Imports EmailNotes.basRegistryKeysEN
Imports EmailNotes.basWordMail
Imports EmailNotes.basError

Public Class frmSettings

    ''' <summary>
    ''' Font family name chosen by LoadFonts; LoadPreviewLabel reads it to build the preview font.
    ''' </summary>
    Private strSelectedFont As String
    ''' <summary>
    ''' Size as a bare number string such as "10", cut from the combo text by LoadFonts and
    ''' converted with Convert.ToSingle in LoadPreviewLabel.
    ''' </summary>
    Private strSelectedFontSize As String
    ''' <summary>
    ''' Colour name picked by LoadColors; LoadPreviewLabel turns it into a colour through
    ''' GetColorValue.
    ''' </summary>
    Private strSelectedNoteColor As String
    ''' <summary>
    ''' Display location as loaded by LoadDisplay; cmdOK_Click compares the newly chosen location
    ''' with it to decide whether Outlook must restart.
    ''' </summary>
    Private strOrigDisplay As String
    ''' <summary>
    ''' Only this initializer sets it in the form, so cmdOK_Click compares against 1: choosing type
    ''' 1 saves nothing, while choosing 2 or 3 saves the type and asks for a restart.
    ''' </summary>
    Private intFormatInReg As Integer = 1

    Const PREVIEW_CAPTION = "This is the font that will be used on ALL Notes!"
    Const DEFAULT_FONT = "Calibri"
    Const DEFAULT_FONTSIZE = "10"
    ''' <summary>
    ''' Used both as a fallback and as a Select Case label in GetColorValue, so it must stay one of
    ''' the six names LoadColors adds to cboColor.
    ''' </summary>
    Const DEFAULT_FONTCOLOR = "Yellow"

    ''' <summary>
    ''' Fills cboFont with the installed font families and cboSize with a fixed size list, selects
    ''' the stored values or fallbacks, and records the choices in strSelectedFont and
    ''' strSelectedFontSize for LoadPreviewLabel. An error jumps to the handler, which logs it and
    ''' shows the message, so any items after the failure stay unloaded.
    ''' </summary>
    Private Sub LoadFonts()

        Dim intTemp As Integer
        Dim x As Integer

        Dim strDefaultFontFace As String
        Dim strDefaultFontSize As String

        On Error GoTo LoadFonts_Error

        Call logLineAdd("LoadFonts", 0)

        'Get the font face and font size from the registry
        strDefaultFontFace = GetFontFace()
        strDefaultFontSize = GetFontSize()


        'Load the fonts into the combo box
        'And search for the currently selected font
        Dim fc As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection
        ' InstalledFontCollection lists the families installed on this machine, so the list, and
        ' whether the stored face is among them, can differ from one computer to another.
        For Each ff As FontFamily In fc.Families
            cboFont.Items.Add(ff.Name)
        Next

        ' An empty stored face selects Comic Sans MS here; DEFAULT_FONT is applied only by
        ' cmdRestoreDefaults_Click.
        If Not (strDefaultFontFace = "") Then
            cboFont.Text = strDefaultFontFace
        Else
            cboFont.Text = "Comic Sans MS"
        End If

        strSelectedFont = cboFont.Text

        ' Load the font sizes into the combo box
        ' And search for the currently selected font
        intTemp = 8
        ' Builds 8, 10, 12, 14, 18, 24 and 36 pt: steps of 2 after each of the first three items,
        ' then 4, 6 and 12. For example, after adding 14 at x=4, intTemp becomes 18. The seventh
        ' item gets no step. No size has more than two digits, which the Substring(0, 2) parsing
        ' in this form relies on.
        For x = 1 To 7
            If x < 4 Then
                cboSize.Items.Add(intTemp.ToString & " pt")
                intTemp = intTemp + 2

            ElseIf x = 4 Then
                cboSize.Items.Add(intTemp.ToString & " pt")
                intTemp = intTemp + 4

            ElseIf x = 5 Then
                cboSize.Items.Add(intTemp.ToString & " pt")
                intTemp = intTemp + 6

            ElseIf x = 6 Then
                cboSize.Items.Add(intTemp.ToString & " pt")
                intTemp = intTemp + 12

            Else
                cboSize.Items.Add(intTemp.ToString & " pt")

            End If
        Next

        ' A stored size of "0", an empty value, or a size that is not in the list (say 11) selects
        ' the first item, 8 pt.
        If Not (strDefaultFontSize = "0") And Not (strDefaultFontSize = "") Then
            If cboSize.Items.Contains(strDefaultFontSize & " pt") Then
                cboSize.Text = (strDefaultFontSize & " pt")
            Else
                cboSize.Text = cboSize.Items(0)
            End If
        Else
            cboSize.Text = cboSize.Items(0)
        End If

        ' Takes the first two characters and trims them: "8 pt" gives "8 " and then "8", while "10
        ' pt" gives "10".
        strSelectedFontSize = cboSize.Text.Substring(0, 2).Trim

        Exit Sub

LoadFonts_Error:

        Call logLineAdd("LoadFonts_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.LoadFonts - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Fills cboColor with the six names that GetColorValue and GetColorName both know, then
    ''' selects the stored colour by name.
    ''' </summary>
    Private Sub LoadColors()

        Dim intTemp As Integer


        Dim strDefaultColor As String

        On Error GoTo LoadColors_Error

        Call logLineAdd("LoadColors", 0)

        'Load the default color which is currently stored in the registry
        intTemp = 6


        cboColor.Items.Add("Blue")
        cboColor.Items.Add("Green")
        cboColor.Items.Add("Pink")
        cboColor.Items.Add("Purple")
        cboColor.Items.Add("White")
        cboColor.Items.Add("Yellow")

        ' The stored colour is a number string; it is converted implicitly to Long when passed to
        ' GetColorName, and any value outside the six known ones comes back as Yellow.
        strDefaultColor = GetDefaultFormColor()

        ' Testing for empty first keeps an empty string away from the implicit Long conversion,
        ' which would raise an error.
        If Not (strDefaultColor = "") Then
            cboColor.Text = GetColorName(strDefaultColor)
        Else
            cboColor.Text = DEFAULT_FONTCOLOR
        End If

        strSelectedNoteColor = cboColor.Text

        Exit Sub

LoadColors_Error:

        Call logLineAdd("LoadColors_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.LoadColors - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Draws the sample caption in strSelectedFont at strSelectedFontSize on the selected note
    ''' colour, so it depends on LoadFonts and LoadColors having set those fields first.
    ''' </summary>
    Public Sub LoadPreviewLabel()


        Try

        Call logLineAdd("LoadPreviewLabel", 0)

        lblPreview.Text = PREVIEW_CAPTION

        ' Creating a Font in a style the family does not provide throws, so the preview tries
        ' Regular, then Italic, then Bold. If Bold also fails, the error reaches the outer Catch
        ' and is reported.
        Try
            'Normal
            lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize))
        Catch ex As Exception
            Err.Clear()
            Try
                'Italic
                lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize), FontStyle.Italic)
            Catch ex1 As Exception
                Err.Clear()
                'Bold
                lblPreview.Font = New Font(strSelectedFont, Convert.ToSingle(strSelectedFontSize), FontStyle.Bold)
            End Try
        End Try

        ' GetColorValue returns an RGB integer with red in the low byte, the layout FromOle reads.
        ' Yellow is RGB(255, 255, 128) = 255 + 255*256 + 128*65536 = 8454143.
        lblPreview.BackColor = System.Drawing.ColorTranslator.FromOle(GetColorValue(strSelectedNoteColor))

        Exit Sub
        Catch
LoadPreviewLabel_Error:

        Call logLineAdd("LoadPreviewLabel_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.LoadPreviewLabel - " & g_AppTitle)
        Err.Clear()
        End Try


    End Sub

    ''' <summary>
    ''' Sets the auto-link option from the registry. The prompt checkbox is loaded from its own
    ''' setting only when auto-linking is on; otherwise it is cleared and disabled.
    ''' </summary>
    Private Sub LoadAutoLink()

        On Error GoTo LoadAutoLink_Error

        Call logLineAdd("LoadAutoLink", 0)

        If GetAutoLinkSetting() = True Then
            optAutoLinkYes.Checked = True
            If GetAutoLinkPromptSetting() = True Then
                chkAutoLinkPrompt.Checked = True
            Else
                chkAutoLinkPrompt.Checked = False
            End If
            AutoLinkPromptEnable()
        Else
            optAutoLinkNo.Checked = True
            chkAutoLinkPrompt.Checked = False
            AutoLinkPromptDisable()
        End If

        Exit Sub

LoadAutoLink_Error:

        Call logLineAdd("LoadAutoLink_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.LoadAutoLink - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Selects the display option from the stored location and keeps that location in
    ''' strOrigDisplay for the restart check in cmdOK_Click.
    ''' </summary>
    Private Sub LoadDisplay()

        Dim strDispLoc As String

        On Error GoTo LoadDisplay_Error

        Call logLineAdd("LoadDisplay", 0)

        strDispLoc = (GetDisplaySetting())

        ' Option Compare Text makes these labels case-insensitive, so "notespane" selects the task
        ' pane. Anything else, including empty, is treated as NOTESBUTTON.
        Select Case strDispLoc
            Case "NOTESBUTTONOL2003"
                strOrigDisplay = "NOTESBUTTONOL2003"
                optDispButton.Checked = True
                ' Disable Task Pane selection until version 12 (Ribbon support)
                If g_OutlookVersion < 12 Then
                    optDispTaskPane.Enabled = False
                End If
            Case "NOTESBUTTON"
                strOrigDisplay = "NOTESBUTTON"
                optDispButton.Checked = True
            Case "NOTESPANE"
                strOrigDisplay = "NOTESPANE"
                optDispTaskPane.Checked = True
            Case Else
                strOrigDisplay = "NOTESBUTTON"
                optDispButton.Checked = True
        End Select

        Exit Sub

LoadDisplay_Error:

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation + vbOKOnly, "frmSettings.LoadDisplay - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Offers three date formats and shows the stored one, falling back to Date &amp; Time when
    ''' nothing is stored. cmdOK_Click saves cboDateFormat.Text itself, so the registry holds these
    ''' captions as text.
    ''' </summary>
    Private Sub LoadDate()


        Dim strDefaultDateFormat As String

        On Error GoTo LoadDate_Error

        Call logLineAdd("LoadDate", 0)

        cboDateFormat.Items.Add("Date & Time")
        cboDateFormat.Items.Add("Time & Date")
        cboDateFormat.Items.Add("Date Only")

        strDefaultDateFormat = GetDefaultDateFormat()

        If Not (strDefaultDateFormat = "") Then
            cboDateFormat.Text = strDefaultDateFormat
        Else
            cboDateFormat.Text = "Date & Time"
        End If

        Exit Sub

LoadDate_Error:

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation + vbOKOnly, "frmSettings.LoadDate - " & g_AppTitle)
        Err.Clear()


    End Sub

    Private Sub LoadSearch()

        Dim strGroupSettings As String = ""


        On Error GoTo LoadSearch_Error

        strGroupSettings = (GetSearchSettings())

        ' String.Equals is an ordinal comparison that Option Compare Text does not affect, so only
        ' the exact "True" written by cmdOK_Click ticks the box; "true" would leave it clear.
        If strGroupSettings.Equals("True") = True Then
            chkGroupNotes.Checked = True
        Else
            chkGroupNotes.Checked = False
        End If

        Exit Sub

LoadSearch_Error:

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbExclamation + vbOKOnly, "frmSettings.LoadSearch - " & g_AppTitle)
        Err.Clear()

    End Sub

    Private Sub LoadPrint()

        Dim strPrintSetting As String

        On Error GoTo LoadPrint_Error

        Call logLineAdd("LoadPrint", 0)

        strPrintSetting = GetPrintUsingSettings()

        ' When nothing is stored, neither option is set here and the designer's initial choice
        ' stays. Any non-empty value other than Browser (case-insensitive) selects Word.
        If Not (strPrintSetting = "") Then
            If strPrintSetting = "Browser" Then
                optPrintUsingBrowser.Checked = True
            Else
                optPrintUsingWord.Checked = True
            End If
        End If

        Exit Sub

LoadPrint_Error:

        Call logLineAdd("LoadPrint_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.LoadPrint - " & g_AppTitle)
        Err.Clear()

    End Sub


    Private Sub Form_Unload(ByVal Cancel As Integer)
        ' Put any code you want to run when the form unloads here.

        On Error GoTo Form_Unload_Error

        strSelectedFont = ""
        strSelectedFontSize = ""
        strSelectedNoteColor = ""

        Exit Sub

Form_Unload_Error:

        Call logLineAdd("Form_Unload_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.Form_Unload - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Writes every control's value through the registry helpers, then decides whether Outlook must
    ''' restart. A changed display location, a format type saved as anything but 1, or a changed
    ''' search option each require a restart.
    ''' </summary>
    Private Sub cmdOK_Click(sender As System.Object, e As System.EventArgs) Handles cmdOK.Click

        Dim strAppToDisplay As String = ""
        Dim bolResetSearch As Boolean
        Dim bolAppsNeedsRestart As Boolean
        Dim intFormatType As Integer
        Dim bolOldValueOfSearchNotes As Boolean



        On Error GoTo cmdOK_Click_Error

        Call logLineAdd("cmdOK_Click", 0)

        'Save the font face to the registry
        SaveFontFace(cboFont.Text)

        'Save the default font size to the registry
        SaveFontSize(CInt(cboSize.Text.Substring(0, 2).Trim))

        'Save the default color to the registry
        SaveDefaultFormColor(GetColorValue(cboColor.Text))

        'Set the registry to auto link notes based on email
        'conversation if opportunity exists
        If optAutoLinkYes.Checked = True Then
            ' Both settings are stored as the strings "True" and "False"; with auto-link off, the
            ' prompt is always saved as False, matching how LoadAutoLink clears it.
            SaveAutoLinkSetting("True")
            'If promptif match, based on subject but unknown conversation
            If chkAutoLinkPrompt.Checked = True Then
                SaveAutoLinkPromptSetting("True")
            Else
                SaveAutoLinkPromptSetting("False")
            End If
        Else
            SaveAutoLinkSetting("False")
            SaveAutoLinkPromptSetting("False")
        End If

        ' The saved value depends on the running Outlook version, not on what was loaded. With
        ' version 12 or later, a stored NOTESBUTTONOL2003 is saved as NOTESBUTTON, which differs
        ' from strOrigDisplay and so brings up the restart prompt even if the option was
        ' untouched.
        If optDispButton.Checked = True Then
            ' If user is on earlier version of Outlook then save value as this
            ' Will ensure we do not attempt to display the button bar
            ' incorrectly
            If g_OutlookVersion < 12 Then
                strAppToDisplay = "NOTESBUTTONOL2003"
            Else
                strAppToDisplay = "NOTESBUTTON"
            End If
        Else
            strAppToDisplay = "NOTESPANE"
        End If

        SaveDisplaySetting(strAppToDisplay)

        'Save the default date format
        SaveDefaultDateFormat(cboDateFormat.Text)

        'Save the search/group settings so that searching notes
        If chkGroupNotes.Checked.Equals(True) Then
            SaveSearchSettings("True")
        Else
            SaveSearchSettings("False")
        End If

        If optPrintUsingBrowser.Checked = True Then
            SavePrintUsingSettings("Browser")
        Else
            SavePrintUsingSettings("Word")
        End If

        intFormatType = 1

        bolAppsNeedsRestart = False

        ' Get default value from registry (for simple comparison)
        bolOldValueOfSearchNotes = GetSearchNotes()

        ' IIf evaluates both branches before choosing. The result is 1 for optPrompt, 2 for
        ' optNotVoting and 3 otherwise; for example, with neither of the first two checked it
        ' gives 3.
        intFormatType = IIf(optPrompt.Checked = True, 1, IIf(optNotVoting.Checked = True, 2, 3))

        ' A type that differs from intFormatInReg is saved, and it needs a restart unless the new
        ' type is 1.
        If Not intFormatInReg.Equals(intFormatType) Then
            bolAppsNeedsRestart = True
            SaveEmailFormatFixSetting(intFormatType)

            If intFormatType.Equals(1) Then
                bolAppsNeedsRestart = False
            End If

        End If

        SaveSearchNotes(chkNoSearch.Checked)

        ' GetSearchNotes was read before SaveSearchNotes ran. Reading it after the save would
        ' always match, and a changed search option would never ask for a restart.
        If chkNoSearch.Checked.Equals(bolOldValueOfSearchNotes) = False Then
            bolAppsNeedsRestart = True
        End If

        'message "EmailNotes must be restarted to apply changes"
        If (strAppToDisplay.Equals(strOrigDisplay) = False Or bolAppsNeedsRestart = True) AndAlso MsgBox("EmailNotes setting has been changed. Outlook will now shutdown." & vbCrLf & vbCrLf & "Please restart Outlook to apply the changes.", vbOKCancel + vbInformation, "Outlook re-start required - " & g_AppTitle) = vbOK Then
            ' Because of AndAlso, the message box appears only when something needing a restart
            ' changed. On OK the form closes and golApp.Quit shuts Outlook; on Cancel the form
            ' just closes, with the new settings already written.
            Me.Close()
            golApp.Quit()
        Else
            Me.Close()
            'grid refresh no need to quit
        End If

        Exit Sub

cmdOK_Click_Error:

        Call logLineAdd("cmdOK_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cmdOK_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Clears the selection fields, then runs the loaders, with LoadPreviewLabel last because it
    ''' reads the fields set by LoadFonts and LoadColors. Each loader traps its own errors, so one
    ''' failure does not stop the loaders after it.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles Me.Load

        Dim x = 1

        On Error GoTo frmSettings_Load_Error

        strSelectedFont = ""
        strSelectedFontSize = ""
        strSelectedNoteColor = ""

        'Load the Fonts
        LoadFonts()

        'Load the Colors
        LoadColors()

        'Load Auto-Link Settings
        LoadAutoLink()

        'Load the Display Location Setting
        LoadDisplay()

        'Load the Default Date Format Setting
        LoadDate()

        'Load the Search Settings
        LoadSearch()

        'Load the Print Settings
        LoadPrint()

        'Load the Preview Label
        LoadPreviewLabel()

        'Load the Search Notes Setting
        chkNoSearch.Checked = basRegistryKeysEN.GetSearchNotes()

        ' Removes the Advanced page from the tab control each time the form loads, so it is not
        ' shown.
        tbCtlSettings.TabPages.Remove(tbpgAdvanced)



        Exit Sub

frmSettings_Load_Error:

        MsgBox("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.Load - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Only resets the controls; nothing is written until cmdOK_Click, and Cancel discards the
    ''' reset. The size is the literal "10 pt", which must match an item built by LoadFonts.
    ''' </summary>
    Private Sub cmdRestoreDefaults_Click(sender As System.Object, e As System.EventArgs) Handles cmdRestoreDefaults.Click
        'Restore the settings to the defaults

        On Error GoTo cmdRestoreDefaults_Click_Error

        Call logLineAdd("cmdRestoreDefaults_Click", 0)

        cboFont.Text = DEFAULT_FONT
        cboSize.Text = "10 pt"
        cboColor.Text = DEFAULT_FONTCOLOR
        optAutoLinkYes.Checked = True
        chkAutoLinkPrompt.Checked = True
        AutoLinkPromptEnable()
        ' If Outlook 2007 or higher, set to display in Task Pane
        If g_OutlookVersion < 12 Then
            optDispButton.Checked = True
        Else
            optDispTaskPane.Checked = True
        End If
        cboDateFormat.Text = "Date & Time"
        chkGroupNotes.Checked = False
        optPrintUsingBrowser.Checked = True
        optPrompt.Checked = True
        chkNoSearch.Checked = False

        Exit Sub

cmdRestoreDefaults_Click_Error:

        Call logLineAdd("cmdRestoreDefaults_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cmdRestoreDefaults_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Closes without writing anything, so any changes in the controls are dropped.
    ''' </summary>
    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo cmdCancel_Click_Error

        Call logLineAdd("cmdCancel_Click", 0)

        Me.Close()


        Exit Sub

cmdCancel_Click_Error:

        Call logLineAdd("cmdCancel_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cmdCancel_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Clears italic first, then applies the chosen family at the preview's current size in the
    ''' default style.
    ''' </summary>
    Private Sub cboFont_Click()

        On Error GoTo cboFont_Click_Error

        Call logLineAdd("cboFont_Click", 0)

        If lblPreview.Font.Italic Then lblPreview.Font = New System.Drawing.Font(lblPreview.Font, System.Drawing.FontStyle.Regular)

        lblPreview.Text = PREVIEW_CAPTION
        lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size)

        Exit Sub

cboFont_Click_Error:

        Call logLineAdd("cboFont_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cboFont_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Applies the chosen family at the preview's current size, trying Regular, Italic and then
    ''' Bold as LoadPreviewLabel does, so a family lacking the earlier styles still previews. A
    ''' failure in all three goes to the outer Catch.
    ''' </summary>
    Private Sub cboFont_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFont.SelectedIndexChanged

        Try

        Call logLineAdd("cboFont_Scroll", 0)

        lblPreview.Text = PREVIEW_CAPTION

        Try
            lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size)
        Catch
            Err.Clear()
            Try
                lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size, FontStyle.Italic)
            Catch
                Err.Clear()
                lblPreview.Font = New Font(cboFont.Text, lblPreview.Font.Size, FontStyle.Bold)
            End Try
        End Try

        Exit Sub
        Catch
cboFont_Scroll_Error:

        Call logLineAdd("cboFont_Scroll_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cboFont_Scroll - " & g_AppTitle)
        Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the preview's family and style and changes only the size, parsed from the first two
    ''' characters of the item text as in LoadFonts; "24 pt" gives 24.
    ''' </summary>
    Private Sub cboSize_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboSize.SelectedIndexChanged

        On Error GoTo cboSize_Click_Error

        Call logLineAdd("cboSize_Click", 0)

        lblPreview.Font = New Font(lblPreview.Font.Name, CInt(cboSize.Text.Substring(0, 2).Trim), lblPreview.Font.Style)

        Exit Sub

cboSize_Click_Error:

        Call logLineAdd("cboSize_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cboSize_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Shows the chosen colour behind the preview. GetColorValue returns 0 for a name it does not
    ''' know, which FromOle shows as black.
    ''' </summary>
    Private Sub cboColor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboColor.SelectedIndexChanged

        On Error GoTo cboColor_Click_Error

        Call logLineAdd("cboColor_Click", 0)

        lblPreview.BackColor = System.Drawing.ColorTranslator.FromOle(GetColorValue(cboColor.Text))

        Exit Sub

cboColor_Click_Error:

        Call logLineAdd("cboColor_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.cboColor_Click - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Inverse of GetColorValue: maps one of the six stored RGB values back to its name, and any
    ''' other value, including 0, gives DEFAULT_FONTCOLOR. Each case must use the same RGB triple as
    ''' GetColorValue, or a stored colour would not round-trip and would reload as Yellow.
    ''' </summary>
    Private Function GetColorName(ByVal lngColorValue As Long) As String

        On Error GoTo GetColorName_Error

        Call logLineAdd("GetColorName", 0)

        Select Case lngColorValue

            Case RGB(208, 247, 244)
                GetColorName = "Blue"

            Case RGB(209, 251, 203)
                GetColorName = "Green"

            Case RGB(253, 208, 251)
                GetColorName = "Pink"

            Case RGB(219, 210, 239)
                GetColorName = "Purple"

            Case RGB(253, 253, 253)
                GetColorName = "White"

            Case RGB(255, 255, 128)
                GetColorName = "Yellow"

            Case Else
                GetColorName = DEFAULT_FONTCOLOR

        End Select

        Exit Function

GetColorName_Error:

        Call logLineAdd("GetColorName_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.GetColorName - " & g_AppTitle)
        Err.Clear()

    End Function

    ''' <summary>
    ''' Maps a colour name to the RGB integer that cmdOK_Click stores and the preview passes to
    ''' FromOle. The match is case-insensitive under Option Compare Text, and an unlisted name
    ''' leaves the function at its default of 0.
    ''' </summary>
    Private Function GetColorValue(ByVal strColorName As String) As Integer

        On Error GoTo GetColorValue_Error

        Call logLineAdd("GetColorValue", 0)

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

            ' Yellow is matched through DEFAULT_FONTCOLOR, so renaming that constant would drop
            ' Yellow from this mapping.
            Case DEFAULT_FONTCOLOR
                GetColorValue = RGB(255, 255, 128)

        End Select

        Exit Function

GetColorValue_Error:

        Call logLineAdd("GetColorValue_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.GetColorValue - " & g_AppTitle)
        Err.Clear()

    End Function


    Private Sub optAutoLinkYes_Click(sender As System.Object, e As System.EventArgs) Handles optAutoLinkYes.Click
        'If set to auto add to existing conversation, then allow Prompt if no match found on subject
        'Else disable
        On Error GoTo optAutoLinkYes_Click_Error

        If optAutoLinkYes.Checked = True Then
            AutoLinkPromptEnable()
        Else
            AutoLinkPromptDisable()
        End If

        Exit Sub

optAutoLinkYes_Click_Error:

        Call logLineAdd("optAutoLinkYes_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.optAutoLinkYes - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' Disabling leaves the check mark as it is; cmdOK_Click still saves the prompt as False
    ''' whenever auto-link is off.
    ''' </summary>
    Private Sub AutoLinkPromptDisable()

        On Error GoTo AutoLinkPromptDisable_Error

        'Disables the prompt to add if matches 
        chkAutoLinkPrompt.Enabled = False
        Exit Sub

AutoLinkPromptDisable_Error:

        Call logLineAdd("AutoLinkPromptDisable_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.AutoLinkPromptDisable - " & g_AppTitle)
        Err.Clear()


    End Sub

    Private Sub AutoLinkPromptEnable()

        On Error GoTo AutoLinkPromptEnable_Error

        'Enables the prompt to add if matches 
        chkAutoLinkPrompt.Enabled = True
        Exit Sub

AutoLinkPromptEnable_Error:

        Call logLineAdd("AutoLinkPromptEnable_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.AutoLinkPromptEnable - " & g_AppTitle)
        Err.Clear()


    End Sub

    Private Sub optAutoLinkNo_Click(sender As System.Object, e As System.EventArgs) Handles optAutoLinkNo.Click
        'If close don’t add to existing conversation then disable prompt subject matching
        'else enable prompt subject matching
        On Error GoTo optAutoLinkNo_Click_Error

        If optAutoLinkNo.Checked = True Then
            AutoLinkPromptDisable()
        Else
            AutoLinkPromptEnable()
        End If
        Exit Sub

optAutoLinkNo_Click_Error:

        Call logLineAdd("optAutoLinkNo_Click_Error", 10000)

        MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "frmSettings.optAutoLinkNo - " & g_AppTitle)
        Err.Clear()

    End Sub

    ''' <summary>
    ''' ShowHelp receives the link label and a relative help path with an anchor for the email
    ''' formatting section; the space in the file name is written as %20.
    ''' </summary>
    Private Sub lnklblEmailFormattingFix_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnklblEmailFormattingFix.LinkClicked
        'Open browser to help page
        Call ShowHelp(lnklblEmailFormattingFix, "Reference/EmailNotes%20Settings.htm#AT_EmailFormattingFix")

    End Sub

End Class
