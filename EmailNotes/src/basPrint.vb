' Builds a printable HTML page from a note's HTML, an escaped email header and, optionally, the
' email's own HTML body, then writes that page to a temporary file. PrintEmailNotes finds the
' note's body tags and joins the header, notes and email in the order the print option selects. It
' returns the file path and the final HTML joined by "|". PrintEmailNotesWithWord then opens given
' HTML in a hidden Word instance and prints it, showing Word's print dialog or not according to a
' stored setting. Option Strict Off is what allows the Object-typed Word and mail-wrapper
' variables to be called late-bound.
Option Compare Text
Option Explicit On
Option Strict Off


Imports Microsoft.Office.Core
Imports Outlook = Microsoft.Office.Interop.Outlook


Module basPrint

    Declare Function SetWindowPos Lib "user32" (ByVal hWnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal flags As Integer) As Boolean
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr

    ''' <summary>
    ''' Win32 SetWindowPos flags; OR-ing both changes only the window's z-order, not its position or
    ''' size.
    ''' </summary>
    Public Const SWP_NOSIZE = 1
    Public Const SWP_NOMOVE = 2

    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Long, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Long) As Long

    Private Const ATempFolderName As String = "Veldebex"
    Private Const ETempFolderName As String = "EmailNotes"

    Private Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Long, ByVal lpBuffer As String) As Long

    Private Const TEMP_HTMLFILENAME = "ToPrint"
    ''' <summary>
    ''' Set by PrintDocument once the loaded page has been sent to print.
    ''' </summary>
    Private blnDocumentLoaded As Boolean

    ''' <summary>
    ''' intPrintOption 0 gives header plus notes, 1 gives header, notes, then the email, and 2 gives
    ''' header, email, then notes. Options 1 and 2 need objSelectedEmail. Returns "path|html" on
    ''' success, and an empty string if the temp folder or file cannot be made or any error is
    ''' handled.
    ''' </summary>
    Public Function PrintEmailNotes(ByVal strFullNoteHTML As String, ByVal strSubject As String, ByVal strDate As String,
                                    ByVal strTo As String, ByVal strfrom As String, ByVal intPrintOption As Integer,
                                Optional ByVal objSelectedEmail As Outlook.MailItem = Nothing) As String

        Dim intBodyTagIndex As Integer = 0
        Dim lngEndTagIndex As Long = 0
        Dim strFinalHTML As String
        Dim strEmailHTML As String
        Dim strTempFolder As String
        Dim strHTMLFile As String
        Dim strHeader As String
        Dim strPrintString As String = ""

        strHeader = ""
        logLineAdd("PrintEmailNotes", 0)

        On Error GoTo ErrHandler

        strDate = CorrectDate(strDate)

        strHeader = "Email Header: <BR>"

        If strSubject <> "" Then
            strHeader = strHeader & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<FONT SIZE=2><B>Subject: </B>" & ReplaceHTMLKeywords(strSubject) & "</FONT><BR>"
        End If

        If strDate <> "" Then
            strHeader = strHeader & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<FONT SIZE=2><B>Date: </B>" & ReplaceHTMLKeywords(strDate) & "</FONT><BR>"
        End If

        If strfrom <> "" Then
            strHeader = strHeader & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<FONT SIZE=2><B>From: </B>" & ReplaceHTMLKeywords(strfrom) & "</FONT><BR>"
        End If

        If strTo <> "" Then
            strHeader = strHeader & "&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;<FONT SIZE=2><B>To: </B>" & ReplaceHTMLKeywords(strTo) & "</FONT><BR>"
        End If

        ' Both indexes are 1-based InStr results used as 0-based Substring arguments. For
        ' "<html><body>x</body>", the body index is 12, so Substring(0, 12) is "<html><body>", and
        ' the end index is 14, so position 13 is where "</body" starts.
        intBodyTagIndex = GetLastIndexOfBodyTag(strFullNoteHTML)
        lngEndTagIndex = GetFirstIndexOfEndBodyTag(strFullNoteHTML)

        Select Case intPrintOption
            Case 0
                ' With no body tag the index is 0, so the header and notes label go in front of
                ' the whole note.
                strFinalHTML = strFullNoteHTML.Substring(0, intBodyTagIndex) & strHeader &
                                "<BR><FONT SIZE=2><B>Notes:</B></FONT><BR>" & strFullNoteHTML.Substring(intBodyTagIndex)

            Case 1
                strEmailHTML = GetHTMLBodyOfEmail(objSelectedEmail)

                'Get the html file with the attachments contained within the original html of the email and save it to a temp dir
                strEmailHTML = GetHTMLFile(objSelectedEmail, strEmailHTML)

                ' The length end - body - 1 takes only the note's body content; with the numbers
                ' above it is 14 - 12 - 1 = 1, giving "x". A note with no closing body tag makes
                ' this length negative, Substring throws, and the handler returns an empty string.
                strFinalHTML = strFullNoteHTML.Substring(0, intBodyTagIndex) & strHeader &
                                "<BR><FONT SIZE=2><B>Notes:</B></FONT><BR>" & strFullNoteHTML.Substring(intBodyTagIndex,
                                lngEndTagIndex - intBodyTagIndex - 1)

                strFinalHTML = strFinalHTML & "<BR><FONT SIZE=2><B>Email:</B></FONT><BR>" & strEmailHTML

                ' Substring(end - 1) starts exactly at "</body", so the closing tags follow the
                ' appended email.
                strFinalHTML = strFinalHTML & strFullNoteHTML.Substring(lngEndTagIndex - 1)

            Case 2
                strEmailHTML = GetHTMLBodyOfEmail(objSelectedEmail)

                'Get the html file with the attachments contained within the original html of the email and save it to a temp dir
                strEmailHTML = GetHTMLFile(objSelectedEmail, strEmailHTML)

                strFinalHTML = strFullNoteHTML.Substring(0, intBodyTagIndex) & strHeader

                strFinalHTML = strFinalHTML & "<BR><FONT SIZE=2><B>Email:</B></FONT><BR>" & strEmailHTML
                ' Here the notes are placed after the email, and the rest of the note from the
                ' body tag onward is kept whole.
                strFinalHTML = strFinalHTML &
                        "<BR><FONT SIZE=2><B>Notes:</B></FONT><BR>" & strFullNoteHTML.Substring(intBodyTagIndex)
        End Select

        strTempFolder = CreateTempFolders()

        ' The path is built before the folder check, but the file is only written when a folder
        ' was returned.
        strHTMLFile = strTempFolder & "\" & TEMP_HTMLFILENAME & ".html"

        If strTempFolder = "" Then GoTo L_EXIT

        System.Windows.Forms.Application.DoEvents()

        'Delete if the file currently exists
        DeleteFile(strTempFolder & "\" & TEMP_HTMLFILENAME & ".html")

        ' The caller gets both the path and the HTML; splitting the result at the first "|"
        ' recovers the path.
        If CreateFile(strHTMLFile, strFinalHTML) = True Then
            strPrintString = strHTMLFile & "|" & strFinalHTML
        Else
            strPrintString = ""
        End If

L_EXIT:
        On Error GoTo 0
        Err.Clear()

        PrintEmailNotes = strPrintString

        Exit Function

ErrHandler:
        logLineAdd("PrintEmailNotes_Error", 10000)

        Select Case Err.Number

            ' A drop-target revoke message is cleared without showing anything. Every other error
            ' is shown to the user. Either way the function returns an empty string.
            Case -2147221248
                If InStr(Err.Description, "Trying to revoke a drop target that has not been registered", CompareMethod.Text) Then
                    Err.Clear()
                End If

            Case Else
                If InStr(Err.Description, "Trying to revoke a drop target that has not been registered", CompareMethod.Text) Then
                    Err.Clear()
                Else
                    MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.PrintEmailNotes - " & g_AppTitle)
                End If

        End Select

        strPrintString = ""

        Resume L_EXIT

    End Function


    ''' <summary>
    ''' Has the signature of a WebBrowser DocumentCompleted handler, so it prints only after the
    ''' page has finished loading.
    ''' </summary>
    Private Sub PrintDocument(ByVal sender As Object, ByVal e As WebBrowserDocumentCompletedEventArgs)
        Dim HTMLViewer As Windows.Forms.WebBrowser

        HTMLViewer = sender
        HTMLViewer.Print()

        blnDocumentLoaded = True

    End Sub


    ''' <summary>
    ''' Escapes text for use inside the HTML header, so "a&lt;b &amp; c" becomes "a&amp;lt;b
    ''' &amp;amp; c".
    ''' </summary>
    Public Function ReplaceHTMLKeywords(ByVal strTmp As String) As String

        Dim strTmp2 As String

        ' "&" must be replaced first. Otherwise the "&" of entities added later would be escaped
        ' again, turning "<" into "&amp;lt;".
        strTmp2 = Replace(strTmp, "&", "&amp;", , , vbTextCompare)
        strTmp2 = Replace(strTmp2, "'", "&apos;", , , vbTextCompare)
        strTmp2 = Replace(strTmp2, """", "&quot;", , , vbTextCompare)
        strTmp2 = Replace(strTmp2, ">", "&gt;", , , vbTextCompare)
        strTmp2 = Replace(strTmp2, "<", "&lt;", , , vbTextCompare)
        ReplaceHTMLKeywords = strTmp2

    End Function


    ''' <summary>
    ''' Overwrites any existing file. Any failure, such as a bad path or a missing folder, is turned
    ''' into False instead of raising an error.
    ''' </summary>
    Public Function CreateFile(ByVal strFilePath As String, ByVal strContent As String) As Boolean

        'DESCRIPTION:   Writes strContent to the file at strFilePath

        On Error GoTo ErrLabel

        System.IO.File.WriteAllText(strFilePath, strContent)
        CreateFile = True

        Exit Function

ErrLabel:
        Err.Clear()

        CreateFile = False

    End Function


    Function FolderExists(ByVal strPath As String) As Boolean
        ' Dir with vbDirectory returns a name for any matching entry, so the result is True
        ' whenever something exists at that path.
        If Len(Dir(strPath, vbDirectory)) > 0 Then
            FolderExists = True
        Else
            FolderExists = False
        End If
    End Function


    ''' <summary>
    ''' Returns the 1-based position of the "&gt;" that closes the first "&lt;BODY" tag, or 0 if
    ''' there is none. Attributes inside the tag are skipped because the search for "&gt;" starts at
    ''' the tag.
    ''' </summary>
    Private Function GetLastIndexOfBodyTag(ByVal strContent As String) As Integer

        Dim intPos1 As Integer
        Dim intPos2 As Integer = 0

        logLineAdd("GetLastIndexOfBodyTag", 0)

        Try
            ' Uppercasing keeps character positions the same, so intPos1 can be used directly to
            ' search the original string.
            intPos1 = InStr(UCase(strContent), "<BODY", CompareMethod.Text)
            If intPos1 > 0 Then
                intPos2 = InStr(intPos1, strContent, ">", CompareMethod.Text)
            End If

        Catch ex As Exception
            MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, MsgBoxStyle.Exclamation, "basPrint.GetLastIndexOfBodyTag - " & g_AppTitle)
            Err.Clear()
            intPos2 = 0
        End Try

        GetLastIndexOfBodyTag = intPos2

    End Function

    ''' <summary>
    ''' Returns the 1-based start of the first "&lt;/BODY" in the text, or 0 if it is not found.
    ''' </summary>
    Private Function GetFirstIndexOfEndBodyTag(ByVal strContent As String) As Long

        Dim lngPos As Long = 0

        logLineAdd("GetFirstIndexOfEndBodyTag", 0)

        Try
            lngPos = InStr(UCase(strContent), "</BODY", CompareMethod.Text)

        Catch
            MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.GetFirstIndexOfEndBodyTag - " & g_AppTitle)
            Err.Clear()
            lngPos = 0
        End Try

        GetFirstIndexOfEndBodyTag = lngPos

    End Function

    ''' <summary>
    ''' Reads the HTML body through a COM wrapper object created by ProgID, not directly from the
    ''' mail item. On error it shows a message and returns Nothing.
    ''' </summary>
    Public Function GetHTMLBodyOfEmail(ByVal objEmail As Outlook.MailItem) As String

        Dim objSafeMailItem As Object

        logLineAdd("GetHTMLBodyOfEmail", 0)

        On Error GoTo ErrHandler

        ' Runs before each new wrapper object is created.
        RedemptionCleanup()
        objSafeMailItem = CreateObject("enRedemption.enSafeMailItem")
        objSafeMailItem.Item() = objEmail
        GetHTMLBodyOfEmail = objSafeMailItem.HTMLBody

L_EXIT:
        On Error GoTo 0
        objSafeMailItem = Nothing

        Exit Function

ErrHandler:
        logLineAdd("GetHTMLBodyOfEmail_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.GetHTMLBodyOfEmail - " & g_AppTitle)
        End Select

        Resume L_EXIT

    End Function


    ''' <summary>
    ''' Writes strHTMLBody to strWorkfileName, opens that file in a new Word instance and prints it.
    ''' Word is always quit and the work file always deleted at L_EXIT, whether printing succeeds,
    ''' is cancelled or fails.
    ''' </summary>
    Public Sub PrintEmailNotesWithWord(ByVal strHTMLBody As String, ByVal strWorkfileName As String)

        Dim WObj As Object
        Dim WDoc As Object
        Dim PrintSel As Object
        Dim TSel As Object
        Dim lngWindHwnd As IntPtr
        Dim lngPrintDialWin As IntPtr = New IntPtr(-1)

        logLineAdd("PrintEmailNotesWithWord", 0)

        On Error GoTo ErrHandler

        If IsWordAvailable() Then
            WObj = CreateObject("word.application")

            ' Marking the Normal template as saved stops Word from asking to save it when the
            ' instance is quit.
            WObj.NormalTemplate.Saved = True

        Else
            Dim strMessage As String = "Word is not available in this computer. You can only choose the HTML format for archiving."
            MsgBox(strMessage, MsgBoxStyle.Information, "Print Using Word Unavailable - " & g_AppTitle)
            GoTo L_EXIT
        End If

        TSel = 1

        Dim tsw As IO.StreamWriter
        ' The work file is created empty first, and the HTML is written only if the file then
        ' exists.
        tsw = IO.File.CreateText(strWorkfileName)
        tsw.Close()
        If IO.File.Exists(strWorkfileName) Then
            IO.File.WriteAllText(strWorkfileName, strHTMLBody)
        End If
        WDoc = WObj.Documents.Add
        WDoc = WObj.Documents.Open(strWorkfileName)

        ' The caption appears in the Word window title, which lets FindWindow below locate the
        ' window by class name and title.
        WObj.Caption = "zEmailNotesToPrint"

        ' A stored value of "True", also used when the setting is missing, shows Word's print
        ' dialog; any other value prints directly with default settings.
        If GetSetting("zenrono", "0x5419356251", "DisplPrintDialog", "True") = "True" Then
            If PrintSel = 0 Then
                Dim dlgPrintDial As Object
                ' 88 is Word's wdDialogFilePrint. Display only shows the dialog and returns -1 for
                ' OK, so printing is done by Execute, which applies the chosen settings.
                dlgPrintDial = WObj.Dialogs(88)
                lngWindHwnd = FindWindow("OPUSAPP", "ToPrint.html - zEmailNotesToPrint")
                If CLng(lngWindHwnd) <= 0 Then
                    lngWindHwnd = FindWindow("OPUSAPP", "ToPrint - zEmailNotesToPrint")
                End If
                If CLng(lngWindHwnd) > 0 Then
                    ' hWndInsertAfter of -1 (HWND_TOPMOST) keeps the Word window above other
                    ' windows so the print dialog is not hidden behind them.
                    SetWindowPos(lngWindHwnd, lngPrintDialWin, 0, 0, 0, 0, SWP_NOMOVE Or SWP_NOSIZE)
                End If
                If dlgPrintDial.Display = -1 Then
                    WObj.Visible = False
                    ' Background printing is off, so Execute returns only after the job is
                    ' spooled. Close and Quit follow right after it.
                    dlgPrintDial.Background = False
                    dlgPrintDial.Execute()
                Else
                    ' On cancel the document is not closed here; the Quit at L_EXIT discards it
                    ' without saving.
                    WObj.Visible = False
                    GoTo L_EXIT
                End If
                dlgPrintDial = Nothing
            Else
                WDoc.PrintOut(False)
            End If
        Else
            WDoc.PrintOut(False)
        End If

        ' 0 closes the document without saving it.
        WDoc.Close(0)

