' Shared declarations and helper routines for an Outlook add-in: Win32 imports, the Outlook and
' enRedemption session objects every routine reaches through module fields, the names of settings
' and item properties, and utilities for folders, temp files, support mails and addresses. Most
' mail helpers wrap an Outlook item in an enRedemption safe item, read its sender or recipient
' fields, and turn Exchange entries into SMTP addresses by scanning a multi-valued field for an
' "SMTP:" prefix. golApp, g_OutlookVersion and gRDOSession must be set before the mail, store and
' folder helpers run. Option Compare Text makes the module's = and InStr string tests ignore case.
Option Compare Text

Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop

Module basGlobals
    ''' <summary>
    ''' Returns the handle of the window now in front. OpenURL passes it to ShellExecute as the
    ''' owner window.
    ''' </summary>
    Public Declare Function GetForegroundWindow Lib "user32" () As Integer
    ''' <summary>
    ''' ANSI import that writes into the caller's buffer. GetTempFolder hands it a null-filled
    ''' string and keeps only the text before the first null.
    ''' </summary>
    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer
    ''' <summary>
    ''' ANSI shell call. OpenURL uses it with the "Open" verb and ignores the returned code.
    ''' </summary>
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    Public g_colInspWrap As New Collection()
    Public g_colExplWrap As New Collection()

    ''' <summary>
    ''' The ampersand marks the menu access key. The two CAPTION_CHECK constants hold the same words
    ''' without it.
    ''' </summary>
    Public Const ADD_NOTES As String = "Add N&otes"
    Public Const VIEW_NOTES As String = "View N&otes"
    Public Const ADD_NOTES_CAPTION_CHECK As String = "Add Notes"
    Public Const VIEW_NOTES_CAPTION_CHECK As String = "View Notes"
    Public Const SEARCH_NOTES As String = "Search Notes"

    ''' <summary>
    ''' Item Class values checked against oItem.Class. SenderEmailWithoutOnBehalf uses them to
    ''' choose the enRedemption wrapper, and SenderEmail treats only OLMAIL items specially.
    ''' </summary>
    Public Const OLMAIL As Integer = 43
    Public Const OLPOST As Integer = 45
    Public Const OLREPORT As Integer = 46
    Public Const OLTEXT As Integer = 1

    Public gDataFile As String
    Public g_strProgID As String
    Public blnFormRegionLoaded As Boolean
    Public gblnNPResizedAct As Boolean = False
    Public gblnNPResizedTrial As Boolean = True
    Public blnDeleteFire As Boolean = True
    Public gFldStoreID As String = ""
    Public g_WrapperID As Integer
    Public g_WrapperIDExpl As Integer
    ''' <summary>
    ''' Major Outlook version number. A value of 9 makes the session code call Logon instead of
    ''' sharing Outlook's MAPIOBJECT, and ContactSupportHTML needs at least 14 before it appends the
    ''' bitness label.
    ''' </summary>
    Public g_OutlookVersion As Integer
    Public g_AppTitle As String
    Public m_strEmailEIDPromptAutoLink As String = ""

    Public Const ATempFolderName As String = "Veldebex"
    Public Const ETempFolderName As String = "EmailNotes"
    Public Const HTMLFILENAME_SEARCHEN As String = "SearchEN HTML Preview"

    Public Const STR_NONOTES_TP As String = "Type your notes here.<br/>Right-click for more options..."
    Public Const STR_REPLY_REPLYALL_FORWARD_EMAIL As String = "REPLY_REPLYALL_FORW"

    Public Const EN_USER_PROP_NAME As String = "SSPLENEID1"
    Public Const EN_USER_PROP2_NAME As String = "EmailNotes"
    Public Const EN_USER_PROP3_NAME As String = "EmailNotesColor"
    Public Const EN_USER_PROP_FLAGDELETEDITEM As String = "FlagDeletedItem"
    Public Const EN_USER_PROP_ATTACHTHISNOTE As String = "ENNotesEID"
    Public Const EN_USER_PROP_NOPROMPTATTACH As String = "ENNoPromptAttach"
    Public Const NO_EMAIL_SUBJECT As String = "<No Subject>"  'the words used by outlook when subject is blank.  This need to know to skip some procedures.
    Public Const LAST_SEARCH_WORDS As String = "LastSearchWords"
    Public Const FONT_NAME As String = "FontName"
    Public Const FONT_SIZE As String = "FontSize"
    Public Const FONT_COLOR As String = "FontColor"
    Public Const DATE_FORMAT As String = "DateFormat"
    Public Const PRINT_CHOICE As String = "PrintChoice"
    Public Const SEARCH_CHOICE As String = "SearchChoice"
    Public Const DISPLAY_CHOICE As String = "DisplayChoice"
    Public Const AUTO_LINK_CHOICE As String = "AutoLinkChoice"
    Public Const AUTO_LINK_CHOICE_PROMPT As String = "AutoLinkChoicePrompt"
    Public Const COPY_NOTE_TO_CLIPBOARD As String = "Copy Note to Clipboard"
    Public Const TNEF_PROPERTY As String = "TNEF_MAILSEND"
    Public Const EMAIL_FORMAT_FIX As String = "EmailFormatFix"
    Public Const SEARCH_NOTES_KEY As String = "SearchNotes"

    Public Const PR_ATTACH_CONTENT_ID_W As Int32 = &H3712001F
    Public Const PR_ATTACH_CONTENT_LOCATION_W As Int32 = &H3713001F

    Public Const DEFAULTNOTECOLOR As Long = &H80FFFF
    Public Const DEFAULTNOTECOLOR_OLDYELLOW As Long = &HC0FFFF
    Public Const PRINT_BROWSER As String = "Browser"
    Public Const PRINT_WORD As String = "Word"

    Public Const DEFAULT_DATETIMEFORMAT As String = "Date & Time"
    Public Const TIMEDATEFORMAT As String = "Time & Date"
    Public Const DATEONLYFORMAT As String = "Date Only"

    Public Const DISPLAY_NOTESBUTTONOL2003 As String = "NOTESBUTTONOL2003"
    Public Const DISPLAY_NOTESBUTTON As String = "NOTESBUTTON"
    Public Const DISPLAY_NOTESPANE As String = "NOTESPANE"

    Public Const RELOAD_N_CLEAR As String = "RLNC"

    Public Const STR_EMAILADDRESS_DELIMITER As String = ";"
    Public Const STR_ENTRYID_DELIMITER As String = ","
    Public Const ONLINE_METHOD As String = "Online"
    Public Const MANUAL_METHOD As String = "Manual"
    Public Const VELDEBEX_SETTINGS As String = "Veldebex Settings"
    Public Const PROG_SETTINGS As String = "EmailNote"

    Public Const VELDEBEX_OneLevelFolderOnlyName As String = "zz_Veldebex_OutlookTemplate_Settings" 'There are times when clsVeldebexFolder cannot locate the folder. So, this sets a folder wth this name as the default folder (this variable contains the one level search only name).

    Public Const NOTEREMOVE_ERROR As Integer = -1
    Public Const NOTEREMOVE_CANCEL As Integer = 0
    Public Const NOTEREMOVE_DEL_PASS As Integer = 1
    Public Const NOTEREMOVE_DEL_FAIL As Integer = 2
    Public Const NOTEREMOVE_DET_PASS As Integer = 3
    Public Const NOTEREMOVE_DET_FAIL As Integer = 4

    Public Const NOTES_SUGGES_COUNT As Integer = 8


    Public g_objOL As Outlook.Application
    Public g_objNS As Outlook.NameSpace

    'Outlook variables when accessing gglobals.
    Public golApp As Outlook.Application
    ''' <summary>
    ''' Late-bound Object, so Logon, MAPIOBJECT, LoggedOn and Stores resolve at run time. It has to
    ''' be created elsewhere before InitializeRDOSession or GoogleAppConnected run, because neither
    ''' of them creates it.
    ''' </summary>
    Public gRDOSession
    ''' <summary>
    ''' GoogleAppConnected sets this to True when it finds a matching store. Nothing in this module
    ''' sets it back to False.
    ''' </summary>
    Public gblnGoogleApp As Boolean

    Public m_Ribbon As IRibbonUI
    Public m_ERibbon As IRibbonUI

    'Class to hold email notes suggestion
    Public Structure NoteDetail
        ''' <summary>
        ''' The three values are set only through New and are read back through the read-only
        ''' properties. A NoteDetail made with Dim or left in a fresh array slot has all three
        ''' values as Nothing.
        ''' </summary>
        Private strNoteEID As String
        Private strNoteContent As String
        Private strNoteTopic As String
        Public Sub New(ByVal NoteEID As String, ByVal NoteContent As String, ByVal NoteTopic As String)
            strNoteEID = NoteEID
            strNoteContent = NoteContent
            strNoteTopic = NoteTopic
        End Sub
        Public ReadOnly Property NoteEID() As String
            Get
                Return strNoteEID
            End Get
        End Property
        Public ReadOnly Property NoteContent() As String
            Get
                Return strNoteContent
            End Get
        End Property
        Public ReadOnly Property NoteTopic() As String
            Get
                Return strNoteTopic
            End Get
        End Property
    End Structure

    Public Declare Function HtmlHelp Lib "hhctrl.ocx" Alias "HtmlHelpA" (ByVal hwndCaller As Integer, ByVal pszFile As String, ByVal uCommand As Integer, ByVal dwData As Integer) As Integer
    Public Const HH_DISPLAY_TOPIC As Integer = &H0

    Public dsLinkNotes As Data.DataSet
    Private Const HWND_TOPMOST = -1
    Private Const HWND_NOTOPMOST = -2
    Private Const HWND_TOP = 0

    Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As IntPtr, ByVal y As IntPtr, ByVal cx As IntPtr, ByVal cy As IntPtr, ByVal wFlags As IntPtr) As IntPtr
    Public g_strNoInternetDeactEmail As String = ""
    Public g_blnWindowLostFocus As Boolean = False
    Public m_blnConfirmAutoAddPromptFormHidden As Boolean = False
    ''' <summary>
    ''' Ties gRDOSession to Outlook's own MAPI logon by copying MAPIOBJECT across, so both sessions
    ''' use the same profile. Version 9 calls Logon instead. Without golApp the sub does nothing,
    ''' and any error is shown in a message box instead of being raised to the caller.
    ''' </summary>
    Public Sub InitializeRDOSession()
        On Error GoTo ErrHandler

        If golApp Is Nothing Then Exit Sub
        If g_OutlookVersion = 9 Then
            gRDOSession.Logon()
        Else
            gRDOSession.MAPIOBJECT = golApp.Session.MAPIOBJECT
        End If
        Exit Sub
ErrHandler:
        Dim lErr As Integer = Err.Number
        MsgBox("Error " & Err.Number & ": " &
            Err.Description, MsgBoxStyle.Critical,
            "InitializeRDOSession - " & g_AppTitle)
    End Sub
    ''' <summary>
    ''' Gives the string to the shell's Open verb, so the registered handler for it is started, for
    ''' example the default browser for a web address. A failure is silent because the return code
    ''' is discarded.
    ''' </summary>
    Public Sub OpenURL(ByVal strURL As String)
        Dim strOpOpen As String = "Open"
        Dim strOpNul As String = ""
        ShellExecute(GetForegroundWindow, strOpOpen, strURL, strOpNul, strOpNul, 1)
    End Sub
    ''' <summary>
    ''' An HTTP GET that returns the reply's text, or "" when no answer comes.
    ''' </summary>
    Public Function zOpenURL(ByVal strURL As String) As String
        ' The Finally block disposes the WebClient whether the download returns text or throws.
        ' Every exception type, including HTTP status errors, is turned into "" by the Catch.
        Dim objWeb As New System.Net.WebClient
        Try
            Return objWeb.DownloadString(strURL)
        Catch ex As Exception
            Return ""
        Finally
            objWeb.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Returns True when activating Outlook's active inspector raises an error. One such case is
    ''' when no inspector is open: ActiveInspector gives Nothing and the call on it fails. Returns
    ''' False when the window activates. Err is cleared before and after, so no error state leaks to
    ''' the caller.
    ''' </summary>
    Public Function SendToMailRecipient() As Boolean
        On Error Resume Next
        Err.Clear()
        CType(golApp.ActiveInspector(), Outlook._Inspector).Activate()
        If Err.Number <> 0 Then
            SendToMailRecipient = True
        Else
            SendToMailRecipient = False
        End If
        Err.Clear()
    End Function
    ''' <summary>
    ''' Folder of the running assembly. The help routines and the .msg path build file names from
    ''' it.
    ''' </summary>
    Public Function App_Path() As String
        Return My.Application.Info.DirectoryPath
    End Function
    ''' <summary>
    ''' Major part of the product version in the executing assembly's file version resource.
    ''' App_Minor reads the minor part the same way.
    ''' </summary>
    Public Function App_Major() As String
        Return CStr(FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).ProductMajorPart)
    End Function
    Public Function App_Minor() As String
        Return CStr(FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).ProductMinorPart)
    End Function
    ''' <summary>
    ''' Despite its name, this returns ProductBuildPart, which is the third number of the product
    ''' version.
    ''' </summary>
    Public Function App_Revision() As String
        Return CStr(FileVersionInfo.GetVersionInfo(Reflection.Assembly.GetExecutingAssembly().Location).ProductBuildPart)
    End Function
    ''' <summary>
    ''' Major.Minor.Revision with the revision in four digits, the form clsActivation.IsVersionGreater
    ''' reads, so the running version is never greater than itself.
    ''' </summary>
    Public Function GetApplicationVersion() As String
        ' Worked example: product version 3.2.45 gives "3" & "." & "2" & "." & Format(45, "0000"),
        ' which is "3.2.0045". A build part of 12345 is not cut short and gives "3.2.12345".
        Return App_Major() & "." & App_Minor() & "." & Format(CInt(App_Revision()), "0000")
    End Function
    ''' <summary>
    ''' Opens the manual .chm next to the assembly at its table of contents. The overload below
    ''' opens the named topic page instead.
    ''' </summary>
    Public Sub ShowHelp(ByVal ctl As Object)
        Help.ShowHelp(ctl, App_Path() & "/EmailNotes_manual.chm", HelpNavigator.TableOfContents, Nothing)
    End Sub
    Public Sub ShowHelp(ByVal ctl As Object, ByVal strPage As String)
        Help.ShowHelp(ctl, App_Path() & "/EmailNotes_manual.chm", HelpNavigator.Topic, strPage)
    End Sub
    Public Sub CopyMsgToInbox()
        Return
        Dim myStore As Object ' Rdo Session
        Dim oRDOFolder As Object
        Dim oRDOItem As Object
        Dim myMsg As Object
        On Error GoTo ErrHandler2

        Dim myEntryId As Object
        Dim appTempFolder As String

        myStore = CreateObject("enRedemption.enRDOSession")

        If golApp Is Nothing Then Exit Sub
        If g_OutlookVersion = 9 Then
            myStore.Logon()
        Else
            myStore.MAPIOBJECT = golApp.Session.MAPIOBJECT
        End If

        appTempFolder = GetSetting("zenrono", "0x5419356251", "IntroEmailCreated", "")
        If appTempFolder & "" = "CREATED" Then Exit Sub

        myMsg = myStore.GetMessageFromMsgFile(App_Path() & "\Introducing_EmailNotes.msg")
        SaveSetting("zenrono", "0x5419356251", "IntroEmailCreated", "CREATED")

        oRDOFolder = myStore.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox)
        oRDOItem = oRDOFolder.Items.Add("IPM.Note")
        oRDOItem.Sent = True
        oRDOItem.UnRead = True

        If gblnGoogleApp = False Then
            oRDOItem.Save()
        End If
        'Don't generate ghost email notes when syncing to Google Apps with IMAP
        myEntryId = myStore.GetMessageFromID(oRDOItem.EntryID.ToString)
        myMsg.CopyTo(myEntryId)
        myEntryId.SentOn = Now()
        myEntryId.ReceivedTime = Now()
        myEntryId.Save()

ErrHandler:
        Err.Clear()
        myMsg = Nothing
        oRDOItem = Nothing
        myEntryId = Nothing
        If myStore.LoggedOn Then myStore = Nothing

        Exit Sub
ErrHandler2:
        Select Case Err.Number
            Case Else
                Err.Clear()
                SaveSetting("zenrono", "0x5419356251", "IntroEmailCreated", "NOTCREATED")
        End Select
        Resume ErrHandler
    End Sub

    ''' <summary>
    ''' Prepares an HTML support request and leaves it open for the user to complete. It builds a
    ''' blank prompt area, a version table (with a registered-name row when one exists), and a
    ''' current-user and a local-machine add-in table, then inserts them into the item's own HTML
    ''' body. Each diagnostic lookup has its own Try, so a failure there only leaves that value
    ''' empty. A failure anywhere else ends in the outer Catch, and then no draft is shown.
    ''' </summary>
    Public Sub ContactSupportHTML()
        Dim myMail As Outlook.MailItem
        Dim oMailInt As Object
        Dim myBody As String = ""
        Dim myOutlookVersion As String = ""
        Dim myCAVersion As String = ""
        Dim myStrCode As String = ""
        Dim myStrCodeList As String = ""
        Dim myOS As String = ""
        Dim myAddins() As String

        Try
            myMail = golApp.CreateItem(Outlook.OlItemType.olMailItem)
            ' The Outlook item is wrapped in an enRedemption safe mail item. From here on,
            ' recipients and HTML body are set through the wrapper, not through myMail.
            oMailInt = CreateObject("enRedemption.enSafeMailItem")
            oMailInt.Item = myMail
            oMailInt.To = "support@addin-vendor.example"
            oMailInt.Subject = g_AppTitle

            myBody = "<p style='margin:0in;margin-bottom:.0001pt'><font face=""Calibri"" style=""font-size: 11pt"">&nbsp;</font></p>" & vbCrLf &
                    "<p style='margin:0in;margin-bottom:.0001pt'><font face=""Calibri"" style=""font-size: 11pt"">&nbsp;</font></p>" & vbCrLf &
                    "<p style='margin:0in;margin-bottom:.0001pt'><i><font face=""Calibri"" style=""font-size: 11pt"">[Enter your question above]</font></i></p>"

            ' Turns the major version into a release label. Version 13 and any unlisted number get
            ' the unknown label, but golApp.Version is appended in every case so the exact build
            ' still shows.
            Select Case g_OutlookVersion
                Case 9
                    myOutlookVersion = "Outlook 2000: "
                Case 10
                    myOutlookVersion = "Outlook 2002: "
                Case 11
                    myOutlookVersion = "Outlook 2003: "
                Case 12
                    myOutlookVersion = "Outlook 2007: "
                Case 14
                    myOutlookVersion = "Outlook 2010: "
                Case 15
                    myOutlookVersion = "Outlook 2013: "
                Case Else
                    myOutlookVersion = "Outlook Version Unknown: "
            End Select
            myOutlookVersion = myOutlookVersion & golApp.Version
            Try
                ' GetOutlook2010_Bitness always reads the 14.0 registry key, whatever the version.
                ' When that key or value is missing it returns "", and the label then ends in
                ' empty parentheses.
                If g_OutlookVersion >= 14 Then
                    myOutlookVersion = myOutlookVersion & " (" & GetOutlook2010_Bitness() & ")"
                End If
            Catch ex As Exception
                Err.Clear()
            End Try

            ' Unlike GetApplicationVersion, the revision here is not padded. Build 45 gives
            ' "3.2.45", not "3.2.0045".
            myCAVersion = App_Major() & "." & App_Minor() & "." & App_Revision

            Try
                ' Comparison operators group left to right, so UserName <> "" = False is read as
                ' (UserName <> "") = False. The empty first branch therefore covers an
                ' unregistered copy or a blank name, and the row is added only when the copy is
                ' registered and the name is not empty.
                If clsArmCopy.IsRegistered = False OrElse clsArmCopy.UserName <> "" = False Then
                    'NO need to do anything...
                Else
                    myStrCode = myStrCode & "<tr>" & vbCrLf &
                                "	<td><b><font face=""Calibri"" style=""font-size: 11pt"">Registered Name</font></b></td>" & vbCrLf &
                                "	<td><font face=""Calibri"" style=""font-size: 11pt"">" & clsArmCopy.UserName & "</font></td>" & vbCrLf &
                            "</tr>" & vbCrLf
                End If
            Catch ex As Exception
                Err.Clear()
            End Try

            Try
                ' The operating-system text is shown in the Windows Version cell and is also
                ' passed to the add-in list call below. If this lookup fails, both get "".
                myOS = GetCommAddinsOSList.OSGetDetails()
            Catch ex As Exception
                Err.Clear()
            End Try

            myBody = myBody & "<table border=""1"" width=""800"" style=""border-collapse: collapse"" bordercolor=""#808080"" cellpadding=""5"" cellspacing=""0"">" & vbCrLf &
                            "<tr>" & vbCrLf &
                            "	<td width=""200""><b><font face=""Calibri"" style=""font-size: 11pt"">EmailNotes Version</font></b></td>" & vbCrLf &
                            "	<td><font face=""Calibri"" style=""font-size: 11pt"">" & myCAVersion & "</font></td>" & vbCrLf &
                            "</tr>" & vbCrLf &
                                myStrCode &
                            "<tr>" & vbCrLf &
                            "	<td><b><font face=""Calibri"" style=""font-size: 11pt"">Outlook Version</font></b></td>" & vbCrLf &
                            "	<td><font face=""Calibri"" style=""font-size: 11pt"">" & myOutlookVersion & "</font></td>" & vbCrLf &
                            "</tr>" & vbCrLf &
                            "<tr>" & vbCrLf &
                            "	<td ><b><font face=""Calibri"" style=""font-size: 11pt"">Windows Version</font></b></td>" & vbCrLf &
                            "	<td><font face=""Calibri"" style=""font-size: 11pt"">" & myOS & "</font></td>" & vbCrLf &
                            "</tr>" & vbCrLf &
                            "</table>"

            Try
                ' The HTML add-in list is split on the marker "EN9876543210EN". Element 0 fills
                ' the current-user table and element 1 fills the local-machine table. If the call
                ' throws, myAddins stays Nothing and both tables show the fallback row.
                myAddins = Split(GetCommAddinsOSList.AddinsGetList_HTML(myOS), "EN9876543210EN")
            Catch ex As Exception
                Err.Clear()
            End Try

            myBody = myBody & vbCrLf & "<p style='margin:0in;margin-bottom:.0001pt'>&nbsp;</p>" & vbCrLf

            myBody = myBody & "<table border=""1"" width=""800"" style=""border-collapse: collapse"" bordercolor=""#808080"" cellpadding=""5"" cellspacing=""0"">" & vbCrLf &
            "	<tr>" & vbCrLf &
            "		<td colspan=""3"">" & vbCrLf &
            "		<p align=""left""><u><b><font face=""Calibri"" style=""font-size: 11pt"">List of Current User Add-ins</font></b></u></td>" & vbCrLf &
            "	</tr>" & vbCrLf &
            "	<tr>" & vbCrLf &
            "		<td><b><font face=""Calibri"" style=""font-size: 11pt"">Addin Name</font></b></td>" & vbCrLf &
            "		<td><b><font face=""Calibri"" style=""font-size: 11pt"">ID</font></b></td>" & vbCrLf &
            "		<td width=""65""><b><font face=""Calibri"" style=""font-size: 11pt"">Load Behavior</font></b></td>" & vbCrLf &
            "	</tr>" & vbCrLf
            ' Element 0 is written only when the split gave at least two parts. A result without
            ' the marker is not Nothing, so it gets neither the rows nor the fallback row, and
            ' only the headings remain.
            If Not myAddins Is Nothing AndAlso Not (myAddins(0) Is Nothing) Then
                If myAddins.GetUpperBound(0) > 0 Then
                    myBody = myBody & myAddins(0)
                End If
            Else
                myBody = myBody & "	<tr>" & vbCrLf &
                "		<td colspan=""3""><font face=""Calibri"" style=""font-size: 11pt"">Unable to read values!</font></td>" & vbCrLf &
                "	</tr>" & vbCrLf
            End If
            myBody = myBody & "	</table>"


            myBody = myBody & vbCrLf & "<p style='margin:0in;margin-bottom:.0001pt'>&nbsp;</p>" & vbCrLf

            myBody = myBody & "<table border=""1"" width=""800"" style=""border-collapse: collapse"" bordercolor=""#808080"" cellpadding=""5"" cellspacing=""0"">" & vbCrLf &
            "	<tr>" & vbCrLf &
            "		<td colspan=""3"">" & vbCrLf &
            "		<p align=""left""><u><b><font face=""Calibri"" style=""font-size: 11pt"">List of Local Machine Add-ins</font></b></u></td>" & vbCrLf &
            "	</tr>" & vbCrLf &
            "	<tr>" & vbCrLf &
            "		<td><b><font face=""Calibri"" style=""font-size: 11pt"">Addin Name</font></b></td>" & vbCrLf &
            "		<td><b><font face=""Calibri"" style=""font-size: 11pt"">ID</font></b></td>" & vbCrLf &
            "		<td width=""65""><b><font face=""Calibri"" style=""font-size: 11pt"">Load Behavior</font></b></td>" & vbCrLf &
            "	</tr>" & vbCrLf
            ' The rows are written only when the split gave exactly two parts and the second one
            ' is not blank. No marker, more than one marker, or a blank second part all show the
            ' fallback row.
            If Not myAddins Is Nothing AndAlso myAddins.Length = 2 AndAlso Not (myAddins(1).ToString.Trim.Equals("")) Then
                If myAddins.GetUpperBound(0) > 0 Then
                    myBody = myBody & myAddins(1)
                End If
            Else
                myBody = myBody & "	<tr>" & vbCrLf &
                "		<td colspan=""3""><font face=""Calibri"" style=""font-size: 11pt"">Unable to read values!</font></td>" & vbCrLf &
                "	</tr>" & vbCrLf
            End If
            myBody = myBody & "	</table>"

            Dim myCurBody As String = ""
            ' The item's existing HTML body is kept. The report goes in front of its closing body
            ' tag, or is wrapped in a new body when the item has none. String.Replace is
            ' case-sensitive and replaces every occurrence, so only a lowercase </body> gets the
            ' report.
            myCurBody = oMailInt.htmlbody
            If myCurBody Is Nothing Then myCurBody = ""
            If myCurBody.Equals("") Then
                myCurBody = "<body>" & myBody & "</body>"
            Else
                myCurBody = myCurBody.Replace("</body>", myBody & "</body>")
            End If
            oMailInt.htmlbody = myCurBody

            Try
                ' A failure to resolve recipients is ignored, so the draft still opens. The user
                ' can correct the address before sending.
                oMailInt.Recipients.ResolveAll()
            Catch ex As Exception
                Err.Clear()
            End Try

            ' The draft is only displayed, never sent, so the user writes the question and sends
            ' it.
            oMailInt.Display()

        Catch ex As Exception
            Err.Clear()
        Finally
            myMail = Nothing
            oMailInt = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Plain-text version of ContactSupportHTML. It writes the version lines, the registered name
    ''' and the text add-in list into Body. The item and its wrapper are created outside any error
    ''' handling, so a failure there goes straight to the caller. Version 15 is not mapped here and
    ''' gets the unknown label.
    ''' </summary>
    Public Sub ContactSupport()
        Dim myMail As Outlook.MailItem = golApp.CreateItem(Outlook.OlItemType.olMailItem)
        Dim oMailInt As Object = CreateObject("enRedemption.enSafeMailItem")
        Dim myBody As String = ""
        Dim myOutlookVersion As String = ""
        Dim myRegInfo As String


        oMailInt.Item = myMail
        oMailInt.To = "support@addin-vendor.example"
        oMailInt.Subject = g_AppTitle

        myBody = vbCrLf & vbCrLf & vbCrLf & "[Enter your question above]" & vbCrLf &
            "----------------------------------------------------------" & vbCrLf & vbCrLf


        Select Case g_OutlookVersion
            Case 9
                myOutlookVersion = "Outlook 2000: "
            Case 10
                myOutlookVersion = "Outlook 2002: "
            Case 11
                myOutlookVersion = "Outlook 2003: "
            Case 12
                myOutlookVersion = "Outlook 2007: "
            Case 14
                myOutlookVersion = "Outlook 2010: "
            Case Else
                myOutlookVersion = "Outlook Version Unknown: "
        End Select

        myBody = myBody & myOutlookVersion & golApp.Version
        ' Bitness is added only for exactly version 14, so later versions show no bitness here.
        If g_OutlookVersion = 14 Then
            myBody = myBody & " (" & GetOutlook2010_Bitness() & ")"
        End If

        myBody = myBody & vbCrLf & g_AppTitle & " Version: " & App_Major() & "." & App_Minor() & "." & App_Revision

        ' An error while reading the registered name jumps ahead to the system-info stage. The
        ' body is set afterwards whatever those stages managed to add.
        On Error GoTo GetSysInfo
        If clsArmCopy.UserName <> "" Then
            myBody = myBody & vbCrLf & "----------------------------------------------------------"
            myBody = myBody & vbCrLf & "Registration Details: " & vbCrLf &
                    "Registered Name: " & clsArmCopy.UserName
        End If

