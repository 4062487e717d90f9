Imports OutlookHost
Imports Outlook = Microsoft.Office.Interop.Outlook

''' <summary>
''' Settings, help, about, contact support, buy, the trial and register screens and the
''' update check, through the ribbon callbacks of the running add-in.
''' </summary>
Public Class SettingsLicenceTests
    Implements IClassFixture(Of AddinSetup), IDisposable

    ''' <summary>
    ''' Shared fixture. Through IClassFixture, xUnit builds it once for this class and passes it to
    ''' every test; its Connect and OutlookApp are what the tests drive.
    ''' </summary>
    Private ReadOnly m_Setup As AddinSetup
    ''' <summary>
    ''' Holds the captions of message boxes answered by AnswerMsgBoxes. xUnit makes a new instance
    ''' for each test, so every test starts with an empty list and asserts only on the boxes it
    ''' caused.
    ''' </summary>
    Private ReadOnly m_colCaptions As New List(Of String)

    ''' <summary>
    ''' xUnit passes in the single class fixture here.
    ''' </summary>
    Public Sub New(ByVal objSetup As AddinSetup)
        m_Setup = objSetup
    End Sub

    ''' <summary>A test that loaded its own licence leaves the add-in to load its own again.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Runs after every test, because xUnit disposes each test's instance. Clearing the flag is
        ' what undoes UseTrialOf for the next test.
        gLicenseLoaded = False
    End Sub

    ''' <summary>
    ''' Answers every message box (MsgBox) shown until the timer is disposed with the button of that
    ''' text, keeping their captions.
    ''' </summary>
    Friend Shared Function AnswerMsgBoxes(ByVal strButton As String, ByVal colCaptions As List(Of String)) As Timer
        ' A WinForms timer ticks on the UI thread, so it still fires while a modal MsgBox runs its
        ' own message loop. It keeps polling every 100 ms until the caller disposes it, which the
        ' tests do with Using once the ribbon call returns.
        Dim tmrAnswer As New Timer With {.Interval = 100}
        AddHandler tmrAnswer.Tick, Sub()
                                       ' Boxes are matched by the runtime's internal form type
                                       ' name. ToList takes a snapshot because clicking a button
                                       ' closes the form and changes OpenForms during the loop.
                                       For Each frm As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.GetType().Name = "MessageBoxForm").ToList()
                                           colCaptions.Add(frm.Text)
                                           ' First throws if no button has that exact text, so
                                           ' strButton must match a button on the box, for example
                                           ' "Cancel" on the restart prompt.
                                           frm.Controls.OfType(Of Button)().First(Function(b) b.Text = strButton).PerformClick()
                                       Next
                                   End Sub
        tmrAnswer.Start()
        Return tmrAnswer
    End Function

    ''' <summary>
    ''' The licence of this profile loaded in place of the add-in's, with a trial of that many days;
    ''' Dispose lets the add-in load its own again.
    ''' </summary>
    Private Shared Sub UseTrialOf(ByVal intDays As Integer)
        ' Builds a licence for the add-in's own app name and settings section. As the tests below
        ' rely on, 0 days is a trial whose last day is today and -1 is one already over. Assigning
        ' clsArmCopy and setting the flag keeps this licence in use in place of the add-in's own.
        Dim objLicence As New CyteLor.CopyProtect With {.ApplicationName = gAppName, .ApplicationSection = gSectionName, .DemoPeriod = intDays, .strAppTitle = g_AppTitle}
        objLicence.Load()
        clsArmCopy = objLicence
        gLicenseLoaded = True
    End Sub

    Private Shared Sub ClickLink(ByVal lnkLabel As LinkLabel)
        ' OnLinkClicked is protected, so reflection raises LinkClicked as a user click would, on
        ' the label's first link. Links(0) throws if the label has no link.
        GetType(LinkLabel).GetMethod("OnLinkClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lnkLabel, {New LinkLabelLinkClickedEventArgs(lnkLabel.Links(0))})
    End Sub

    ''' <summary>
    ''' Each call makes a new visible host form, which the caller closes through FindForm().Close().
    ''' Show comes before Init, so Init runs on a control whose handle already exists.
    ''' </summary>
    Private Function PaneFor(ByVal objMail As Outlook.MailItem) As TaskPane
        Dim frmHost As New Form
        Dim ctlPane As New TaskPane With {.Dock = DockStyle.Fill}
        frmHost.Controls.Add(ctlPane)
        frmHost.Show()
        ctlPane.Init(objMail)
        Return ctlPane
    End Function

    <Fact>
    Public Sub SettingsAreSavedReadBackAndRestored()
        ' strFont keeps the font picked in the first dialog for later checks. strShown collects
        ' what the second opening of the screen displays before defaults are restored.
        Dim strFont As String = Nothing
        Dim strShown As String = Nothing

        ' Switching the display to the button brings an Outlook restart prompt, as
        ' RestartOfferQuitsOutlook shows. Cancel declines it so this test's Outlook keeps running.
        Using tmrRestart As Timer = AnswerMsgBoxes("Cancel", m_colCaptions), tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSettings)(
            Sub(frm)
                ' Taking the last entry of the combo's own list gives a font the combo accepts,
                ' whatever fonts the machine has.
                strFont = CStr(frm.cboFont.Items(frm.cboFont.Items.Count - 1))
                frm.cboFont.Text = strFont
                frm.cboSize.Text = "14 pt"
                frm.cboColor.Text = "Blue"
                frm.chkAutoLinkPrompt.Checked = True
                frm.optDispButton.Checked = True
                frm.cboDateFormat.Text = "Date Only"
                frm.optPrintUsingWord.Checked = True
                frm.chkGroupNotes.Checked = True
                frm.chkNoSearch.Checked = True
                frm.cmdOK.PerformClick()
            End Sub)
            ' The first opening goes through the main ribbon callback. The later ones use
            ' cbbENSettings_Click, so both entry points reach the same screen.
            m_Setup.Connect.cmdENSettingsRibbon_Click(Nothing)
        End Using
        ' Exactly one box came, the restart prompt, and its caption ends with the app title.
        Assert.Equal({"Outlook re-start required - " & g_AppTitle}, m_colCaptions)

        ' The code that uses them reads them back: the note template, the inspector ribbon, the
        ' settings screen itself.
        Assert.Contains("font-size:14.0pt;" & vbNewLine & "   font-family:""" & strFont & """", GetEmptyHTMLNote(False))
        ' The note template also carries the chosen colour as its background.
        Assert.Contains("bgcolor='#D0F7F4'", GetEmptyHTMLNote(False))
        ' Appending "" turns Nothing into an empty string, so a missing ribbon fails the check
        ' just as an empty one does.
        Assert.NotEqual("", m_Setup.Connect.GetCustomUI("Microsoft.Outlook.Mail.Read") & "")
        ' Restore Defaults and then Cancel keep what was saved.
        Using tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSettings)(Sub(frm)
                                                                             ' Restore Defaults only fills the form's controls.
                                                                             ' Cancel then discards them, so nothing saved
                                                                             ' changes.
                                                                             frm.cmdRestoreDefaults.PerformClick()
                                                                             frm.cmdCancel.PerformClick()
                                                                         End Sub)
            m_Setup.Connect.cbbENSettings_Click(Nothing)
        End Using
        ' This value was turned on in the first dialog and still reads True, which proves the
        ' Cancel wrote nothing.
        Assert.True(GetSearchNotes())
        ' Any restart box is answered Cancel here too; this time the captions are not checked.
        Using tmrRestart As Timer = AnswerMsgBoxes("Cancel", m_colCaptions), tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSettings)(
            Sub(frm)
                ' Every control is read before Restore Defaults touches it, joined with "|".
                ' Booleans join as "True" or "False". optAutoLinkYes is included although this
                ' test never set it.
                strShown = String.Join("|", frm.cboFont.Text, frm.cboSize.Text, frm.cboColor.Text, frm.optAutoLinkYes.Checked, frm.chkAutoLinkPrompt.Checked, frm.optDispButton.Checked, frm.cboDateFormat.Text, frm.optPrintUsingWord.Checked, frm.chkGroupNotes.Checked, frm.chkNoSearch.Checked)
                frm.cmdRestoreDefaults.PerformClick()
                frm.cmdOK.PerformClick()
            End Sub)
            m_Setup.Connect.cbbENSettings_Click(Nothing)
        End Using
        ' Each value from the first dialog comes back, so the screen loads what it saved.
        Assert.Equal(strFont & "|14 pt|Blue|True|True|True|Date Only|True|True|True", strShown)

        ' The pairs line up by position. After Restore Defaults and OK, GetFontSize gives "10" and
        ' GetDisplaySetting gives "NOTESPANE". The colour is compared as the decimal string of
        ' RGB(255, 255, 128).
        Assert.Equal({"10", CStr(RGB(255, 255, 128)), "True", "True", "NOTESPANE", "Date & Time", "False", "Browser", "False"},
                     {GetFontSize(), GetDefaultFormColor(), GetAutoLinkSetting().ToString, GetAutoLinkPromptSetting().ToString, GetDisplaySetting(), GetDefaultDateFormat(), GetSearchSettings(), GetPrintUsingSettings(), GetSearchNotes().ToString})
    End Sub

    ''' <summary>Mono's Help.ShowHelp with a navigator does nothing; the placeholder is where it looks.</summary>
    <Fact>
    Public Sub HelpOpensTheShippedPlaceholder()
        ' The click must not throw. The file check ties the help command to the file at App_Path
        ' joined with gHELPFILE.
        m_Setup.Connect.cmdENHelpRibbon_Click(Nothing)
        Assert.True(IO.File.Exists(App_Path() & "/" & gHELPFILE))
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndTrialDaysAndOpensActivate()
        ' Dialog callbacks run on the test's UI thread, so plain locals can carry their results
        ' out.
        Dim strShown As String = Nothing
        Dim blnActivateShown As Boolean

        ' About's Activate button opens the Activate screen modally; the first timer cancels it,
        ' and About's OK then closes About.
        Using tmrActivate As Timer = AddinSetup.AnswerDialog(Of frmActivate)(Sub(frm)
                                                                              blnActivateShown = True
                                                                              frm.cmdCancel.PerformClick()
                                                                          End Sub),
              tmrUser As Timer = AddinSetup.AnswerDialog(Of frmAbout)(Sub(frm)
                                                                      ' The labels are read before Activate is clicked,
                                                                      ' while About shows its first state.
                                                                      strShown = frm.lblVersion.Text & "|" & frm.lblDemo.Text
                                                                      frm.cmdActivate.PerformClick()
                                                                      frm.cmdOK.PerformClick()
                                                                  End Sub)
            m_Setup.Connect.cmdENAboutRibbon_Click(Nothing)
        End Using

        ' The label texts are compared whole, including the two spaces after the colon.
        Assert.Equal("Version 2.0.0|Unregistered Copy :  30 days left.", strShown)
        Assert.True(blnActivateShown)
    End Sub

    ''' <summary>The add-in is listed as its installer registers it for the user.</summary>
    <Fact>
    Public Sub ContactSupportOpensADraftWithVersionsAndAddins()
        ' This is the add-in's entry among the user's Outlook add-ins; LoadBehavior 3 marks it as
        ' loaded at start.
        Const ADDIN_KEY As String = "Software\Microsoft\Office\Outlook\Addins\EmailNotes.Connect"
        ' CreateSubKey opens the key if it already exists. The Finally deletes the whole tree
        ' either way, so the key only exists while the draft is built.
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(ADDIN_KEY)
        Dim objInsp As Outlook.Inspector
        Try
            objKey.SetValue("FriendlyName", "EmailNotes for Outlook")
            objKey.SetValue("LoadBehavior", 3)
            ' The callback leaves the draft open in an inspector, which becomes the
            ' ActiveInspector read next.
            m_Setup.Connect.cmdENContactSupportRibbon_Click(Nothing)
        Finally
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(ADDIN_KEY)
        End Try

        objInsp = m_Setup.OutlookApp.ActiveInspector
        Dim objDraft As Outlook.MailItem = objInsp.CurrentItem
        ' The draft is discarded unsaved. The asserts use the item object taken before the close.
        CType(objInsp, Outlook._Inspector).Close(Outlook.OlInspectorClose.olDiscard)
        Assert.Equal("support@addin-vendor.example", objDraft.To)
        ' The angle brackets make each check match a whole element text, so "2.0.0" cannot match
        ' inside a longer version.
        Assert.Contains(">2.0.0<", objDraft.HTMLBody)
        Assert.Contains(">Outlook 2010: 14.0.0.0 ()<", objDraft.HTMLBody)
        Assert.Contains(">EmailNotes for Outlook<", objDraft.HTMLBody)
        ' Mono's registry keeps key names in lower case.
        Assert.Contains(">EmailNotes.Connect<", objDraft.HTMLBody, StringComparison.OrdinalIgnoreCase)
    End Sub

    ''' <summary>
    ''' Buy, the trial screen's Order Online, the Register screen's link and About's home page open
    ''' their address through the add-in's OpenURL: the Win32 stand-in hands it to xdg-open; an
    ''' xdg-open of the test's own, first on the PATH, writes down what it was given.
    ''' </summary>
    <Fact>
    Public Sub LinksHandTheirAddressToTheDesktopOpener()
        ' A private folder holds the fake opener script and the file it writes.
        Dim strBin As String = IO.Path.Combine(IO.Path.GetTempPath(), "SettingsLicenceTests-bin")
        Dim strPath As String = Environment.GetEnvironmentVariable("PATH")
        IO.Directory.CreateDirectory(strBin)
        ' The script echoes its first argument to a temp file and then moves it to opened.txt. The
        ' rename means a reader never sees a half-written file.
        IO.File.WriteAllText(strBin & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$1"" > """ & strBin & "/opened.tmp""; mv """ & strBin & "/opened.tmp"" """ & strBin & "/opened.txt""" & vbLf)
        ' Makes the script executable. WaitForExit ensures it can run before the first click.
        Process.Start("chmod", "+x """ & strBin & "/xdg-open""").WaitForExit()
        ' Opened deletes the last result and runs the click. It then waits up to 50 × 100 ms = 5 s
        ' for the file and reads it. If nothing came, ReadAllText throws and the test fails there.
        ' Trim drops echo's newline.
        Dim Opened = Function(click As Action) As String
                         IO.File.Delete(strBin & "/opened.txt")
                         click()
                         For intWait As Integer = 1 To 50
                             If IO.File.Exists(strBin & "/opened.txt") Then Exit For
                             Threading.Thread.Sleep(100)
                         Next
                         Return IO.File.ReadAllText(strBin & "/opened.txt").Trim()
                     End Function
        Try
            ' Putting the folder first on PATH makes this script the xdg-open that child processes
            ' find. The Finally restores PATH and removes the folder.
            Environment.SetEnvironmentVariable("PATH", strBin & ":" & strPath)
            Assert.Equal("http://www.vendor.example/sr/en2/order.asp", Opened(Sub() m_Setup.Connect.cmdENBuyEmailNotesRibbon_Click(Nothing)))
            ' The forms are created but never shown; their click handlers are raised directly, and
            ' Using disposes them.
            Using frmTrial As New frmEvalVersion, frmRegister As New frmActivate, frmAboutBox As New frmAbout
                Assert.Equal("http://www.veldebex.com/sr/en2/order.asp", Opened(Sub() NotesLinkTests.Raise(frmTrial.cmdOrder, "OnClick")))
                Assert.Equal("http://www.orders.example/sr/en2/order.asp", Opened(Sub() ClickLink(frmRegister.lblPurchaseNew)))
                Assert.Equal("http://www.veldebex.com/sr/en2/home.asp", Opened(Sub() ClickLink(frmAboutBox.lblHomePage)))
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", strPath)
            IO.Directory.Delete(strBin, True)
        End Try
    End Sub

    <Fact>
    Public Sub PaneCountsTheTrialDaysDown()
        ' A fresh pane on a mail with a note shows the day count of the licence currently in use.
        Dim ctlPane As TaskPane = PaneFor(HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "a note"))
        Assert.Equal("Trial: 30 day(s) left. Register Now", ctlPane.lnklblRegister.Text)
        ' The last day of a trial still runs.
        UseTrialOf(0)
        ' A trial of 0 days has not expired yet.
        Assert.False(TrialExpired())
        ' Calling Init again on the same pane recomputes the link text from the licence just
        ' swapped in.
        ctlPane.Init(HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "a note"))
        Assert.Equal("Your Trial Expires today! Register Now", ctlPane.lnklblRegister.Text)
        ' Closes the host form PaneFor made.
        ctlPane.FindForm().Close()
    End Sub

    ''' <summary>A licence whose trial (-1 days) is shorter than the 0 days it has run.</summary>
    <Fact>
    Public Sub ExpiredTrialLocksNotesAndRefusesCommands()
        ' The mail and its note are made before the licence is swapped, so the note dates from the
        ' trial.
        Dim objMail As Outlook.MailItem = HTMLTextBoxTests.MailWithNote(m_Setup.OutlookApp, "written in the trial")
        UseTrialOf(-1)
        Assert.True(TrialExpired())

        Dim ctlPane As TaskPane = PaneFor(objMail)
        ' Once expired, the editor is read-only. It still shows the old note, with an expiry
        ' notice added.
        Assert.True(ctlPane.htmlEmailNotes.wbHTMLTextBox.ReadOnly)
        Assert.Equal("Trial Expired. Register Now", ctlPane.lnklblRegister.Text)
        Assert.Contains("written in the trial", ctlPane.htmlEmailNotes.wbHTMLTextBox.Text)
        Assert.Contains("Trial has Expired!", ctlPane.htmlEmailNotes.wbHTMLTextBox.Text)
        ctlPane.FindForm().Close()

        ' Both calls raise a Trial Expired box, and OK answers each, so two captions follow. No
        ' timer answers frmSettings here, so the settings command must refuse before opening it.
        Using tmrUser As Timer = AnswerMsgBoxes("OK", m_colCaptions)
            Assert.False(LicenseCheckAndDisplay())
            m_Setup.Connect.cmdENSettingsRibbon_Click(Nothing)
        End Using
        Assert.Equal({"Trial Expired - " & g_AppTitle, "Trial Expired - " & g_AppTitle}, m_colCaptions)
    End Sub

    ''' <summary>
    ''' Empty fields and a made-up code are refused and the trial goes on; the code left by an
    ''' earlier deactivation is shown through the Deactivation Code link.
    ''' </summary>
    <Fact>
    Public Sub RegisterRefusesEmptyAndMadeUpCodes()
        Dim strCode As String = Nothing
        ' Stores a deactivation code as an earlier deactivation would. The Finally empties it
        ' again for later tests.
        SaveSetting(gAppName, gSectionName, "UnRegisterKey", "DEAC1234")
        Try
            ' Each timer answers its own kind of window. The frmActivate callback drives the whole
            ' sequence, and the others answer what it raises.
            Using tmrMsg As Timer = AnswerMsgBoxes("OK", m_colCaptions),
                  tmrUnSuc As Timer = AddinSetup.AnswerDialog(Of frmRegUnSucMsg)(Sub(frm) frm.Close()),
                  tmrInfo As Timer = AddinSetup.AnswerDialog(Of frmRegistrationInfo)(Sub(frm)
                                                                                       strCode = frm.txtUnregister.Text
                                                                                       frm.cmdClose.PerformClick()
                                                                                   End Sub),
                  tmrUser As Timer = AddinSetup.AnswerDialog(Of frmActivate)(Sub(frm)
                                                                             ' OK with empty fields raises the Information
                                                                             ' Missing box, which tmrMsg answers.
                                                                             frm.cmdOK.PerformClick()
                                                                             frm.txtRegisterName.Text = "Pat Morgan"
                                                                             frm.txtSerialNum.Text = "ABCD-1234-EFGH-5678"
                                                                             ' This OK, with a made-up name and code, brings
                                                                             ' frmRegUnSucMsg, which tmrUnSuc closes.
                                                                             frm.cmdOK.PerformClick()
                                                                             ' The link opens frmRegistrationInfo, whose text box
                                                                             ' shows the stored code.
                                                                             ClickLink(frm.lblDeactivate)
                                                                             frm.cmdCancel.PerformClick()
                                                                         End Sub)
                m_Setup.Connect.cmdENRegisterEmailNotesRibbon_Click(Nothing)
                ' The assertion treats a stopped timer as a dialog that was answered.
                Assert.False(tmrUnSuc.Enabled, "the made-up code was not refused")
            End Using
        Finally
            SaveSetting(gAppName, gSectionName, "UnRegisterKey", "")
        End Try

        ' Only one message box came. The refusal of the code came as frmRegUnSucMsg, not a MsgBox.
        Assert.Equal({"Information Missing! - " & g_AppTitle}, m_colCaptions)
        Assert.Equal("DEAC1234", strCode)
        ' The licence is unchanged: still unregistered, still a demo, and its trial still passes
        ' the check.
        Assert.False(clsArmCopy.IsRegistered)
        Assert.Equal("DEMO", clsArmCopy.LicenseType)
        Assert.True(LicenseCheckAndDisplay())
    End Sub

    ''' <summary>The web stand-in answers from its own data file, which names 2.1.0.</summary>
    <Fact>
    Public Sub CheckForUpdatesOffersTheNewerVersion()
        Dim strOffer As String = Nothing
        ' Port 0 lets the system pick a free port; the server answers from versions.txt in the
        ' test output folder.
        Dim objListener As Net.Sockets.TcpListener = WebServer.basWebServer.StartServer(0, IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "versions.txt"))
        ' WebRequests that use the default proxy go through the local server, whatever host they
        ' name.
        Net.WebRequest.DefaultWebProxy = New Net.WebProxy("http://" & objListener.LocalEndpoint.ToString)
        Try
            Using tmrOffer As Timer = AddinSetup.AnswerDialog(Of frmDownload)(Sub(frm)
                                                                              strOffer = frm.lblPromptDownload.Text
                                                                              frm.cmdNo.PerformClick()
                                                                          End Sub),
                  tmrUser As Timer = AddinSetup.AnswerDialog(Of frmConfirmCheckUpdate)(Sub(frm) frm.cmdYes.PerformClick())
                m_Setup.Connect.cmdENCheckForUpdatesRibbon_Click(Nothing)
            End Using
        Finally
            ' Stopping in Finally releases the port even when the check throws.
            objListener.Stop()
        End Try

        Assert.StartsWith("EmailNotes 2.1.0 is available.", strOffer)
        ' A finished check stores today's date, in short date format, as LastCheckUpdateDate.
        Assert.Equal(FormatDateTime(Today, vbShortDate), GetSetting(gAppName, gSectionName, "LastCheckUpdateDate", ""))
    End Sub