L_EXIT:
        ' Delete failures are only written to the debug output, so a locked work file does not
        ' stop Word from being quit.
        If Len(Dir(strWorkfileName, FileAttribute.Normal)) > 0 Then
            On Error Resume Next
            Dir(strWorkfileName, FileAttribute.Normal)
            Kill(strWorkfileName)
            If Err.Number <> 0 Then
                Debug.Print("Workfile " & strWorkfileName & " was not deleted")
                Err.Clear()
            End If
        End If

        Err.Clear()

        If Not WDoc Is Nothing Then
            WDoc = Nothing
        End If

        If Not WObj Is Nothing Then
            ' Quit runs on both the success path and the error path, so no Word process is left
            ' running.
            WObj.Quit(SaveChanges:=0)
            WObj = Nothing
        End If

        System.Windows.Forms.Application.DoEvents()

        On Error GoTo 0
        Exit Sub

ErrHandler:
        logLineAdd("PrintEmailNotesWithWord_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.PrintEmailNotesWithWord - " & g_AppTitle)
        End Select

        Resume L_EXIT

    End Sub


    ''' <summary>
    ''' Tests for Word by starting an instance and quitting it at once, which costs a full Word
    ''' start on each call.
    ''' </summary>
    Public Function IsWordAvailable() As Boolean

        Dim WObj As Object

        logLineAdd("IsWordAvailable", 0)

        ' Resume Next lets a failed CreateObject leave WObj as Nothing, which the check below
        ' reports as False.
        On Error Resume Next

        WObj = CreateObject("word.application")
        WObj.NormalTemplate.Saved = True

        If WObj Is Nothing Then
            IsWordAvailable = False
        Else
            IsWordAvailable = True
            WObj.Quit(SaveChanges:=0)
        End If

        If Not WObj Is Nothing Then
            WObj = Nothing
        End If

    End Function


    ''' <summary>
    ''' Disables the note form's command buttons while a long operation runs; ENFrmUnlockButtons
    ''' reverses this.
    ''' </summary>
    Public Sub ENFrmLockButtons(ByRef frmEmailNote As frmEmailNote)

        logLineAdd("ENFrmLockButtons", 0)

        On Error GoTo ErrHandler

        frmEmailNote.cmdAddDateTime.Enabled = False
        frmEmailNote.cmdCancel.Enabled = False
        frmEmailNote.cmdNoteAddRemove.Enabled = False
        frmEmailNote.cmdPrint.Enabled = False
        frmEmailNote.cmdSave.Enabled = False