GetSysInfo:
        On Error GoTo SysInfoDone
        myRegInfo = GetCommAddinsOSList.OSGetDetails()
        myRegInfo = myRegInfo & vbCrLf & vbCrLf & GetCommAddinsOSList.AddinsGetList()
        myBody = myBody & vbCrLf & "============================================================"
        myBody = myBody & vbCrLf & myRegInfo

SysInfoDone:
        On Error GoTo ShowEMWindow
ShowEMWindow:
        oMailInt.Body = myBody

        ' From here, a resolve or display failure is skipped, and the references are still
        ' released.
        On Error Resume Next
        oMailInt.Recipients.ResolveAll()
        oMailInt.Display()
        myMail = Nothing
        oMailInt = Nothing

    End Sub
    ''' <summary>
    ''' Reads the Bitness value under the local machine's 14.0 Outlook key. "x64" gives "64bit" and
    ''' "x86" gives "32bit". Registry.GetValue returns Nothing when the key or value is missing, and
    ''' in that case, as with any other text, the result is "".
    ''' </summary>
    Public Function GetOutlook2010_Bitness() As String
        Dim myValue As String = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\Microsoft\Office\14.0\Outlook", "Bitness", Nothing)
        If Not (myValue Is Nothing) Then
            If myValue.Equals("x64") Then
                Return "64bit"
            ElseIf myValue.Equals("x86") Then
                Return "32bit"
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function
    ''' <summary>
    ''' Sets the link text to orange. Hyperlink_MouseOut below sets it back to blue, so the two are
    ''' used as a pair around a pointer hover.
    ''' </summary>
    Public Sub Hyperlink_MouseOver(ByVal lblLink As LinkLabel)
        lblLink.LinkColor = System.Drawing.Color.DarkOrange
    End Sub
    Public Sub Hyperlink_MouseOut(ByVal lblLink As LinkLabel)
        lblLink.LinkColor = System.Drawing.Color.Blue
    End Sub
    Function IsEncryptedEmail(ByVal oMail) As Boolean
        On Error Resume Next
        If Err.Number <> 0 Then
            IsEncryptedEmail = True
        Else
            IsEncryptedEmail = False
        End If
    End Function
    ''' <summary>
    ''' Goes through gRDOSession's stores, logging the session on first if needed. It returns True
    ''' at the first store whose session user type is "GOOG" or whose root folder path contains
    ''' "\\google", and sets gblnGoogleApp when that happens. If the store walk cannot start, the
    ''' error is logged and the result is False.
    ''' </summary>
    Public Function GoogleAppConnected() As Boolean
        On Error Resume Next
        Dim myRTN As Boolean = False, oStore
        Dim myIndex As Long

        logLineAdd("GoogleAppConnected", 0)

        ' The DoEvents calls between store accesses let the window message queue run, so Outlook's
        ' UI keeps responding while each store is opened.
        Application.DoEvents()

        On Error GoTo ErrHandler

        ' The session is connected here when needed, so callers do not have to call
        ' InitializeRDOSession first.
        If Not gRDOSession.LoggedOn Then InitializeRDOSession()

        Application.DoEvents()

        ' Stores is indexed from 1 to Count, so the loop reads every store once until it finds a
        ' match.
        For myIndex = 1 To gRDOSession.Stores.Count

            Application.DoEvents()
            oStore = gRDOSession.Stores(myIndex)
            Application.DoEvents()

            If Not oStore Is Nothing Then
                On Error Resume Next
                Application.DoEvents()
                Dim blnIsGoogle As Boolean = False
                ' Or evaluates both tests. Under Resume Next, an error in either one skips the
                ' assignment and leaves blnIsGoogle False, so that store is passed over. Because
                ' of Option Compare Text, InStr also matches "\\Google" in any case.
                blnIsGoogle = (oStore.Session.CurrentUser.Type = "GOOG" Or InStr(1, oStore.IPMRootFolder.FolderPath, "\\google") > 0)
                If blnIsGoogle Then
                    myRTN = True
                    If Not gblnGoogleApp Then
                        gblnGoogleApp = True
                        Exit For
                    Else
                        Exit For
                    End If
                End If
                oStore = Nothing
            End If
        Next myIndex
        GoogleAppConnected = myRTN

ExitHere:
        On Error GoTo 0
        Err.Clear()
        oStore = Nothing
        Exit Function
ErrHandler:

        ' The error path logs with level 10000 and never assigns the result, so the function
        ' returns False.
        logLineAdd("GoogleAppConnected_Error", 10000)
        Dim lErr As Integer = Err.Number
        Err.Clear()
        Resume ExitHere

    End Function
    ''' <summary>
    ''' Searches under the store root, which is the Inbox's parent. It tries "Veldebex
    ''' Settings\EmailNote" first, then the one-level fallback folder, and only then creates
    ''' folders. Folders(name) raises when the folder is missing, so Err.Number is the existence
    ''' test at each step.
    ''' </summary>
    Public Function CreateProgSettingsFolder() As Outlook.MAPIFolder
        Dim mySubFolder As Outlook.MAPIFolder
        Dim myItem As Outlook.MAPIFolder
        Dim blnFound2ndLevel As Boolean
        Dim blnFound1stLevel As Boolean
        Dim myReturnFolder As Outlook.MAPIFolder
        Dim myVeldebexCommon As String = VELDEBEX_SETTINGS
        Dim myVeldebex2ndLevel As String = PROG_SETTINGS
        myReturnFolder = Nothing
        On Error Resume Next
        ' First probe for the two-level path. Under Resume Next a missing folder leaves Err set
        ' and myReturnFolder Nothing, and the code then moves to the fallback probe.
        myReturnFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(myVeldebexCommon).Folders(myVeldebex2ndLevel)
        If (Err.Number = 0 AndAlso Not (myReturnFolder Is Nothing)) Then
            'It already exists, return the folder
            CreateProgSettingsFolder = myReturnFolder
        Else
            Err.Clear()
            On Error Resume Next
            ' Second probe for the one-level fallback folder, directly under the store root.
            myReturnFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(VELDEBEX_OneLevelFolderOnlyName)
            If (Err.Number = 0 AndAlso Not (myReturnFolder Is Nothing)) Then
                'It already exists, return the folder
                CreateProgSettingsFolder = myReturnFolder
            Else
                Err.Clear()
                On Error Resume Next
                ' Neither target exists yet. This checks for the first-level folder by itself, so
                ' that only the missing level gets created.
                myReturnFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(myVeldebexCommon)
                If (Err.Number = 0) Then
                    ' On Error GoTo 0 resets Err.Number to 0. The Err test after the following
                    ' Resume Next therefore reflects only the second-level probe.
                    On Error GoTo 0

                    blnFound1stLevel = True
                    mySubFolder = myReturnFolder
                    myReturnFolder = Nothing
                    On Error Resume Next
                    myReturnFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(myVeldebexCommon).Folders(myVeldebex2ndLevel)
                    If (Err.Number = 0) Then
                        On Error GoTo 0
                        blnFound2ndLevel = True
                        If Not myReturnFolder Is Nothing Then
                            CreateProgSettingsFolder = myReturnFolder
                            GoTo ExitHere
                        End If
                    Else
                        blnFound2ndLevel = False
                    End If
                Else
                    blnFound1stLevel = False
                End If

                ' Creates the first level if it is missing, then creates the second level under
                ' it. When the second level is made, it is returned straight away.
                If blnFound2ndLevel = False Then
                    If blnFound1stLevel = False Then
                        mySubFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add(myVeldebexCommon & "")
                    End If
                    On Error Resume Next
                    myItem = mySubFolder.Folders.Add(myVeldebex2ndLevel & "", Reflection.Missing.Value)
                    If (Err.Number = 0) Then
                        On Error GoTo 0
                        If Not (myItem Is Nothing) Then
                            CreateProgSettingsFolder = myItem
                            GoTo ExitHere
                        End If
                    End If
                End If
                ' Used when the two-level path could not be made. If no first-level folder exists,
                ' a fallback folder is added under the root. If the first-level folder has no
                ' subfolders and no items, it is renamed to the fallback name. Otherwise a
                ' separate fallback folder is added.
                If (mySubFolder Is Nothing) Then
                    mySubFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add(VELDEBEX_OneLevelFolderOnlyName)
                ElseIf (mySubFolder.Folders.Count < 1) And (mySubFolder.Items.Count < 1) Then
                    mySubFolder.Name = VELDEBEX_OneLevelFolderOnlyName
                Else
                    'Create a folder
                    mySubFolder = golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add(VELDEBEX_OneLevelFolderOnlyName)
                End If
                CreateProgSettingsFolder = mySubFolder
            End If
        End If
' Only the local references are cleared here. The folder handed back is still referenced by the
' function result.
ExitHere:
        myReturnFolder = Nothing
        mySubFolder = Nothing
    End Function
    ''' <summary>
    ''' Wraps the item in a safe mail item and returns True when the field with the numeric tag in
    ''' myOriginator is not empty. An item that cannot be wrapped or read gives False.
    ''' </summary>
    Public Function IsReceivedMail(oItem As Object) As Boolean
        logLineAdd("IsReceivedMail", 0)
        Dim myOriginator As Object
        On Error GoTo ErrHandler

        RedemptionCleanup()  'prevent enRedemption conflict
        Dim oMailIntEx As Object = CreateObject("enRedemption.enSafeMailItem")
        oMailIntEx.Item = oItem
        myOriginator = 4194334
        If oMailIntEx.Fields(myOriginator) = "" Then
            IsReceivedMail = False
        Else
            IsReceivedMail = True
        End If
        oMailIntEx = Nothing
        RedemptionCleanup()

        Exit Function
ErrHandler:
        IsReceivedMail = False
        RedemptionCleanup()
    End Function
    ''' <summary>
    ''' Returns True only when the wrapped item's Sent flag is True. Every error goes through
    ''' ExitHere, which releases the wrapper and returns False.
    ''' </summary>
    Public Function IsSentMail(oItem As Object) As Boolean
        logLineAdd("IsSentMail", 0)
        On Error GoTo ErrHandler
        RedemptionCleanup()
        Dim oMailIntEx As Object = CreateObject("enRedemption.enSafeMailItem")
        oMailIntEx.Item = oItem
        If oMailIntEx.Sent = True Then
            IsSentMail = True
        Else
            IsSentMail = False
        End If
ExitHere:
        oMailIntEx = Nothing
        RedemptionCleanup()
        Exit Function
ErrHandler:
        If Err.Number <> 0 Then
            IsSentMail = False
            GoTo ExitHere
        End If
    End Function
    Public Sub RedemptionCleanup()
        logLineAdd("RedemptionCleanup", 0)
        Return
        '21 Oct 2010 - Remove code, not need
        'window.activate procedure in basWordMail was changed.
        On Error Resume Next
        Dim oMailIntEx As Object = CreateObject("enRedemption.enMAPIUtils")
        If Err.Number <> 0 Then MessageBox4Word("Error:RedemptionCleanup - enRedemption not registered." & vbCrLf & Err.Description, 48 Or vbApplicationModal, "Error:RedemptionCleanup - " & g_AppTitle)
        On Error GoTo 0
        oMailIntEx.Cleanup()
        oMailIntEx = Nothing
    End Sub
    ''' <summary>
    ''' Builds a path by walking up the Parent chain and putting each ancestor's name in front,
    ''' until reading Parent raises. That happens above the store root, where the parent is not a
    ''' folder. Example: Inbox in a store named Mailbox gives "\Mailbox\Inbox", and the step below
    ''' turns it into "\\Mailbox\Inbox".
    ''' </summary>
    Public Function GetFolderPath(objFolder As Object) As String
        logLineAdd("GetFolderPath", 0)
        On Error Resume Next
        Dim strFolderPath As String = "\" & objFolder.Name
        Dim objParentFolder As Outlook.MAPIFolder
        Dim oFolder As Outlook.MAPIFolder

        oFolder = objFolder
        Do While Err.Number = 0
            objParentFolder = oFolder.Parent
            If Err.Number <> 0 Then Exit Do
            strFolderPath = "\" & objParentFolder.Name & strFolderPath
            oFolder = objParentFolder
        Loop

        On Error Resume Next
        ' Adds leading backslashes until the second character is one, so the result always starts
        ' with "\\". The second check only takes effect when the first one added a "\" that did
        ' not make the second character a backslash.
        If Mid(strFolderPath, 2, 1) <> "\" Then
            strFolderPath = "\" & strFolderPath
            If Mid(strFolderPath, 2, 1) <> "\" Then strFolderPath = "\" & strFolderPath
        End If
        logLineAdd("GetFolderPath strFolderPath - " & strFolderPath, 1)
        Return strFolderPath
    End Function
    ''' <summary>
    ''' Creates the two-level work folder under the user's temp folder one level at a time. Each
    ''' MkDir runs under Resume Next, so a folder that already exists is not an error. Only the
    ''' final existence check decides whether the path or "" is returned.
    ''' </summary>
    Function CreateTempFolders() As String
        On Error GoTo ExitSub
        Dim myTempFolder As String

        myTempFolder = GetTempFolder()

        ' The check adds its own "\" after a temp path that already ends in one, which gives a
        ' doubled separator. Windows accepts this when looking up the folder.
        If FolderExists(myTempFolder & "\" & ATempFolderName) = False Then
            'Create folder if there is none.
            On Error Resume Next
            MkDir(myTempFolder & "\" & ATempFolderName)
            On Error GoTo 0
        End If

        If FolderExists(myTempFolder & "\" & ATempFolderName & "\" & ETempFolderName) = False Then
            'Create folder if there is none.
            On Error Resume Next
            MkDir(myTempFolder & "\" & ATempFolderName & "\" & ETempFolderName)
            On Error GoTo 0
        End If

        If FolderExists(myTempFolder & "\" & ATempFolderName & "\" & ETempFolderName) = False Then
            CreateTempFolders = ""
        Else
            ' GetTempPath returns the folder with a trailing backslash, so no separator is added
            ' here: "C:\Temp\" gives "C:\Temp\Veldebex\EmailNotes". The result has no trailing
            ' backslash, and "" means the folder could not be made.
            CreateTempFolders = myTempFolder & ATempFolderName & "\" & ETempFolderName
        End If

ExitFunc:
        On Error GoTo 0
        Err.Clear()
        Exit Function

ExitSub:
        ' An unexpected error shows a message box and returns "". ExitFunc clears the error, so
        ' callers only see the empty result.
        Select Case Err.Number
            Case Else
                MsgBox("Error " & Err.Number & ": " & Err.Description, MsgBoxStyle.Critical, "basPreview.CreateTempFolders - " & g_AppTitle)
                CreateTempFolders = ""
        End Select
        Resume ExitFunc
    End Function
    ''' <summary>
    ''' Dir returns the first matching name, or "" when nothing matches. With vbDirectory it also
    ''' matches ordinary files, so a file with that name also counts. The call also restarts any Dir
    ''' enumeration a caller has in progress.
    ''' </summary>
    Function FolderExists(ByVal strPath As String) As Boolean
        If Len(Dir(strPath, vbDirectory)) > 0 Then
            FolderExists = True
        Else
            FolderExists = False
        End If
    End Function
    ''' <summary>
    ''' Fills a 144-character buffer through GetTempPath and keeps the text before the first null.
    ''' When the API returns 0 the result is "". A run-time error shows a message box and leaves the
    ''' result as Nothing.
    ''' </summary>
    Function GetTempFolder() As String
        logLineAdd("GetTempFolder", 0)
        Dim lLen As Long
        Dim sBuffer As String

        On Error GoTo Err_lbl
        sBuffer = New String(CChar(Chr(0)), 144)

        lLen = Len(sBuffer)
        If GetTempPath(lLen, sBuffer) > 0 Then
            GetTempFolder = Left$(sBuffer, InStr(1, sBuffer, vbNullChar, vbTextCompare) - 1)
        Else
            GetTempFolder = ""
        End If

        Exit Function
Err_lbl:
        Dim lErr As Integer = Err.Number
        MsgBox("Error number: " & Err.Number & " " & Err.Description,
            MsgBoxStyle.Information, "Error in Archiving Class - " & g_AppTitle)
    End Function
    ''' <summary>
    ''' Kill accepts wildcards, so a path with * or ? deletes every matching file. Any error, such
    ''' as a missing or locked file, is cleared and the function returns False.
    ''' </summary>
    Public Function DeleteFile(ByVal strFilePath As String) As Boolean
        On Error GoTo ExitFunc
        Kill(strFilePath)
        DeleteFile = True
ExitFunc:
        If Err.Number <> 0 Then
            Err.Clear()
            DeleteFile = False
        End If
    End Function
    Public Function SenderEmail(oMailItem As Object, Optional boolMsg As Object = True) As String
        logLineAdd("SenderEmail", 0)
        On Error GoTo ErrHandler
        Dim strSenType As String
        Dim strEmailAddr As String
        Dim strSenderEmailAddr As String
        Dim oMailEx As Object

        ' boolMsg is only passed on. Any message about an address that cannot be resolved comes
        ' from the inner call.
        strSenderEmailAddr = SenderEmailWithoutOnBehalf(oMailItem, boolMsg)

        If oMailItem.Class = OLMAIL Then
            oMailEx = CreateObject("enRedemption.enSafeMailItem")
            oMailEx.Item = oMailItem
            strSenType = oMailEx.Fields(6553630)
            If strSenType = "SMTP" Then
                strEmailAddr = oMailEx.Fields(6619166)  'Sender email address
            Else
                strEmailAddr = ""
            End If
            If strEmailAddr <> "" And UCase(strSenderEmailAddr) = UCase(strEmailAddr) Then
                strEmailAddr = ""
            End If
        Else
            strEmailAddr = ""
        End If

        If strEmailAddr = "" Then strEmailAddr = strSenderEmailAddr

ExitHere:
        SenderEmail = strEmailAddr
        oMailEx = Nothing
        On Error GoTo 0
        Exit Function
ErrHandler:
        ' No error number gets special handling, so every error just goes to ExitHere with
        ' whatever strEmailAddr holds.
        Select Case Err.Number
            Case -2147418113
            Case Else
        End Select
        GoTo ExitHere
    End Function
    ''' <summary>
    ''' Chooses the safe wrapper by item class: mail, post or report. For any other class objMailEx
    ''' stays Nothing, the first access raises, and the handler takes over. An SMTP sender uses
    ''' Sender.Address. EX scans the multi-valued field, and Sender.SMTPAddress is the fallback when
    ''' both give nothing.
    ''' </summary>
    Public Function SenderEmailWithoutOnBehalf(objMsg As Object, Optional boolMsg As Object = True) As String
        logLineAdd("SenderEmailWithoutOnBehalf", 0)
        On Error GoTo ErrHandler
        Dim myEmail As Object
        Dim strSenType As String
        Dim strEmailAddr As String
        Dim objMailEx As Object
        Dim myAddrEntries As Object
        Dim myIndex As Object

        RedemptionCleanup()
        If objMsg.Class = OLMAIL Then
            objMailEx = CreateObject("enRedemption.enSafeMailItem")
        ElseIf objMsg.Class = OLPOST Then
            objMailEx = CreateObject("enRedemption.enSafePostItem")
        ElseIf objMsg.Class = OLREPORT Then
            objMailEx = CreateObject("enRedemption.enSafeReportItem")
        End If

        objMailEx.Item = objMsg
        strSenType = objMailEx.Fields(203292702) 'Sender address type
        myEmail = objMailEx.Sender
        If Not myEmail Is Nothing Then
            If strSenType = "SMTP" Then
                strEmailAddr = myEmail.Address
            ElseIf strSenType = "EX" Then
                myAddrEntries = myEmail.Fields(-2146496482)
                If Not (IsNothing(myAddrEntries)) Then
                    ' The loop does not stop at a match, so the last entry starting with exactly
                    ' "SMTP:" wins. The binary compare skips lowercase "smtp:" entries. For
                    ' {"smtp:alias@x", "SMTP:main@x"} the result is "main@x".
                    For myIndex = LBound(myAddrEntries) To UBound(myAddrEntries)
                        If StrComp(Left$(myAddrEntries(myIndex), 5), "SMTP:", vbBinaryCompare) = 0 Then
                            strEmailAddr = Right$(myAddrEntries(myIndex), Len(myAddrEntries(myIndex)) - 5)
                        End If
                    Next
                End If
            End If

            If strEmailAddr = "" Then
                strEmailAddr = myEmail.SMTPAddress
            End If
        End If

ExitHere:
        myEmail = Nothing
        objMailEx = Nothing
        RedemptionCleanup()
        SenderEmailWithoutOnBehalf = strEmailAddr
        Exit Function
' Error -2147418113 is cleared without a message. Any other error shows a message when boolMsg is
' True. Both cases return the address gathered so far, and ExitHere releases the wrapper.
ErrHandler:
        Select Case Err.Number
            Case -2147418113
                Err.Clear()
            Case Else
                If boolMsg Then
                    MessageBox4Word("E-mail address cannot be resolved. Please check e-mail address.",
                    vbExclamation Or vbOKOnly Or vbApplicationModal, "Invalid E-mail Address - " & g_AppTitle)
                End If
                Err.Clear()
        End Select
        GoTo ExitHere
    End Function
    ''' <summary>
    ''' Returns a whole number from Lower to Upper, both included. Rnd is in [0,1), so Upper 10 and
    ''' Lower 1 give Int(10*r + 1), which is 1 to 10. Randomize reseeds from the system timer on
    ''' every call.
    ''' </summary>
    Public Function RandomNumber(Upper As Long, Lower As Long) As Long
        logLineAdd("RandomNumber", 0)
        ' Returning a random number
        ' Initialising the rnd object
        Randomize()

        RandomNumber = Int((Upper - Lower + 1) * Rnd() + Lower)
    End Function
    ''' <summary>
    ''' Returns an array of Recipients.Count+1 slots. Slot 0 is left as Nothing, and slots 1 to
    ''' Count hold each recipient's SMTP address, or the display name when no address is found. Any
    ''' value that appears again later is blanked, so only its last occurrence stays.
    ''' </summary>
    Public Function AllRecipientsGet(oMail As Object) As String()
        logLineAdd("AllRecipientsGet", 0)
        On Error GoTo ErrHandler
        Dim strEmailAddr As String
        Dim myAddrEntries As Object
        Dim myAddrEntry As Object
        Dim myIndex As Integer
        Dim myCount As Integer
        Dim schCount As Integer
        Dim myAddr As String
        Dim myType As String
        Dim sAllRec() As String
        Dim oMailEx As Object

        ' Sizing the array to one slot first means that a failure before the recipients are
        ' counted still returns a one-element array, not Nothing.
        ReDim sAllRec(0)

        RedemptionCleanup()
        oMailEx = CreateObject("enRedemption.enSafeMailItem")
        oMailEx.Item = oMail

        On Error Resume Next
        ' Recipients is indexed from 1, so the array gets Count+1 slots and slot 0 stays empty.
        ReDim sAllRec(oMailEx.Recipients.Count)
        If Err.Number <> 0 Then
            strEmailAddr = ""
            GoTo ExitHere
        End If

        For myCount = 1 To oMailEx.Recipients.Count
            strEmailAddr = ""
            On Error Resume Next
            myAddr = oMailEx.Recipients(myCount).Name
            myAddrEntry = oMailEx.Recipients(myCount).AddressEntry
            ' After this line, errors in the type checks below are not handled here and go to the
            ' caller. The exception is the last type branch, which turns Resume Next back on for
            ' the rest of that pass.
            On Error GoTo 0
            If myAddrEntry Is Nothing Then
                strEmailAddr = oMailEx.Recipients(myCount).Address
            Else
                myType = myAddrEntry.Type
                ' EX entries use the multi-valued field's "SMTP:" entry, falling back to
                ' SMTPAddress when that field is Nothing. SMTP entries use Address directly. Other
                ' types try SMTPAddress.
                If myType = "EX" Then
                    myAddrEntries = myAddrEntry.Fields(-2146496482)
                    If IsNothing(myAddrEntries) Then
                        strEmailAddr = myAddrEntry.SMTPAddress
                        If strEmailAddr = "" Then
                            sAllRec(myCount) = ""
                        Else
                            sAllRec(myCount) = strEmailAddr
                        End If
                    End If
                    If Not (IsNothing(myAddrEntries)) Then
                        For myIndex = LBound(myAddrEntries) To UBound(myAddrEntries)
                            If StrComp(Left$(myAddrEntries(myIndex), 5), "SMTP:", vbBinaryCompare) = 0 Then
                                strEmailAddr = Right$(myAddrEntries(myIndex), Len(myAddrEntries(myIndex)) - 5)
                            End If
                        Next
                    End If
                ElseIf myType = "SMTP" Then
                    strEmailAddr = myAddrEntry.Address
                Else
                    On Error Resume Next
                    strEmailAddr = oMailEx.Recipients(myCount).AddressEntry.SMTPAddress
                    If Err.Number <> 0 Then
                        strEmailAddr = ""
                    End If
                End If
            End If
            If strEmailAddr = "" Then
                sAllRec(myCount) = myAddr
            Else
                sAllRec(myCount) = strEmailAddr
            End If
        Next myCount
        ' Marks earlier duplicates as empty. Because of Option Compare Text, case does not matter.
        ' Example: slots 1 to 3 holding "a", "b", "A" end as "", "b", "A".
        For myCount = 1 To oMailEx.Recipients.Count
            For schCount = myCount + 1 To oMailEx.Recipients.Count
                If sAllRec(myCount) = sAllRec(schCount) Then
                    sAllRec(myCount) = ""
                    Exit For
                End If
            Next schCount
        Next myCount
ExitHere:
        On Error GoTo 0
        oMailEx = Nothing
        myAddrEntry = Nothing
        RedemptionCleanup()
        AllRecipientsGet = sAllRec
        Exit Function
ErrHandler:
        logLineAdd("AllRecipientsGet_Error", 10000)
        Select Case Err.Number

            Case Else
                ' Reached only by errors before the recipient count is read, because Resume Next
                ' is in effect from there on. The message box is followed by a normal return
                ' through ExitHere.
                MessageBox4Word("Error " & Err.Number & ": " &
                    Err.Description, vbCritical Or vbApplicationModal, "basGlobals.AllRecipientsGet - " & g_AppTitle)
        End Select
        Resume ExitHere
    End Function
    ''' <summary>
    ''' Calls KillStore for each wrapper in gcolStoreWrap and removes it by its key. Every error
    ''' inside the loop is skipped under Resume Next.
    ''' </summary>
    Public Function RemoveStoresWrapped()
        On Error GoTo ErrHandler
        Dim objWrapper As clsStoreWrap

        On Error Resume Next
        For Each objWrapper In gcolStoreWrap
            KillStore(objWrapper.Key, objWrapper)
            gcolStoreWrap.Remove(CStr(objWrapper.Key))
        Next objWrapper
ExitHere:
        On Error GoTo 0
        Err.Clear()
        objWrapper = Nothing
        Exit Function
ErrHandler:
        Select Case Err.Number

            Case Else
                MessageBox4Word("Error " & Err.Number & ": " &
                    Err.Description, vbCritical Or vbApplicationModal, "basGlobals.RemoveStoresWrapped - " & System.Windows.Forms.Application.ProductName)
        End Select
        Resume ExitHere
    End Function
    ''' <summary>
    ''' Returns the valid address of the recipient whose display name appears first in the joined
    ''' To, CC and BCC text. It gives "" when no recipient has an address that passes ValidEmail, or
    ''' when any step throws outside the inner Try blocks.
    ''' </summary>
    Public Function GetFirstRecipient(omail As Outlook.MailItem) As String
        Dim myAddrEntries As Object
        Dim i As Object
        Dim j As Integer
        Dim myRTN As String = ""
        Dim strFirstAddr As String = ""

        Dim tmpAddrArrayList As System.Collections.ArrayList = New System.Collections.ArrayList
        Dim myAddrArrayList As System.Collections.ArrayList = New System.Collections.ArrayList
        Dim myArr1(), myArr2() As String
        Dim myAddrName As String

        Dim myAddrEmail As String
        Dim myAddrEntry
        Dim oMailIntEx As Object
        Dim strAddrType As String = ""

        myAddrName = ""
        myAddrEmail = ""
        Try
            oMailIntEx = CreateObject("enRedemption.enSafeMailItem")
            oMailIntEx.Item = omail

            ' The joined header text gets extra semicolons around each part, which the trimming
            ' and replacements below remove. Example: To "Ann; Bob" with empty CC and BCC becomes
            ' "Ann;Bob;;", which splits into Ann, Bob and two empty parts.
            myRTN = oMailIntEx.To & ";"
            myRTN = myRTN & ";" & oMailIntEx.CC & ";"
            myRTN = myRTN & ";" & oMailIntEx.BCC & ";"

            myRTN = myRTN.Trim
            If myRTN.StartsWith(";") Then myRTN = myRTN.Substring(1)
            If myRTN.EndsWith(";") Then myRTN = myRTN.Substring(0, myRTN.Length - 1)

            myRTN = myRTN.Replace(";;", ";")
            myRTN = myRTN.Replace("; ", ";")
            myRTN = myRTN.Replace(" ;", ";")

            myArr1 = Split(myRTN, ";")
            tmpAddrArrayList.AddRange(myArr1)
            ' myAddrArrayList starts with one Nothing slot per split part, so it lines up index by
            ' index with tmpAddrArrayList before any addresses are placed.
            ReDim myArr2(myArr1.Length - 1)

            myAddrArrayList.AddRange(myArr2)

            'Set the index of the name from the ToAddress to the email
            For i = 1 To oMailIntEx.Recipients.Count
                Try

                    Try
                        myAddrName = oMailIntEx.Recipients(i).Name
                    Catch
                        myAddrName = ""
                    End Try

                    myAddrEntry = oMailIntEx.Recipients(i).AddressEntry
                    If myAddrEntry Is Nothing Then
                        myAddrEmail = oMailIntEx.Recipients(i).Address
                    Else
                        strAddrType = myAddrEntry.Type
                        If strAddrType = "EX" Then
                            myAddrEntries = myAddrEntry.Fields(-2146496482)
                            If IsNothing(myAddrEntries) Then
                                myAddrEmail = myAddrEntry.SmtpAddress
                            End If
                            If Not (IsNothing(myAddrEntries)) Then
                                For j = LBound(myAddrEntries) To UBound(myAddrEntries)
                                    If StrComp(Left$(myAddrEntries(j), 5), "SMTP:", vbBinaryCompare) = 0 Then
                                        myAddrEmail = Right$(myAddrEntries(j), Len(myAddrEntries(j)) - 5)
                                    End If
                                Next
                            End If
                        ElseIf strAddrType = "SMTP" Then
                            myAddrEmail = myAddrEntry.Address
                        Else
                            Try
                                myAddrEmail = oMailIntEx.Recipients(i).AddressEntry.SmtpAddress
                            Catch
                            End Try
                        End If
                    End If

                Catch
                End Try

                'Using tmpAddrArrayList to locate the index instead of using myAddrEmail allows for the possibility of a duplicate email address
                If ValidEmail(myAddrEmail) = True Then
                    myAddrArrayList.Insert(tmpAddrArrayList.IndexOf(myAddrName), myAddrEmail)
                Else
                    myAddrArrayList.Item(tmpAddrArrayList.IndexOf(myAddrName)) = ""
                End If

            Next i
            ' Each valid address was inserted at its name's position, so the first non-empty entry
            ' belongs to the name that appears earliest in the joined text.
            For Each myStr As Object In myAddrArrayList
                If Not (myStr Is Nothing) AndAlso Not myStr.ToString.Equals("") Then
                    strFirstAddr = myStr.ToString()
                    Exit For
                End If
            Next
        Catch
            strFirstAddr = ""
        End Try
ExitHere:
        oMailIntEx = Nothing
        myAddrEntry = Nothing
        Return strFirstAddr
    End Function
    ''' <summary>
    ''' Checks the address in stages, each running only while the result is still True. The stages
    ''' are: no double quote and no "..", none of the listed punctuation or space characters,
    ''' exactly one "@" with text before it, and a domain with a dot and text on both sides of its
    ''' first dot. Any exception returns False.
    ''' </summary>
    Private Function ValidEmail(ByVal strCheck As String) As Boolean
        Dim i As Integer
        Dim mydot As String
        Dim myClnA As Integer

        Try

            ValidEmail = InStr(1, strCheck, """") <= 0

            If ValidEmail = True Then ValidEmail = InStr(1, strCheck, "..") <= 0

            If ValidEmail = True Then
                ' Both branches test whether any listed character appears in the address. They
                ' differ only in which of the two strings the loop walks through.
                If Len(strCheck) > Len("!#$%^&*()=+{}[]|\;:'/?>,< ") Then
                    For i = 1 To Len("!#$%^&*()=+{}[]|\;:'/?>,< ")
                        If InStr(strCheck, Mid("!#$%^&*()=+{}[]|\;:'/?>,< ", i, 1)) > 0 Then
                            ValidEmail = False
                            Exit Function
                        End If
                    Next
                Else
                    For i = 1 To Len(strCheck)
                        If InStr("!#$%^&*()=+{}[]|\;:'/?>,< ", Mid(strCheck, i, 1)) > 0 Then
                            ValidEmail = False
                            Exit Function
                        End If
                    Next
                End If
            End If

            If ValidEmail = True Then
                If InStr(1, strCheck, "@") > 1 Then
                    ValidEmail = (Len(Left(strCheck, InStr(1, strCheck, "@") - 1)) > 0)
                Else
                    ValidEmail = False
                End If
            End If

            If ValidEmail = True Then
                strCheck = Right(strCheck, Len(strCheck) - InStr(1, strCheck, "@"))
                ValidEmail = (InStr(1, strCheck, "@") <= 0)
            End If

            If ValidEmail = True Then
                ' mydot is everything after the first dot in the domain. For "mail.example.com"
                ' that is "example.com". Without a dot, mydot is the whole domain, and the next
                ' stage rejects it.
                mydot = Right(strCheck, Len(strCheck) - InStr(1, strCheck, "."))
                ValidEmail = (Len(mydot) > 0 And InStr(1, strCheck, ".") < Len(strCheck))
            End If

            If ValidEmail = True Then
                ' Keeps the text in front of the first dot. "mail.example.com" gives "mail" and
                ' passes. ".com" gives "" and fails, and a domain with no dot gets a length of -1,
                ' which is clamped to 0 and also fails.
                myClnA = Len(strCheck) - Len(mydot) - 1
                If myClnA < 0 Then myClnA = 0
                strCheck = Left(strCheck, myClnA)
                Do While InStr(1, strCheck, ".") > 1
                    If Len(strCheck) >= InStr(1, strCheck, ".") Then
                        strCheck = Left(strCheck, Len(strCheck) - (InStr(1, strCheck, ".") - 1))
                    Else
                        Return Nothing
                    End If
                Loop
                If strCheck = "." Or Len(strCheck) = 0 Then ValidEmail = False
            End If

        Catch
            ValidEmail = False
        End Try

    End Function

End Module