End Class

''' <summary>
''' The jobs of Outlook's start and close: each test starts Outlook through the host on a
''' fresh profile and closes it.
''' </summary>
Public Class StartupSettingsTests

    ''' <summary>
    ''' The machine-wide key that administrator presets are read from.
    ''' </summary>
    Private Const PRESET_KEY As String = "SOFTWARE\Veldebex\EmailNotes"

    ''' <summary>
    ''' A start on this profile as in a new process, answering the start-up screens; checks
    ''' whether the update prompt came.
    ''' </summary>
    Private Shared Sub Start(ByVal blnUpdatePrompt As Boolean)
        ' Clearing both flags makes the next start act like a first start: the licence is loaded
        ' again and the start-up screens show.
        gLicenseLoaded = False
        gStartUpScreensShows = False
        ' The trial screen is answered Try. Any update confirmation is answered No.
        Using tmrTry As Timer = AddinSetup.AnswerDialog(Of frmEvalVersion)(Sub(frm) frm.cmdTry.PerformClick()),
              tmrUpdate As Timer = AddinSetup.AnswerDialog(Of frmConfirmCheckUpdate)(Sub(frm) frm.cmdNo.PerformClick())
            StartOutlook("")
            ' The assertion treats a stopped tmrUpdate as an update prompt that came.
            Assert.Equal(blnUpdatePrompt, Not tmrUpdate.Enabled)
        End Using
    End Sub

    Private Shared Sub [Stop]()
        ' StopOutlook is given a path to save to; a temp file serves and is deleted afterwards.
        Dim strSaved As String = IO.Path.GetTempFileName()
        StopOutlook(strSaved)
        IO.File.Delete(strSaved)
    End Sub

    ''' <summary>
    ''' A first start stores a date six days on; the prompt comes once a day has passed since the
    ''' stored date, and not on the day itself.
    ''' </summary>
    <Fact>
    Public Sub UpdatePromptComesOnceTheStoredDayHasPassed()
        AddinSetup.ClearProfile()
        Start(False)
        [Stop]()
        ' The first start stores the date six days after today.
        Assert.Equal(DateAdd("d", 6, Today), CDate(GetSetting(gAppName, gSectionName, "LastCheckUpdateDate", "")))
        ' With 0, the stored date is today and no prompt is expected. With 1, it is yesterday, so
        ' Start(True) expects the prompt.
        For Each intDaysAgo As Integer In {0, 1}
            SaveSetting(gAppName, gSectionName, "LastCheckUpdateDate", FormatDateTime(DateAdd("d", -intDaysAgo, Today), vbShortDate))
            Start(intDaysAgo = 1)
            [Stop]()
        Next
    End Sub

    ''' <summary>
    ''' Mono keeps HKEY_LOCAL_MACHINE in its machine registry folder (/etc/mono/registry, or
    ''' MONO_REGISTRY_PATH); the key the test writes there is removed again.
    ''' </summary>
    <Fact>
    Public Sub AdministratorPresetsAreCopiedOnceForEachPresetID()
        Dim objKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(PRESET_KEY)
        AddinSetup.ClearProfile()
        Try
            objKey.SetValue("PreSetupID", "preset-1")
            objKey.SetValue("DateFormat", "Time & Date")
            ' PreSetupID is new on this profile, so the start copies the preset date format.
            Start(False)
            [Stop]()
            Assert.Equal("Time & Date", GetDefaultDateFormat())

            ' The user's own choice stands until the administrator gives a new PreSetupID.
            SaveDefaultDateFormat("Date Only")
            Start(False)
            [Stop]()
            Assert.Equal("Date Only", GetDefaultDateFormat())
            ' A new PreSetupID makes the next start copy the presets again, over the user's
            ' choice.
            objKey.SetValue("PreSetupID", "preset-2")
            Start(False)
            [Stop]()
            Assert.Equal("Time & Date", GetDefaultDateFormat())
        Finally
            objKey.Close()
            ' Removes the parent of PRESET_KEY and everything under it.
            Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("SOFTWARE\Veldebex")
        End Try
    End Sub

    <Fact>
    Public Sub RestartOfferQuitsOutlook()
        Dim colCaptions As New List(Of String)
        AddinSetup.ClearProfile()
        ' This test starts its own Outlook; g_objConnect and g_objApp refer to that instance.
        Start(False)
        Try
            ' OK on the restart box quits Outlook, which leaves no Explorers, after the button
            ' display has been saved.
            Using tmrQuit As Timer = SettingsLicenceTests.AnswerMsgBoxes("OK", colCaptions),
                  tmrUser As Timer = AddinSetup.AnswerDialog(Of frmSettings)(Sub(frm)
                                                                             frm.optDispButton.Checked = True
                                                                             frm.cmdOK.PerformClick()
                                                                         End Sub)
                CType(g_objConnect, EmailNotes.Connect).cmdENSettingsRibbon_Click(Nothing)
            End Using
            Assert.Equal(0, g_objApp.Explorers.Count)
            Assert.Equal("NOTESBUTTON", GetDisplaySetting())
        Finally
            ' Stop still runs after the quit, and ClearProfile leaves a clean profile for the next
            ' test.
            [Stop]()
            AddinSetup.ClearProfile()
        End Try
    End Sub

End Class