L_EXIT:
        On Error GoTo 0
        Exit Sub

ErrHandler:
        logLineAdd("ENFrmLockButtons_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.ENFrmLockButtons - " & g_AppTitle)
        End Select
        Resume L_EXIT

    End Sub


    Public Sub ENFrmUnlockButtons(ByVal blnDeleteBtnEnb As Boolean, ByRef frmEmailNote As frmEmailNote)

        logLineAdd("ENFrmUnlockButtons", 0)

        On Error GoTo ErrHandler

        frmEmailNote.cmdAddDateTime.Enabled = True
        frmEmailNote.cmdCancel.Enabled = True
        ' The add/remove button is enabled only when the caller allows it, while the other four
        ' buttons are always re-enabled.
        frmEmailNote.cmdNoteAddRemove.Enabled = blnDeleteBtnEnb
        frmEmailNote.cmdPrint.Enabled = True
        frmEmailNote.cmdSave.Enabled = True

L_EXIT:
        On Error GoTo 0
        Exit Sub

ErrHandler:
        logLineAdd("ENFrmUnlockButtons_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & CStr(Err.Number) & ": " & Err.Description, vbOKOnly + vbCritical, "basPrint.ENFrmUnlockButtons - " & g_AppTitle)
        End Select
        Resume L_EXIT

    End Sub

End Module
