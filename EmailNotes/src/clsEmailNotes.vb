' Keeps one note per email thread as an Outlook post item in a notes folder, and links mails and
' notes through user properties written on both sides. Find loads a mail's note into the shared
' fields; when the mail has none, FindUsingConvTopic can attach one by conversation ID,
' conversation topic and address. The caller then edits Notes and Color and calls Update, which
' either saves the loaded note or creates, moves and links a new one. Delete, Detach,
' AddLinkToNote and RemoveLinkToNote change links using the in-memory entry-ID lists, so Find or
' AddLinkToNote must fill those lists first. The SearchForm_ methods work on a note chosen by
' entry ID or post item, and ListNotesSuggestionGet builds a list of candidate notes for a mail.
Option Compare Text

Imports System.Drawing.ColorTranslator
Imports System.Object
Imports Microsoft.Office.Interop

''' <summary>
''' Each instance holds the state of one mail and its note. Find and AddLinkToNote append to the
''' ArrayList fields and never clear them, so reusing an instance for a second mail keeps the first
''' mail's entries in the lists that are later written back.
''' </summary>
Public Class clsEmailNotes

#Region "VARIABLE DECLARATION"
    ''' <summary>
    ''' Number of days on each side of a mail's date. PromptForAutoAdd treats a note whose stored
    ''' last date falls inside this window as recent.
    ''' </summary>
    Const INT_NUMDAY As Int32 = 60
    Const STR_CONVTOP_DELIMITER As String = "^$@"
    Const EN_N_USER_PROP_LASTDATE As String = "ENLastDate"
    ''' <summary>
    ''' Holds a comma-separated list of the entry IDs of every mail linked to the note.
    ''' </summary>
    Const EN_N_USER_PROP_EMAILEIDS As String = "ENemailOriginalEID"
    Const EN_N_USER_PROP_CONVTOPIC As String = "ENConversationTopic"
    Const EN_N_USER_PROP_COLOR As String = "EmailNotesColor"
    ''' <summary>
    ''' Holds a comma-separated list of mail entry IDs that were detached from the note.
    ''' SuitableNote uses it so that a detached mail is not linked back automatically.
    ''' </summary>
    Const EN_N_USER_PROP_DETACHEMAIL_EID As String = "ENDetachedEmailEID"
    Const EN_N_USER_PROP_EN_VERSION As String = "ENVersion"
    Const EN_N_USER_PROP_EMAILADDRESS As String = "ENEmailAddress"
    ''' <summary>
    ''' Stored as ",id1,id2," with commas at both ends, so the filter LIKE '%,id1,%' matches only a
    ''' complete ID.
    ''' </summary>
    Const EN_N_USER_PROP_CONVID As String = "ENConversationID"

    ''' <summary>
    ''' True once a note has been loaded or chosen. The Notes getter and the two branches of Update
    ''' depend on it, and the Found setter lets callers change it directly.
    ''' </summary>
    Private blnFound As Boolean
    ''' <summary>
    ''' The current note. Find, Update, AddLinkToNote and the SearchForm_ methods assign it, and
    ''' most writers here assume it is set.
    ''' </summary>
    Private objNote As Outlook.PostItem
    ''' <summary>
    ''' The mail the note is attached to. Find and EmailsAdd set it, and Detach, Update and
    ''' RemoveLinkToNote write properties on it.
    ''' </summary>
    Private objMailItem As Outlook.MailItem
    Private strNoteEID As String
    ''' <summary>
    ''' HTML body of the note. The setter trims it, and an empty value makes Update delete an
    ''' existing note.
    ''' </summary>
    Private strNotes As String
    ''' <summary>
    ''' Colour value as stored in the note's EmailNotesColor property. It is read from and written
    ''' back to that property unchanged, apart from the substitution in the Color property.
    ''' </summary>
    Private strColor As String
    ''' <summary>
    ''' Entry IDs of linked mails, split from the note's ENemailOriginalEID property and written
    ''' back joined with commas.
    ''' </summary>
    Private EmailEIDs As ArrayList
    ''' <summary>
    ''' Conversation topics split from ENConversationTopic on the "^$@" delimiter. They are
    ''' re-wrapped in that delimiter whenever they are written.
    ''' </summary>
    Private ConvTopics As ArrayList
    ''' <summary>
    ''' Note entry IDs split from the mail's SSPLENEID1 property. Delete and Detach remove the
    ''' current note from this list before writing it back to the mail.
    ''' </summary>
    Private NoteEIDs As ArrayList
    Private DetEmailEIDs As ArrayList
    ''' <summary>
    ''' Created only when g_OutlookVersion is above 12, and each use sits behind the same check.
    ''' Touching it outside that check on older versions would meet Nothing.
    ''' </summary>
    Private ConvIDs As ArrayList
    ''' <summary>
    ''' Last date as a "dd-MMM-yyyy" string. EmailsAdd sets it from the mail and Find sets it from
    ''' the note.
    ''' </summary>
    Private strLastDate As String
    ''' <summary>
    ''' Set through the DeletedItem setter and read only by Update, which combines it with
    ''' CurrFldrIsDelItemsFldr when setting FlagDeletedItem on the mail.
    ''' </summary>
    Private blnFlagDeletedItem As Boolean
    ''' <summary>
    ''' Major number of the version stored on the note, defaulting to 1. Values above 1 mean the
    ''' note body is used as HTML directly; 1 means the plain text is re-wrapped by ConvertToHTML.
    ''' </summary>
    Private intENVersion As Integer = 1

    ''' <summary>
    ''' Plain-text copy of the note, refreshed through GetPlainTextNote whenever a note is loaded or
    ''' saved through the SearchForm_ methods.
    ''' </summary>
    Private strNotesPlainText As String = ""
    ''' <summary>
    ''' When True, Update runs the address merge and MailItemSendHideUserProperties for a mail that
    ''' has just left the Outbox, even if the note's version is above 1.
    ''' </summary>
    Private blnSentEmailMovedFromOutbox As Boolean = False


#End Region

#Region "PROPERTIES"

    Public Property Found() As Boolean
        Get
            Return blnFound
        End Get
        Set(ByVal Value As Boolean)
            blnFound = Value
        End Set
    End Property

    ''' <summary>
    ''' When TrialExpired reports True, callers never get the raw body. A found note is passed
    ''' through AddTrialExpiredInfo, and otherwise GetEmptyHTMLNote(False) is returned.
    ''' </summary>
    Public Property Notes() As String
        Get
            If TrialExpired() Then
                If blnFound.Equals(True) Then
                    Return AddTrialExpiredInfo(strNotes)
                Else
                    Return GetEmptyHTMLNote(False)
                End If
            Else
                Return strNotes
            End If
        End Get
        Set(ByVal Value As String)
            ' The value is trimmed before it is stored, so a body made only of whitespace becomes
            ' "" and causes Update to delete the note.
            strNotes = Value.Trim
        End Set
    End Property

    ''' <summary>
    ''' One particular stored value is swapped for another on both get and set. The substitution
    ''' holds whether the colour arrives from the note property or from a caller.
    ''' </summary>
    Public Property Color() As String
        Get
            ' strColor starts as "", so the getter only needs it not to be Nothing. Find and
            ' SearchForm_PostItemSelect take it from GetENProcessedItemProperty.
            If strColor.Equals("12648447") Then
                strColor = "8454143"
            End If
            Return strColor
        End Get
        Set(ByVal Value As String)
            If Value.Equals("12648447") Then
                Value = "8454143"
            End If

            strColor = Value
        End Set
    End Property

    Public Property LastDate() As String
        Get
            Return strLastDate
        End Get
        Set(ByVal Value As String)
            strLastDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the mail's FlagDeletedItem property through DeletedItemPropertyCheck, while
    ''' the setter only fills blnFlagDeletedItem for Update. A value that was set is therefore not
    ''' visible through the getter until Update has written it.
    ''' </summary>
    Public Property DeletedItem() As Boolean
        Get
            Return DeletedItemPropertyCheck()
        End Get

        Set(ByVal value As Boolean)
            blnFlagDeletedItem = value
        End Set
    End Property

    ''' <summary>
    ''' Returns "" instead of failing when no note is loaded.
    ''' </summary>
    Public ReadOnly Property NoteEntryID() As String
        Get
            If Not objNote Is Nothing Then
                Return objNote.EntryID.ToString
            Else
                Return ""
            End If
        End Get
    End Property

    Public ReadOnly Property NotesPlainText() As String
        Get
            Return strNotesPlainText
        End Get
    End Property

    ''' <summary>
    ''' Write-only flag consumed by Update. It is never reset inside this class.
    ''' </summary>
    Public WriteOnly Property SentEmailFromOutbox() As Boolean
        Set(ByVal Value As Boolean)
            blnSentEmailMovedFromOutbox = Value
        End Set
    End Property

#End Region

#Region "METHODS"
    ''' <summary>
    ''' Puts every field back to its empty state. The lists are created empty so that Find and
    ''' AddLinkToNote can call AddRange on them straight away.
    ''' </summary>
    Public Sub New()
        blnFound = False
        objNote = Nothing
        objMailItem = Nothing
        strNoteEID = ""
        strNotes = ""
        strColor = ""
        EmailEIDs = New ArrayList
        ConvTopics = New ArrayList
        NoteEIDs = New ArrayList
        DetEmailEIDs = New ArrayList
        ' ConvIDs is left as Nothing on Outlook version 12 and below, matching the version checks
        ' wherever it is used.
        If g_OutlookVersion > 12 Then ConvIDs = New ArrayList
        strLastDate = ""
        strNotesPlainText = ""
        blnSentEmailMovedFromOutbox = False
    End Sub

    ''' <summary>
    ''' Reports whether the mail carries FlagDeletedItem = "True". It returns False when no mail is
    ''' loaded or when reading the property raises an error, because On Error Resume Next lets
    ''' Err.Number be checked instead of throwing.
    ''' </summary>
    Private Function DeletedItemPropertyCheck() As Boolean
        Dim dblFlag As Boolean = False
        Dim value As String = ""

        On Error Resume Next

        If Not objMailItem Is Nothing Then
            value = GetENProcessedItemProperty(objMailItem, "FlagDeletedItem")
            If Err.Number = 0 Then
                ' Under Option Compare Text this comparison ignores case, so "true" also counts.
                ' Prefixing "" turns a Nothing result into an empty string.
                If "" & value = "True" Then
                    dblFlag = True
                Else
                    dblFlag = False
                End If
            Else
                Err.Clear()

                dblFlag = False
            End If
        Else
            dblFlag = False
        End If

        DeletedItemPropertyCheck = dblFlag
    End Function

    ''' <summary>
    ''' Unlinks the note from every mail in EmailEIDs and from objMailItem, then deletes the note
    ''' item itself. It depends on Find having filled EmailEIDs and NoteEIDs and on objNote being
    ''' set.
    ''' </summary>
    Function Delete() As Boolean
        logLineAdd("clsEmailNotes_Delete", 0)

        Dim dblDelete As Boolean = False
        Dim vEmailEID As Object
        Dim strENEntryIDs As String = ""

        Dim intIndex As Integer = 0

        On Error GoTo L1:

        If Err.Number Then Err.Clear()
        ' Any mail that cannot be opened is skipped: On Error Resume Next inside the loop lets
        ' Err.Number decide whether the mail's properties are rewritten.
        For intIndex = 0 To EmailEIDs.Count - 1
            On Error Resume Next
            vEmailEID = golApp.GetNamespace("MAPI").GetItemFromID(EmailEIDs(intIndex))

            If Err.Number = 0 Or IsNothing(vEmailEID) = False Then
                ' Removes the current note's entry ID, leaving only the other notes. For example,
                ' NoteEIDs of "N1,N2" with objNote N1 gives SSPLENEID1 = "N2", and removing the
                ' only entry gives "".
                If NoteEIDs.Contains(objNote.EntryID.ToString) Then
                    NoteEIDs.Remove(objNote.EntryID.ToString)
                End If

                strENEntryIDs = IIf(NoteEIDs.Count = 0, "", String.Join(",", NoteEIDs.ToArray))

                If Err.Number Then
                    strENEntryIDs = ""
                    Err.Clear()
                End If

                ' Each linked mail keeps only the remaining note IDs and has its EmailNotes marker
                ' cleared.
                Call AddENProcessedUserProperties(vEmailEID, "SSPLENEID1", strENEntryIDs, True)

                Call AddENProcessedUserProperties(vEmailEID, "EmailNotes", "", True)
            Else
                Err.Clear()
            End If
            vEmailEID = Nothing
        Next

        On Error Resume Next

        ' objMailItem gets the strENEntryIDs left from the last loop pass, or "" when EmailEIDs is
        ' empty.
        Call AddENProcessedUserProperties(objMailItem, "SSPLENEID1", strENEntryIDs, True)

        Call AddENProcessedUserProperties(objMailItem, "EmailNotes", "", True)

        If Err.Number Then Err.Clear()

        ' With the handler switched off, a failure in objNote.Delete goes back to the caller
        ' instead of reaching L1.
        On Error GoTo 0

        objNote.Delete()

        dblDelete = True

L0:
        On Error GoTo 0
        vEmailEID = Nothing

        Delete = dblDelete

        Exit Function

' Logs the error, shows it through MessageBox4Word and then resumes at L0 with False as the
' result.
L1:
        logLineAdd("clsEmailNotes_Delete_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                                vbCritical Or vbOKOnly, _
                                "clsEmailNotes.Delete - " & g_AppTitle)
                dblDelete = False
                Resume L0
        End Select

    End Function

    ''' <summary>
    ''' Unlinks the current mail from the note and leaves the note in place. The mail loses its link
    ''' and colour properties and gets ENNoPromptAttach = "True", which makes FindUsingConvTopic
    ''' return early for it. The note drops the mail from its mail list and adds it to its detached
    ''' list, so SuitableNote later rejects this pair.
    ''' </summary>
    Function Detach() As Boolean
        Dim blnDetach As Boolean = False

        Dim strMailENEntryIDs As String = ""
        Dim strENEmailEIDs As String = ""
        Dim strDetEmailEIDs As String = ""

        Dim strENID As String = ""
        Dim strENAddr As String = ""
        Dim strConvID As String = ""

        logLineAdd("clsEmailNotes_Detach", 0)

        On Error Resume Next

        ' Removes the mail's entry ID from the joined EmailEIDs list. If this step fails (for
        ' example because objMailItem is Nothing), nothing is written and the method returns
        ' False.
        strENEmailEIDs = RemoveItemFromList(IIf(EmailEIDs.Count = 0, "", String.Join(",", EmailEIDs.ToArray)), objMailItem.EntryID.ToString, ",")

        If Err.Number Then
            strENEmailEIDs = ""
            Err.Clear()
            blnDetach = False
            GoTo L0
        End If

        ' Note IDs that remain on the mail after the current note is taken out. An error here
        ' leaves "", which clears the mail's link entirely.
        strMailENEntryIDs = RemoveItemFromList(IIf(NoteEIDs.Count = 0, "", String.Join(",", NoteEIDs.ToArray)), objNote.EntryID.ToString, ",")

        If Err.Number Then
            strMailENEntryIDs = ""
            Err.Clear()
        End If

        ' Adds the mail to the detached list. AddItemToList returns the list unchanged if the mail
        ' is already present.
        strDetEmailEIDs = AddItemToList(IIf(DetEmailEIDs.Count = 0, "", String.Join(",", DetEmailEIDs.ToArray)), objMailItem.EntryID.ToString, ",")

        If Err.Number Then
            strDetEmailEIDs = ""
            Err.Clear()
        End If

        AddENProcessedUserProperties(objMailItem, "SSPLENEID1", strMailENEntryIDs, True)
        AddENProcessedUserProperties(objMailItem, "EmailNotes", "", True)
        AddENProcessedUserProperties(objMailItem, EN_N_USER_PROP_COLOR, "", True)
        AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "", True)
        ' Setting this marker stops FindUsingConvTopic from offering or attaching a note to this
        ' mail again.
        AddENProcessedUserProperties(objMailItem, "ENNoPromptAttach", "True", True)

        ' The mail is saved before the note is updated. An error in the save is cleared so that
        ' the note side is still written.
        objMailItem.Save()

        If Err.Number Then Err.Clear()

        AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EMAILEIDS, strENEmailEIDs, True)
        AddENProcessedUserProperties(objNote, EN_N_USER_PROP_DETACHEMAIL_EID, strDetEmailEIDs, True)
        objNote.Save()

        blnDetach = True

L0:
        On Error GoTo 0
        Detach = blnDetach

    End Function

    ''' <summary>
    ''' Appends strEmailEID to the detached list built from DetEmailEIDs and saves it on oNote. Any
    ''' error is swallowed, so the note may be left unchanged.
    ''' </summary>
    Private Sub DetachAddEmailEID(ByVal oNote As Outlook.PostItem, ByVal strEmailEID As String)
        Dim strDetEmailEIDs As String = ""

        Try
            strDetEmailEIDs = AddItemToList(IIf(DetEmailEIDs.Count = 0, "", String.Join(",", DetEmailEIDs.ToArray)), strEmailEID, ",")
            AddENProcessedUserProperties(oNote, EN_N_USER_PROP_DETACHEMAIL_EID, strDetEmailEIDs, True)
            oNote.Save()
        Catch ex As Exception
            Err.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Adds strNewItem to a delimited list unless it is already present. For example, "a,b" plus
    ''' "c" gives "a,b,c", and "a,b" plus "b" returns "a,b" unchanged. On any exception the original
    ''' list is returned.
    ''' </summary>
    Private Function AddItemToList(ByVal strList As String, _
                                   ByVal strNewItem As String, _
                                   ByVal strDelimeter As String) As String
        Dim arlList As New ArrayList

        Try
            arlList.AddRange(Split(strList, strDelimeter))

            If arlList.Contains(strNewItem) Then
                AddItemToList = strList
                Exit Function
            End If

            arlList.Add(strNewItem)

            AddItemToList = String.Join(strDelimeter, arlList.ToArray).ToString
        Catch ex As Exception
            Err.Clear()

            AddItemToList = strList
        End Try
    End Function

    ''' <summary>
    ''' Removes every occurrence of strItemToRemove from a delimited list. For example, "a,b,a"
    ''' without "a" gives "b", and a list that ends up empty returns "". Errors are logged and
    ''' shown, and the result becomes "".
    ''' </summary>
    Private Function RemoveItemFromList(ByVal strList As String, _
                                   ByVal strItemToRemove As String, _
                                   ByVal strDelimeter As String) As String
        Dim arlList As New ArrayList

        logLineAdd("clsEmailNotes_RemoveItemFromList", 0)

        On Error GoTo L1:

        arlList.AddRange(Split(strList, strDelimeter))

        ' ArrayList.Remove deletes only the first match, so the loop repeats until no copy
        ' remains.
        While arlList.Contains(strItemToRemove) = True
            arlList.Remove(strItemToRemove)
        End While

        RemoveItemFromList = IIf(arlList.Count = 0, _
                                 "", _
                                 String.Join(strDelimeter, arlList.ToArray).ToString)

L0:
        On Error GoTo 0

        arlList.Clear()
        arlList = Nothing

        Exit Function

L1:
        logLineAdd("clsEmailNotes_RemoveItemFromList_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                                          vbCritical Or vbOKOnly, _
                                          "clsEmailNotes.RemoveItemFromList - " & g_AppTitle)
                RemoveItemFromList = ""
                Resume L0
        End Select

    End Function

    ''' <summary>
    ''' Makes oMailItem the current mail and merges its entry ID, conversation topic and (on Outlook
    ''' above 12) conversation ID into the lists without duplicates. It then sets strLastDate from
    ''' the mail. A mail without an EntryID is ignored entirely.
    ''' </summary>
    Sub EmailsAdd(ByVal oMailItem As Outlook.MailItem)
        Dim strConv As String = ""

        Try
            ' Reading EntryID can itself throw, for example on an item that is not in a usable
            ' state. Both that case and Nothing make the method return without changes.
            If oMailItem.EntryID Is Nothing Then Exit Sub
        Catch exREDFrm As Exception
            Err.Clear()

            Exit Sub
        End Try

        Try
            objMailItem = oMailItem

            ' ArrayList.Contains compares with Equals, so entry IDs are matched case-sensitively
            ' here even under Option Compare Text.
            If EmailEIDs.Count.Equals(0) Or Not EmailEIDs.Contains(oMailItem.EntryID.ToString) Then
                EmailEIDs.Add(oMailItem.EntryID.ToString)
            End If

            If "" & oMailItem.ConversationTopic <> "" Then
                If Not ConvTopics.Contains(oMailItem.ConversationTopic.ToString) Then
                    ConvTopics.Add(oMailItem.ConversationTopic.ToString)
                End If
            End If

            ' Conversation IDs exist only on Outlook versions above 12. A failure here is shown to
            ' the user, but the rest of the method still runs.
            If g_OutlookVersion > 12 Then
                Try
                    strConv = "" & oMailItem.ConversationID
                    If Not strConv.Equals("") Then
                        If Not ConvIDs.Contains(strConv) Then
                            ConvIDs.Add(strConv)
                        End If
                    End If
                Catch excep As Exception
                    MsgBox("Error " & Err.Number & ": " & Err.Description, _
                            vbExclamation + vbOKOnly, _
                            "clsEmailNotes.EmailsAdd.ConvID - " & g_AppTitle)
                    Err.Clear()
                End Try
            End If


            ' A sent mail uses SentOn, a received one uses ReceivedTime, and anything else (such
            ' as a draft) uses today's date.
            If IsSentMail(oMailItem) Then
                strLastDate = Format(oMailItem.SentOn, "dd-MMM-yyyy")
            ElseIf IsReceivedMail(oMailItem) Then
                strLastDate = Format(oMailItem.ReceivedTime, "dd-MMM-yyyy")
            Else
                strLastDate = Format(Today, "dd-MMM-yyyy")
            End If
        Catch ex As Exception
            '11.Sept.2009
            logLineAdd("clsEmailNotes_EmailsAdd_Error", 10000)
            Select Case Err.Number
                Case Else
                    MsgBox("Error " & Err.Number & ": " & Err.Description, _
                            vbExclamation + vbOKOnly, _
                            "clsEmailNotes.EmailsAdd - " & g_AppTitle)
                    Err.Clear()
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Returns the number of entries in EmailEIDs. If that fails, the error is shown and 0 is
    ''' returned.
    ''' </summary>
    Function EmailsCount() As Integer
        Dim intEmailsCount As Integer = 0

        logLineAdd("clsEmailNotes_EmailsCount", 0)

        On Error GoTo L1:

        intEmailsCount = EmailEIDs.Count

L0:
        On Error GoTo 0

        EmailsCount = intEmailsCount

        Exit Function

L1:
        logLineAdd("clsEmailNotes_EmailsCount_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                                vbCritical Or vbOKOnly, _
                                "clsEmailNotes.EmailsCount - " & g_AppTitle)
                intEmailsCount = 0
                Resume L0
        End Select
    End Function

    ''' <summary>
    ''' Writes the editor's state back. When a note is loaded, an empty body deletes it, and
    ''' otherwise the body, colour, mail list, version and last date are updated. When no note is
    ''' loaded, a post item is created, moved into the notes folder and cross-linked with the mail.
    ''' The result is False if no mail is set or if any exception escapes.
    ''' </summary>
    Function Update() As Boolean
        Dim tmEmailLstDt As Date
        Dim tmENLastDt As Date
        Dim oENFld As Outlook.MAPIFolder = Nothing
        Dim strENEntryIDs As String = ""
        Dim strENLastDate As String = ""
        Dim strFlgDelItem As String = ""

        Dim blnUpdate As Boolean = False

        Try

            If objMailItem Is Nothing Then Return False

            If blnFound.Equals(True) Then
                ' The Notes setter trims, so clearing the editor is enough to delete the note and
                ' its links through Delete.
                If strNotes.Equals("") Then
                    Delete()
                Else
                    Try
                        ' Replaces an empty default paragraph with one carrying the configured
                        ' font-size tag before saving, so an empty first line keeps the note's
                        ' font size. A failure writing the body is ignored and the properties
                        ' below are still updated.
                        objNote.HTMLBody = strNotes.Replace("<P class=DefaultNoteFormat>&nbsp;</P>", _
                                                            "<P class=DefaultNoteFormat>" & GetFontSizeHTMLTag(GetFontSize) & "</P>")
                        objNote.Save()
                    Catch exBody As Exception
                        Err.Clear()
                    End Try

                    ' The deleted flag is set when either the caller set DeletedItem to True or
                    ' the mail's current folder is the deleted-items folder. In every other case
                    ' it is cleared.
                    strFlgDelItem = "" & CurrFldrIsDelItemsFldr(objMailItem)

                    If blnFlagDeletedItem.Equals(True) Or strFlgDelItem.Equals("True") Then
                        AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "True", True)
                    Else
                        AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "", True)
                    End If

                    AddENProcessedUserProperties(objNote, EN_N_USER_PROP_COLOR, strColor, True)

                    ' The whole EmailEIDs list is written back, which includes entries added by
                    ' EmailsAdd since Find.
                    AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EMAILEIDS, IIf(EmailEIDs.Count = 0, "", String.Join(",", EmailEIDs.ToArray()).ToString), True)

                    AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EN_VERSION, GetApplicationVersion(), True)

                    If IsSentMail(objMailItem) Then
                        tmEmailLstDt = objMailItem.SentOn
                    ElseIf IsReceivedMail(objMailItem) Then
                        tmEmailLstDt = objMailItem.ReceivedTime
                    Else
                        tmEmailLstDt = Date.Today
                    End If

                    ' Moves the note's last date forward only. If the mail is newer than the
                    ' stored date, the stored date becomes the mail's date; if it is older, the
                    ' date stays. An empty stored date equals the mail date, so nothing is
                    ' written.
                    strENLastDate = "" & GetENProcessedItemProperty(objNote, EN_N_USER_PROP_LASTDATE)

                    tmENLastDt = IIf(strENLastDate.Equals(""), tmEmailLstDt, strENLastDate)

                    If tmEmailLstDt > tmENLastDt Then
                        AddENProcessedUserProperties(objNote, EN_N_USER_PROP_LASTDATE, Format(tmEmailLstDt, "dd-MMM-yyyy"), True)
                    End If

                    ' GetENVersion re-reads the version just written by the line above, so a note
                    ' saved by this code normally has intENVersion above 1 and skips the address
                    ' merge unless SentEmailFromOutbox was set.
                    GetENVersion()
                    If intENVersion.Equals(1) OrElse blnSentEmailMovedFromOutbox Then
                        If IsSentMail(objMailItem) Or IsReceivedMail(objMailItem) Then
                            AllEmailAddOnMailSave()
                        End If

                        If blnSentEmailMovedFromOutbox Then
                            MailItemSendHideUserProperties(objMailItem, False)
                            objMailItem.Save()
                        End If
                    End If

                End If

            Else

                ' Creates a new post item. It is saved before the move because the item is moved
                ' into the folder returned by CreateEmailNotesFolder.
                objNote = golApp.CreateItem(Outlook.OlItemType.olPostItem)

                objNote.HTMLBody = strNotes

                ' Subject.ToString throws when the mail has no subject, and "<No Subject>" is used
                ' instead.
                Try
                    objNote.Subject = objMailItem.Subject.ToString()
                Catch ex As Exception
                    Err.Clear()
                    objNote.Subject = "<No Subject>"
                End Try

                objNote.Save()

                oENFld = CreateEmailNotesFolder()
                ' Move returns the moved item, and objNote is reassigned to it so that the EntryID
                ' read below belongs to the note in the notes folder.
                objNote = objNote.Move(oENFld)


                'Add the note properties
                AddENProcessedUserProperties(objMailItem, "SSPLENEID1", objNote.EntryID.ToString, True)

                AddENProcessedUserProperties(objMailItem, "EmailNotes", "Yes", True)

                strFlgDelItem = "" & CurrFldrIsDelItemsFldr(objMailItem)
                If blnFlagDeletedItem.Equals(True) Or strFlgDelItem.Equals("True") Then
                    AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "True", True)
                Else
                    AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "", True)
                End If

                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EMAILEIDS, objMailItem.EntryID.ToString, True)

                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_COLOR, strColor, True)

                ' The note stores its own entry ID under SSPLENEID1. GetEmailNote's fallback
                ' search filters the folder on this property, so a note can be found from a mail's
                ' SSPLENEID1 value even if GetNoteItemFromList fails.
                AddENProcessedUserProperties(objNote, "SSPLENEID1", objNote.EntryID.ToString, True)

                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_LASTDATE, strLastDate, True)

                ' Stores the topics wrapped in "^$@". For example, topics "A" and "B" give
                ' "^$@A^$@B^$@", which is the form the LIKE filters search for.
                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_CONVTOPIC, _
                                                      STR_CONVTOP_DELIMITER & String.Join(STR_CONVTOP_DELIMITER, ConvTopics.ToArray()).ToString() & _
                                                      STR_CONVTOP_DELIMITER, True)

                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EN_VERSION, GetApplicationVersion(), True)


                If g_OutlookVersion > 12 Then
                    Try
                        If ConvIDs.Count > 0 Then
                            ' Conversation IDs are stored with a comma on each side, for example
                            ' ",X,Y,", so that '%,X,%' matches only whole IDs.
                            AddENProcessedUserProperties(objNote, EN_N_USER_PROP_CONVID, "," & String.Join(",", ConvIDs.ToArray()).ToString & ",", True)
                        End If
                    Catch excep As Exception
                        'Error occurred while adding the ConvID
                        Err.Clear()
                    End Try
                End If

                ' The address list and the link-notes entry are built only for mails that were
                ' actually sent or received, not for drafts.
                If IsSentMail(objMailItem) Or IsReceivedMail(objMailItem) Then
                    Call AllEmailAddOnMailSave()

                    '11.06.2009 - created object and added the new note to link notes
                    Dim objLinkNote As clsLinkNotes
                    ' Failures while registering the note with clsLinkNotes are ignored, so they
                    ' do not stop Update from returning True.
                    Try
                        objLinkNote = New clsLinkNotes
                        With objLinkNote
                            .Initialize()
                            .Add(objMailItem)
                        End With
                    Catch ex As Exception
                        Err.Clear()
                    Finally
                        objLinkNote = Nothing
                    End Try
                End If
            End If
            blnUpdate = True

        Catch ex As Exception
            Err.Clear()
        Finally
            oENFld = Nothing
        End Try

        Update = blnUpdate
    End Function

    ''' <summary>
    ''' Loads the note linked to oMail into the fields: body, plain text, colour, mail and note
    ''' lists, topics, conversation IDs and last date. It sets blnFound to True on success. When the
    ''' mail has no linked note and blnAutoAdd is True, FindUsingConvTopic tries to attach one;
    ''' strNoteRFEID names a specific note to attach instead of searching. In every other case
    ''' objMailItem is set and blnFound is False, ready for Update to create a note.
    ''' </summary>
    Function Find(ByVal oMail As Outlook.MailItem, _
                  Optional ByVal blnAutoAdd As Boolean = False, _
                  Optional ByVal blnAutoAddPrompt As Boolean = False, _
                  Optional ByVal strNoteRFEID As String = "") As Boolean

        Try
            If oMail Is Nothing Then
                blnFound = False
                Return False
            End If

            ' HasNotes both checks the mail's markers and confirms that the note can be opened, so
            ' GetEmailNote below is not expected to return Nothing here.
            If HasNotes(oMail) Then
                objNote = GetEmailNote(GetENProcessedItemProperty(oMail, "SSPLENEID1"))

                objMailItem = oMail

                strNoteEID = objNote.EntryID.ToString


                ' GetENVersion must run after objNote is set, because it reads the version from
                ' the note. Notes at version 1 keep their text as plain body and are wrapped
                ' through ConvertToHTML; later versions use HTMLBody as is.
                GetENVersion()
                If intENVersion > 1 Then
                    strNotes = objNote.HTMLBody.ToString
                ElseIf objNote.Body Is Nothing Then
                    strNotes = ConvertToHTML("")
                Else
                    strNotes = ConvertToHTML(GetPlainTextNote())
                End If


                strNotesPlainText = GetPlainTextNote()

                strColor = GetENProcessedItemProperty(objNote, EN_N_USER_PROP_COLOR)

                ' The lists are appended to, not replaced, so calling Find twice on the same
                ' instance duplicates the entries.
                EmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EMAILEIDS), ",", , CompareMethod.Text))

                ConvTopics.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_CONVTOPIC), STR_CONVTOP_DELIMITER, , CompareMethod.Text))

                If g_OutlookVersion > 12 Then
                    ConvIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_CONVID), ",", , CompareMethod.Text))
                End If

                ' The stored form "^$@A^$@B^$@" splits into "", "A", "B", "", so the empty first
                ' and last pieces are removed. For example, this leaves "A" and "B". The check on
                ' Count keeps a single empty entry when the property was empty.
                If ConvTopics.Count > 1 Then
                    If ConvTopics(ConvTopics.Count - 1) = "" Then
                        ConvTopics.RemoveAt(ConvTopics.Count - 1)
                    End If

                    If ConvTopics(0) = "" Then
                        ConvTopics.RemoveAt(0)
                    End If
                End If

                DetEmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_DETACHEMAIL_EID), ",", , CompareMethod.Text))

                ' NoteEIDs comes from the mail's own SSPLENEID1, not from the note, so it lists
                ' every note ID the mail points at.
                NoteEIDs.AddRange(Split(GetENProcessedItemProperty(objMailItem, "SSPLENEID1"), ",", , CompareMethod.Text))

                strLastDate = GetENProcessedItemProperty(objNote, EN_N_USER_PROP_LASTDATE)

                blnFound = True
            Else
                ' The search by topic runs only when the caller asks for automatic adding. Without
                ' it, the mail is remembered and blnFound is False.
                If blnAutoAdd.Equals(True) Then
                    If FindUsingConvTopic(oMail, blnAutoAdd, blnAutoAddPrompt, _
                                          strNoteRFEID) = True Then

                        ' After an automatic link with a prompt, m_strEmailEIDPromptAutoLink is
                        ' cleared.
                        If blnAutoAddPrompt Then
                            m_strEmailEIDPromptAutoLink = ""
                        End If

                        ' FindUsingConvTopic has just written SSPLENEID1 on the mail, so the same
                        ' loading steps as above can read the note through it.
                        objNote = GetEmailNote(GetENProcessedItemProperty(oMail, "SSPLENEID1"))

                        objMailItem = oMail

                        strNoteEID = objNote.EntryID.ToString

                        GetENVersion()
                        If intENVersion > 1 Then
                            strNotes = objNote.HTMLBody.ToString
                        ElseIf objNote.Body Is Nothing Then
                            strNotes = ConvertToHTML("")
                        Else
                            strNotes = ConvertToHTML(GetPlainTextNote())
                        End If

                        strNotesPlainText = GetPlainTextNote()

                        strColor = GetENProcessedItemProperty(objNote, EN_N_USER_PROP_COLOR)

                        EmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EMAILEIDS), ",", , CompareMethod.Text))

                        ConvTopics.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_CONVTOPIC), STR_CONVTOP_DELIMITER, , CompareMethod.Text))

                        If g_OutlookVersion > 12 Then
                            Try
                                ConvIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_CONVID), ",", , CompareMethod.Text))
                            Catch exCnvID As Exception
                                MsgBox("Error " & Err.Number & ": " & exCnvID.Message.ToString, _
                                        vbExclamation + vbOKOnly, _
                                        "clsEmailNotes.Find.ConvID - " & g_AppTitle)
                                Err.Clear()
                            End Try
                        End If


                        NoteEIDs.AddRange(Split(GetENProcessedItemProperty(objMailItem, "SSPLENEID1"), ",", , CompareMethod.Text))

                        strLastDate = GetENProcessedItemProperty(objNote, EN_N_USER_PROP_LASTDATE)

                        ' Addresses from a newly attached sent or received mail are merged into
                        ' the note at once.
                        If IsSentMail(objMailItem) Or IsReceivedMail(objMailItem) Then
                            Call AllEmailAddOnMailSave()
                        End If

                        blnFound = True
                    Else
                        objMailItem = oMail

                        blnFound = False
                    End If
                Else
                    objMailItem = oMail

                    blnFound = False
                End If
            End If

        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message.ToString, _
                   vbExclamation + vbOKOnly, _
                   "clsEmailNotes.Find - " & g_AppTitle)
            Find = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the note's plain-text body through a COM object created from a ProgID, with objNote
    ''' assigned as its item. It returns "" if the object cannot be created, objNote is Nothing or
    ''' the read fails.
    ''' </summary>
    Private Function GetPlainTextNote() As String
        Dim objSafePostItem As Object = Nothing

        Try
            objSafePostItem = CreateObject("enRedemption.enSafePostItem")

            With objSafePostItem
                .Item = objNote
                Return .body.ToString
            End With

        Catch ex As Exception
            Err.Clear()

            Return ""

        Finally
            objSafePostItem = Nothing
        End Try
    End Function

    ''' <summary>
    ''' True only when EmailHasNotes reports a link and the referenced note can actually be opened.
    ''' A note that has been deleted but is still referenced therefore counts as no note. Errors are
    ''' shown and give False.
    ''' </summary>
    Private Function HasNotes(ByVal oMail As Outlook.MailItem) As Boolean
        Dim oEmailNote As Outlook.PostItem
        Dim blnHasNotes As Boolean

        Try
            If EmailHasNotes(oMail) Then
                oEmailNote = GetEmailNote(GetENProcessedItemProperty(oMail, "SSPLENEID1"))
                If oEmailNote Is Nothing Then
                    blnHasNotes = False
                Else
                    blnHasNotes = True
                End If
            Else
                blnHasNotes = False
            End If

        Catch ex As Exception
            MessageBox4Word("Error : " & ex.Message.ToString, _
                   vbCritical Or vbOKOnly, _
                   "Error occurred while finding the notes - clsEmailNotes.HasNotes " & g_AppTitle)

        Finally
            oEmailNote = Nothing
            HasNotes = blnHasNotes
        End Try
    End Function

    ''' <summary>
    ''' Picks an existing note for a mail that has none. An explicit strNoteRFEID is used first.
    ''' Otherwise, on Outlook above 12 with the auto-link setting on, it looks for a note whose
    ''' stored conversation IDs match the mail's; failing that, it searches by conversation topic
    ''' and prefers a note whose address list contains the mail's sender or first recipient. Unless
    ''' the link is declined, it writes the link onto the mail and the note and returns True.
    ''' </summary>
    Private Function FindUsingConvTopic(ByVal oMail As Outlook.MailItem, _
                                              ByVal blnAutoAdd As Boolean, _
                                              ByVal blnAutoAddPrompt As Boolean, _
                                              Optional ByVal strNoteRFEID As String = "") As Boolean

        logLineAdd("clsEmailNote_FindUsingConvTopic", 0)

        Dim objNoteTable As Outlook.Table = Nothing
        Dim oENfld As Outlook.MAPIFolder
        Dim oNoteItem As Outlook.PostItem = Nothing
        Dim oRow As Outlook.Row = Nothing
        Dim strFilter As String
        Dim strConvTopic As String = ""

        Dim blnFlagAutoSave As Boolean = True
        Dim blnFound As Boolean = False
        Dim blnContinue As Boolean = False
        Dim blnEmailAddrsPropExist As Boolean = False
        Dim blnCValid As Boolean = False
        Dim blnNValid As Boolean = False
        Dim blnEmailAddrPresent As Boolean = False
        Dim blnConvIDMatch As Boolean = False

        Dim objTable_Subj_Email As Outlook.Table = Nothing
        Dim objTable_Email As Outlook.Table = Nothing
        Dim strENEmailAddr As String = ""
        Dim strSuitableNoteEID As String = ""

        Dim strEmailAddress As String = ""
        Dim strConvID As String = ""
        Dim strAllENConvIDs As String = ""

        Try

            ' A mail without an EntryID, such as one that was never saved, gets False as the save
            ' flag passed to AddENProcessedUserProperties. The note's mail list is not updated for
            ' it, since there is no ID to add.
            If oMail.EntryID Is Nothing Then
                blnFlagAutoSave = False
            End If

            ' A mail marked by Detach or by a declined prompt is never matched automatically
            ' again.
            If Not GetENProcessedItemProperty(oMail, "ENNoPromptAttach") Is Nothing AndAlso _
               GetENProcessedItemProperty(oMail, "ENNoPromptAttach").Equals("True") Then
                Return False
            End If

            ' With no explicit note, a conversation topic is required; an empty topic leaves the
            ' function with False.
            If strNoteRFEID.Equals("") Then
                strConvTopic = oMail.ConversationTopic

                If strConvTopic Is Nothing OrElse strConvTopic.Equals("") Then
                    Exit Function
                Else
                    oENfld = CreateEmailNotesFolder()

                    '21.Sept.2009 - New Code
                    If g_OutlookVersion > 12 Then
                        Try
                            ' When the auto-link setting is off, the method jumps to L0 and
                            ' returns False, skipping the topic search as well.
                            blnContinue = GetAutoLinkSetting()

                            If blnContinue.Equals(True) Then
                                strConvID = "" & oMail.ConversationID

                                If strConvID.Equals("") Then
                                    blnConvIDMatch = False
                                Else

                                    ' The ID is embedded between commas with single quotes
                                    ' doubled. A mail with ID X matches notes whose property
                                    ' contains ",X,".
                                    strFilter = "@SQL=""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ENConversationID"" LIKE '%," & strConvID.Replace("'", "''") & ",%'"

                                    objNoteTable = oENfld.GetTable(strFilter, Outlook.OlTableContents.olUserItems)

                                    Try
                                        ' Adding the last-date column can fail, for example when
                                        ' the property is not defined in the folder. In that case
                                        ' the rows stay in the table's own order.
                                        objNoteTable.Columns.Add(EN_N_USER_PROP_LASTDATE)
                                        blnCValid = True
                                    Catch ex As Exception
                                        blnCValid = False
                                    End Try

                                    If blnCValid Then
                                        objNoteTable.Sort(EN_N_USER_PROP_LASTDATE)
                                    End If

                                    ' Rows are walked in last-date order, and the first suitable
                                    ' note whose stored ID list holds exactly this one
                                    ' conversation ID wins. A note that also holds other
                                    ' conversation IDs is not taken by this pass.
                                    Do While Not objNoteTable.EndOfTable
                                        oRow = objNoteTable.GetNextRow()

                                        oNoteItem = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))


                                        blnNValid = SuitableNote(oNoteItem, oMail.EntryID)


                                        If blnNValid Then
                                            strAllENConvIDs = GetENProcessedItemProperty(oNoteItem, EN_N_USER_PROP_CONVID)

                                            If strAllENConvIDs.StartsWith(",") Then
                                                strAllENConvIDs = strAllENConvIDs.Substring(1)
                                            End If

                                            If strAllENConvIDs.EndsWith(",") Then
                                                strAllENConvIDs = strAllENConvIDs.Substring(0, strAllENConvIDs.Length - 1)
                                            End If

                                            ' ConvIDs is used as scratch space here and cleared
                                            ' after every row, so a match leaves it holding only
                                            ' the matched note's IDs. Those are written back when
                                            ' the link is made below.
                                            ConvIDs.AddRange(Split(strAllENConvIDs, ",", , CompareMethod.Text))

                                            If ConvIDs.Count.Equals(1) Then
                                                If ConvIDs(0).Equals(strConvID) Then
                                                    blnConvIDMatch = True
                                                    Exit Do
                                                End If
                                            End If

                                        End If

                                        ' DetEmailEIDs is replaced with a new empty list on each
                                        ' row, so whatever it held before is gone after this
                                        ' search.
                                        DetEmailEIDs = Nothing
                                        DetEmailEIDs = New ArrayList
                                        ConvIDs.Clear()

                                        oNoteItem = Nothing
                                    Loop
                                End If
                            Else

                                blnFound = False
                                GoTo L0

                            End If

                        Catch exConvID As Exception
                            Err.Clear()
                            blnConvIDMatch = False

                        Finally
                            strFilter = ""
                            objNoteTable = Nothing
                        End Try
                    Else
                        blnConvIDMatch = False
                    End If

                    ' Falls back to the topic search when no conversation ID matched or when
                    ' conversation IDs are not available.
                    If blnConvIDMatch.Equals(False) Then '20.Sept.2009 - *** Code Added to face conversation id
                        strConvTopic = strConvTopic.Replace("'", "''")

                        ' The topic has its quotes doubled and is wrapped in the delimiter. A
                        ' topic "Budget" matches notes whose property contains "^$@Budget^$@".
                        strFilter = "@SQL=""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ENConversationTopic"" LIKE '%" & STR_CONVTOP_DELIMITER & strConvTopic & _
                                    STR_CONVTOP_DELIMITER & "%'"

                        objTable_Subj_Email = oENfld.GetTable(strFilter, Outlook.OlTableContents.olUserItems)

                        Try
                            objTable_Subj_Email.Columns.Add(EN_N_USER_PROP_LASTDATE)
                            blnCValid = True
                        Catch ex As Exception
                            blnCValid = False
                        End Try

                        Try
                            objTable_Subj_Email.Columns.Add(EN_N_USER_PROP_EMAILADDRESS)
                            blnEmailAddrsPropExist = True
                        Catch ex As Exception
                            blnEmailAddrsPropExist = False
                        End Try

                        If blnCValid Then
                            objTable_Subj_Email.Sort(EN_N_USER_PROP_LASTDATE)
                        End If

                        ' The address used for matching is the sender for received mail and the
                        ' first recipient otherwise. An unsent draft is saved first, before its
                        ' recipient is read.
                        If IsReceivedMail(oMail) Then
                            strEmailAddress = SenderEmail(oMail, True)
                        ElseIf IsSentMail(oMail) Then
                            strEmailAddress = GetFirstRecipient(oMail)
                        Else
                            If Not oMail.Saved Then
                                oMail.Save()
                            End If

                            strEmailAddress = GetFirstRecipient(oMail)
                        End If

                        Do While Not objTable_Subj_Email.EndOfTable
                            oRow = objTable_Subj_Email.GetNextRow()

                            ' When the address column exists, the first suitable note whose stored
                            ' address list contains ";address;" wins at once. The first suitable
                            ' note without an address match is only remembered, in
                            ' strSuitableNoteEID.
                            If blnEmailAddrsPropExist Then
                                strENEmailAddr = oRow(EN_N_USER_PROP_EMAILADDRESS)

                                oNoteItem = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))

                                If Not strENEmailAddr Is Nothing AndAlso _
                                   strENEmailAddr.Contains(";" & strEmailAddress & ";") Then

                                    blnNValid = SuitableNote(oNoteItem, oMail.EntryID)

                                    If blnNValid Then Exit Do

                                Else
                                    ' Only the first suitable non-matching note is remembered.
                                    ' Later ones do not replace it.
                                    If strSuitableNoteEID.Equals("") Then
                                        blnNValid = SuitableNote(oNoteItem, oMail.EntryID)
                                        If blnNValid Then
                                            strSuitableNoteEID = oRow("EntryID")
                                        End If
                                    End If
                                End If

                            Else
                                ' Without the address column, the first suitable note in the table
                                ' is taken.
                                oNoteItem = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))

                                blnNValid = SuitableNote(oNoteItem, oMail.EntryID)

                                If blnNValid Then Exit Do
                            End If

                            strENEmailAddr = ""

                            DetEmailEIDs = New ArrayList

                            oNoteItem = Nothing
                        Loop

                        ' oNoteItem is still set only when the loop exited on a match. Otherwise
                        ' the remembered fallback note, if any, is opened.
                        If oNoteItem Is Nothing AndAlso Not strSuitableNoteEID.Equals("") Then
                            oNoteItem = golApp.GetNamespace("MAPI").GetItemFromID(strSuitableNoteEID)
                        End If

                    End If
                End If

            Else
                ' An explicit note ID that cannot be opened leaves oNoteItem as Nothing, and the
                ' function returns False.
                Try
                    oNoteItem = golApp.GetNamespace("MAPI").GetItemFromID(strNoteRFEID)
                Catch ex As Exception
                    Err.Clear()
                    oNoteItem = Nothing
                End Try
            End If

            If oNoteItem Is Nothing Then
                blnFound = False

            Else

                ' The user is asked only in the topic-search case and only when a prompt was
                ' requested. An explicit note and a conversation-ID match link without asking.
                ' PromptForAutoAdd may replace oNoteItem with another note the user chose.
                If strNoteRFEID.Equals("") AndAlso _
                   blnAutoAddPrompt.Equals(True) AndAlso _
                   blnConvIDMatch.Equals(False) Then

                    blnEmailAddrPresent = PromptForAutoAdd(oNoteItem, _
                                                           oMail, _
                                                           objTable_Subj_Email, _
                                                           objTable_Email, _
                                                           {blnCValid.ToString, blnEmailAddrsPropExist.ToString, strEmailAddress}, _
                                                           oENfld)
                End If


                ' A link is made for a conversation-ID match, an explicit note, an unprompted
                ' search, or a prompt the user accepted. For example, an unprompted topic match
                ' links at once, while a declined prompt goes to the Else branch.
                If blnConvIDMatch.Equals(True) Or _
                   Not strNoteRFEID = "" Or _
                   blnAutoAddPrompt.Equals(False) Or _
                   (blnAutoAddPrompt.Equals(True) And blnEmailAddrPresent.Equals(True)) Then

                    AddENProcessedUserProperties(oMail, "SSPLENEID1", oNoteItem.EntryID.ToString, blnFlagAutoSave)

                    AddENProcessedUserProperties(oMail, "EmailNotes", "Yes", blnFlagAutoSave)

                    'added on 25.Sept.2009
                    If blnFlagAutoSave Then
                        ' The mail's entry ID is added to the note's mail list without duplicates,
                        ' and only when the mail has one.
                        AddENProcessedUserProperties(oNoteItem, EN_N_USER_PROP_EMAILEIDS, _
                                                     AddItemToList(GetENProcessedItemProperty(oNoteItem, EN_N_USER_PROP_EMAILEIDS), _
                                                                   oMail.EntryID.ToString, ","), _
                                                    True)
                    End If

                    ' The mail's conversation ID is added to the list loaded during the search and
                    ' written back in the ",X,Y," form.
                    If g_OutlookVersion > 12 Then
                        Try
                            If Not strConvID.Equals("") Then
                                If Not ConvIDs.Contains(strConvID) Then
                                    ConvIDs.Add(strConvID)
                                End If
                            End If

                            If ConvIDs.Count > 0 Then
                                AddENProcessedUserProperties(oNoteItem, EN_N_USER_PROP_CONVID, "," & String.Join(",", ConvIDs.ToArray()).ToString & ",", True)
                            End If
                        Catch exConvID As Exception
                            'Error occurred while adding the ConvID
                            Err.Clear()
                        End Try
                    End If

                    blnFound = True
                Else
                    ' A declined prompt marks the mail so that it is not offered again.
                    AddENProcessedUserProperties(oMail, "ENNoPromptAttach", "True", blnFlagAutoSave)

                    blnFound = False
                End If
            End If

        Catch ex As Exception
            '11.Sept.2009
            logLineAdd("clsEmailNote_FindUsingConvTopic_Error", 10000)
            Select Case Err.Number
                Case Else
                    MsgBox("Error " & Err.Number & ": " & Err.Description, _
                            vbExclamation + vbOKOnly, _
                            "clsEmailNote.FindUsingConvTopic - " & g_AppTitle)
                    Err.Clear()
                    blnFound = False
            End Select
        End Try

' Reached both at the end of the Try block and from the GoTo above. It releases the tables and
' items before the result is returned.
L0:
        oENfld = Nothing
        objTable_Subj_Email = Nothing
        objNoteTable = Nothing
        objTable_Email = Nothing
        oNoteItem = Nothing
        oRow = Nothing

        'to release all the memory of the table
        System.GC.Collect()

        FindUsingConvTopic = blnFound
    End Function

    ''' <summary>
    ''' A note is unsuitable only when strMailEID appears in its detached-mail list. For example, a
    ''' list of "A,B" with mail "B" gives False, while mail "C" or a Nothing ID gives True. A
    ''' failure reading the property also gives False.
    ''' </summary>
    Private Function SuitableNote(ByVal oPost As Outlook.PostItem, _
                                  ByVal strMailEID As String) As Boolean
        Dim arlEIDs As New ArrayList
        Dim blnSuitable As Boolean = False

        Try
            arlEIDs.AddRange(Split("" & GetENProcessedItemProperty(oPost, EN_N_USER_PROP_DETACHEMAIL_EID), ",", , CompareMethod.Text))

            If Not strMailEID Is Nothing AndAlso _
               arlEIDs.Count > 0 AndAlso _
               arlEIDs.Contains("" & strMailEID) Then

                blnSuitable = False
            Else
                blnSuitable = True
            End If

        Catch ex As Exception
            blnSuitable = False
        Finally
            arlEIDs = Nothing

            SuitableNote = blnSuitable
        End Try
    End Function

    ''' <summary>
    ''' Resolves a note from a mail's SSPLENEID1 value. GetNoteItemFromList is tried first; if that
    ''' yields nothing, each comma-separated ID is searched in the notes folder by the SSPLENEID1
    ''' property that every note holds for itself. Errors outside the guarded calls are shown and
    ''' give Nothing.
    ''' </summary>
    Private Function GetEmailNote(ByVal nEntryID As String) As Outlook.PostItem
        Dim vNoteItem As Object, strArray() As String
        Dim nINdex As Integer, strFilter As String
        Dim vItems As Object, vItem As Outlook.PostItem
        Dim vOneItem As Object
        Dim oENfld As Outlook.MAPIFolder

        logLineAdd("clsEmailNote_GetEmailNote", 0)

        On Error GoTo L1:

        oENfld = CreateEmailNotesFolder()

        ' A failure in GetNoteItemFromList is ignored, so the folder search can still run.
        On Error Resume Next

        vItem = GetNoteItemFromList(nEntryID)

        On Error GoTo L1:

        If Not vItem Is Nothing Then
            GetEmailNote = vItem
        ElseIf vItem Is Nothing Then
            ' Splits the ID list and searches for each ID in turn. vItem is reset before each
            ' entry, so only the matches for the final entry in the list reach the result.
            strArray = Split(nEntryID, ",", , vbTextCompare)

            If oENfld Is Nothing Then
                GetEmailNote = Nothing
                Exit Function
            End If

            vItems = oENfld.Items

            For nINdex = LBound(strArray) To UBound(strArray)
                vItem = Nothing

                If Trim(strArray(nINdex)) <> "" Then
                    ' Compares the note's own SSPLENEID1 property exactly, with single quotes in
                    ' the ID doubled.
                    strFilter = "@SQL=(" & _
                                 """http:" & "/" & "/" & "schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/SSPLENEID1"" = " & _
                                 "'" & Trim(strArray(nINdex)).Replace("'", "''") & "')"

                    ' Filter on everything that matches.

                    On Error Resume Next

                    ' A Restrict failure stops the search, and the result is whatever vItem holds
                    ' at that point.
                    vNoteItem = vItems.Restrict(strFilter)

                    If Err.Number <> 0 Then
                        Err.Clear()
                        Exit For
                    End If

                    On Error GoTo L1

                    If vNoteItem.Count > 0 Then

                        ' When several notes match, the last one enumerated is kept.
                        For Each vOneItem In vNoteItem
                            vItem = vOneItem
                        Next
                    End If
                End If
            Next

            GetEmailNote = vItem
        End If

L0:
        On Error GoTo 0

        oENfld = Nothing
        vNoteItem = Nothing
        Exit Function

L1:
        logLineAdd("clsEmailNote_GetEmailNote_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                                vbOKOnly + vbCritical, _
                                "clsEmailNote.GetEmailNote - " & g_AppTitle)
                GetEmailNote = Nothing
                Resume L0
        End Select
    End Function

    ''' <summary>
    ''' Clears the link, marker, deleted-flag and colour properties on objMailItem and leaves the
    ''' note itself as it is.
    ''' </summary>
    Public Sub RemoveLinkToNote()
        Try
            AddENProcessedUserProperties(objMailItem, "SSPLENEID1", "", True)
            AddENProcessedUserProperties(objMailItem, "EmailNotes", "", True)
            AddENProcessedUserProperties(objMailItem, "FlagDeletedItem", "", True)
            AddENProcessedUserProperties(objMailItem, EN_N_USER_PROP_COLOR, "", True)
        Catch ex As Exception
            logLineAdd("clsEmailNote_RemoveLinkToNote_Error", 10000)
            Select Case Err.Number
                Case Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                                    vbOKOnly + vbCritical, _
                                    "clsEmailNote.RemoveLinkToNote - " & g_AppTitle)
                    Err.Clear()
            End Select
        End Try
    End Sub

    ''' <summary>
    ''' Links objMail to the note whose entry ID is strNoteEntryID. The mail's link properties are
    ''' set first, and the note is then loaded so that its lists can be merged with this mail and
    ''' written back. Afterwards the note becomes objNote and objMail becomes objMailItem.
    ''' </summary>
    Public Sub AddLinkToNote(ByVal strNoteEntryID As String, _
                             ByVal objMail As Outlook.MailItem)

        Dim objNotePost As Outlook.PostItem
        Dim strDetEmailEID As String = ""

        Try
            AddENProcessedUserProperties(objMail, "SSPLENEID1", strNoteEntryID, True)
            AddENProcessedUserProperties(objMail, "EmailNotes", "Yes", True)
            AddENProcessedUserProperties(objMail, "FlagDeletedItem", "", True)
            ' Clearing ENNoPromptAttach undoes an earlier Detach or a declined prompt for this
            ' mail.
            AddENProcessedUserProperties(objMail, "ENNoPromptAttach", "", True)

            Try
                objNotePost = GetEmailNote(strNoteEntryID)
            Catch ex As Exception
                Err.Clear()
                objNotePost = Nothing
            End Try


            If Not objNotePost Is Nothing Then
                DetEmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNotePost, EN_N_USER_PROP_DETACHEMAIL_EID), ",", , CompareMethod.Text))

                ' The mail is taken out of the note's detached list, so SuitableNote accepts the
                ' pair again.
                strDetEmailEID = RemoveItemFromList(IIf(DetEmailEIDs.Count = 0, "", String.Join(",", DetEmailEIDs.ToArray()).ToString), objMail.EntryID.ToString, ",")

                EmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNotePost, EN_N_USER_PROP_EMAILEIDS), ",", , CompareMethod.Text))

                ConvTopics.AddRange(Split(GetENProcessedItemProperty(objNotePost, EN_N_USER_PROP_CONVTOPIC), STR_CONVTOP_DELIMITER, , CompareMethod.Text))

                If g_OutlookVersion > 12 Then
                    ConvIDs.AddRange(Split(GetENProcessedItemProperty(objNotePost, EN_N_USER_PROP_CONVID), ",", , CompareMethod.Text))
                End If

                ' Drops the empty pieces left by splitting the "^$@"-wrapped topic string, as in
                ' Find.
                If ConvTopics.Count > 1 Then
                    If ConvTopics(ConvTopics.Count - 1) = "" Then
                        ConvTopics.RemoveAt(ConvTopics.Count - 1)
                    End If

                    If ConvTopics(0) = "" Then
                        ConvTopics.RemoveAt(0)
                    End If
                End If

                ' EmailsAdd must run before the note properties are written, because it adds the
                ' mail's ID, topic and conversation ID to the lists. It also sets objMailItem and
                ' strLastDate, which are used below.
                EmailsAdd(objMail)

                NoteEIDs.AddRange(Split(GetENProcessedItemProperty(objMail, "SSPLENEID1"), ",", , CompareMethod.Text))

                AddENProcessedUserProperties(objNotePost, EN_N_USER_PROP_EMAILEIDS, IIf(EmailEIDs.Count = 0, "", String.Join(",", EmailEIDs.ToArray()).ToString), True)

                AddENProcessedUserProperties(objNotePost, EN_N_USER_PROP_LASTDATE, strLastDate, True)

                AddENProcessedUserProperties(objNotePost, EN_N_USER_PROP_CONVTOPIC, _
                                                          STR_CONVTOP_DELIMITER & String.Join(STR_CONVTOP_DELIMITER, ConvTopics.ToArray()).ToString() & _
                                                          STR_CONVTOP_DELIMITER, True)

                AddENProcessedUserProperties(objNotePost, EN_N_USER_PROP_DETACHEMAIL_EID, strDetEmailEID, True)

                If g_OutlookVersion > 12 Then
                    Try
                        If ConvIDs.Count > 0 Then
                            AddENProcessedUserProperties(objNotePost, EN_N_USER_PROP_CONVID, "," & String.Join(",", ConvIDs.ToArray()).ToString & ",", True)
                        End If
                    Catch excep As Exception
                        MsgBox("Error " & Err.Number & ": " & Err.Description, _
                                vbExclamation + vbOKOnly, _
                                "clsEmailNote.AddLinkToNote.ConvID - " & g_AppTitle)
                        Err.Clear()
                    End Try
                End If

                ' objNote is set here, so AllEmailAddOnMailSave writes the merged addresses onto
                ' this note.
                objNote = objNotePost

                If IsSentMail(objMailItem) Or IsReceivedMail(objMailItem) Then Call AllEmailAddOnMailSave()
            End If

        Catch ex As Exception
            logLineAdd("AddLinkToNote_Error", 10000)
            Select Case Err.Number
                Case Else
                    MsgBox("Error " & Err.Number & ": " & Err.Description, _
                            vbExclamation + vbOKOnly, _
                            "clsEmailNote.AddLinkToNote - " & g_AppTitle)
            End Select
        Finally
            objNotePost = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens a note by entry ID, makes it objNote and returns its comma-separated mail list. A
    ''' blank ID shows a message, and any failure returns "" with blnFound False.
    ''' </summary>
    Function SearchForm_EmailEIDsOnNoteFind(ByVal strNoteEntryID As String) As String
        Dim strEmailEIDs As String = ""

        Try
            If Not strNoteEntryID.Equals("") Then
                Try
                    objNote = golApp.GetNamespace("MAPI").GetItemFromID(strNoteEntryID)

                    strEmailEIDs = "" & GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EMAILEIDS)

                    blnFound = True
                Catch ex As Exception
                    Err.Clear()
                    blnFound = False
                    strEmailEIDs = ""
                End Try
            Else
                MessageBox4Word("Note Entry ID must exist", _
                                vbOKOnly + vbExclamation, _
                                "clsEmailNote.SearchForm_EmailEIDsOnNoteFind - " & g_AppTitle)
                blnFound = False
                strEmailEIDs = ""
            End If
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            vbOKOnly + vbExclamation, _
                            "clsEmailNote.SearchForm_EmailEIDsOnNoteFind - " & g_AppTitle)
            Err.Clear()
            blnFound = False
            strEmailEIDs = ""
        End Try

        SearchForm_EmailEIDsOnNoteFind = strEmailEIDs
    End Function

    ''' <summary>
    ''' Same as SearchForm_EmailEIDsOnNoteFind but returns the detached-mail list. It also replaces
    ''' objNote and sets blnFound.
    ''' </summary>
    Function SearchForm_DetEmailEIDsOnNoteFind(ByVal strNoteEntryID As String) As String
        Dim strDetachedEmailEIDs As String = ""

        Try
            If Not strNoteEntryID.Equals("") Then
                Try
                    objNote = golApp.GetNamespace("MAPI").GetItemFromID(strNoteEntryID)

                    strDetachedEmailEIDs = "" & GetENProcessedItemProperty(objNote, EN_N_USER_PROP_DETACHEMAIL_EID)

                    blnFound = True
                Catch ex As Exception
                    Err.Clear()
                    blnFound = False
                    strDetachedEmailEIDs = ""
                End Try
            Else
                MessageBox4Word("Note Entry ID must exist", _
                                vbOKOnly + vbExclamation, _
                                "clsEmailNote.SearchForm_DetEmailEIDsOnNoteFind - " & g_AppTitle)
                blnFound = False
                strDetachedEmailEIDs = ""
            End If
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            vbOKOnly + vbExclamation, _
                            "clsEmailNote.SearchForm_DetEmailEIDsOnNoteFind - " & g_AppTitle)
            Err.Clear()
            blnFound = False
            strDetachedEmailEIDs = ""
        End Try

        SearchForm_DetEmailEIDsOnNoteFind = strDetachedEmailEIDs
    End Function

    ''' <summary>
    ''' Opens the note by entry ID and overwrites its mail list with strEmailEntryIDs. Errors are
    ''' shown and not rethrown.
    ''' </summary>
    Sub SearchForm_EmailEIDsOnNoteSave(ByVal strNoteEntryID As String, ByVal strEmailEntryIDs As String)
        Try
            objNote = golApp.GetNamespace("MAPI").GetItemFromID(strNoteEntryID)

            AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EMAILEIDS, _
                                         strEmailEntryIDs, True)

        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            vbOKOnly + vbExclamation, _
                            "clsEmailNote.SearchForm_EmailEIDsOnNoteSave - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads the colour property of objPost. The local strColor hides the field, so the instance
    ''' colour is not changed.
    ''' </summary>
    Function SearchForm_NoteColorGet(ByVal objPost As Outlook.PostItem) As String
        Dim strColor As String = ""

        Try
            If Not objPost Is Nothing Then
                Try
                    strColor = "" & GetENProcessedItemProperty(objPost, EN_N_USER_PROP_COLOR)

                Catch ex As Exception
                    Err.Clear()
                    strColor = ""
                End Try
            Else
                MessageBox4Word("Note Entry ID must exist", _
                                vbOKOnly + vbExclamation, _
                                "clsEmailNote.SearchForm_NoteColorGet - " & g_AppTitle)
                strColor = ""
            End If
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, _
                            vbOKOnly + vbExclamation, _
                            "clsEmailNote.SearchForm_NoteColorGet - " & g_AppTitle)
            Err.Clear()
            strColor = ""
        End Try

        SearchForm_NoteColorGet = strColor

    End Function

    ''' <summary>
    ''' Reads FlagDeletedItem from the given mail, comparing without case because of Option Compare
    ''' Text. The parameter hides the objMailItem field, which is left untouched.
    ''' </summary>
    Function SearchForm_FlagDeletedItemGet(ByVal objMailItem As Outlook.MailItem) As Boolean
        Dim value As Boolean = False

        If Not objMailItem Is Nothing Then
            Try
                If "" & GetENProcessedItemProperty(objMailItem, "FlagDeletedItem") = "True" Then
                    value = True
                Else
                    value = False
                End If
            Catch ex As Exception
                Err.Clear()

                value = False
            End Try
        Else
            MessageBox4Word("Mail Item is Nothing", _
                            vbOKOnly + vbExclamation, _
                            "clsEmailNote.SearchForm_FlagDeletedItemGet - " & g_AppTitle)
            value = False
        End If

        SearchForm_FlagDeletedItemGet = value

    End Function

    ''' <summary>
    ''' Makes objPost the current note and loads its HTML, plain text, colour, entry ID and mail
    ''' list. A Nothing post leaves objNote as Nothing and blnFound unchanged.
    ''' </summary>
    Sub SearchForm_PostItemSelect(ByVal objPost As Outlook.PostItem)
        Try
            objNote = Nothing

            If Not objPost Is Nothing Then
                objNote = objPost

                strNotes = objNote.HTMLBody.ToString.Trim()

                strNotesPlainText = GetPlainTextNote()

                strColor = GetENProcessedItemProperty(objNote, EN_N_USER_PROP_COLOR)

                strNoteEID = objPost.EntryID

                'added on 25.Sept.2009
                EmailEIDs.AddRange(Split(GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EMAILEIDS), ",", , CompareMethod.Text))

                blnFound = True
            End If

        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Saves the HTML and colour to the note chosen by SearchForm_PostItemSelect. Without that call
    ''' objNote may be Nothing, and the error is silently ignored.
    ''' </summary>
    Sub SearchForm_PostItemSave(ByVal strHTMLContent As String, ByVal strNoteColor As String)
        Try
            objNote.HTMLBody = strHTMLContent
            objNote.Save()
            AddENProcessedUserProperties(objNote, EN_N_USER_PROP_COLOR, strNoteColor, True)
            strNotesPlainText = GetPlainTextNote()
        Catch ex As Exception
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Sets intENVersion from the part of the stored version before the first dot; for example,
    ''' "2.1.0" gives 2. An empty value gives 1. With no note loaded, the previous value is kept.
    ''' </summary>
    Private Sub GetENVersion()
        Dim strVersion As String = ""
        Dim intDotPosition As Integer = 0

        If Not objNote Is Nothing Then
            strVersion = "" & GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EN_VERSION)

            If Not strVersion.Equals("") Then
                intDotPosition = strVersion.IndexOf(".")
                intENVersion = Integer.Parse(strVersion.Substring(0, intDotPosition))
            Else
                intENVersion = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Wraps plain text in a page whose paragraph class is DefaultNoteFormat, using the configured
    ''' font, size and form colour. The text is HTML-escaped and CRLF becomes &lt;br/&gt;. On failure
    ''' only the escaped text with its line breaks converted is returned, with no page around it.
    ''' </summary>
    Friend Function ConvertToHTML(ByVal strPlainText As String) As String
        ' Encoding happens before the Try block, so characters such as "<" and "&" are escaped in
        ' the fallback result as well.
        strPlainText = System.Net.WebUtility.HtmlEncode(strPlainText)
        Try
            ConvertToHTML = "<html>" & vbCrLf & vbCrLf & _
                       "<head>" & vbCrLf & _
                       "<meta http-equiv=""Content-Language"" content=""en-nz"">" & vbCrLf & _
                       "<meta http-equiv=""Content-Type"" content=""text/html; charset=windows-1252"">" & vbCrLf & _
                       "<title>EN4O</title>" & vbCrLf & _
                       "<style>" & vbCrLf & _
                       "p.DefaultNoteFormat" & vbCrLf & _
                       "{" & vbCrLf & _
                       "   margin: 0px;" & vbCrLf & _
                       "   font-size:" & GetFontSize() & ".0pt;" & vbCrLf & _
                       "   font-family:""" & GetFontFace() & """" & vbCrLf & _
                       "}" & vbCrLf & _
                       "</style>" & vbCrLf & _
                       "</head>"

            ' The stored form colour is parsed as an OLE colour integer, turned into a Color with
            ' ColorTranslator.FromOle and passed to GetHexColor for the body background.
            ConvertToHTML = ConvertToHTML + vbCrLf + _
                            "<body bgcolor='" & GetHexColor(FromOle(Convert.ToInt32(GetDefaultFormColor()))) & "'>" & vbCrLf & _
                            "<p class=""DefaultNoteFormat"">" & _
                            Replace(strPlainText, vbCrLf, "<br/>", Compare:=vbTextCompare) & _
                            "</p>" & vbCrLf & vbCrLf & _
                            "</body>" & vbCrLf & vbCrLf & _
                            "</html>"
        Catch ex As Exception
            ConvertToHTML = Replace(strPlainText, vbCrLf, "<br/>", Compare:=vbTextCompare)

            Err.Clear()
        End Try
    End Function

    ''' <summary>
    ''' Shows frmConfirmAutoAddPrompt for the candidate note when the prompt setting is on and
    ''' returns whether the user chose to link. The user may pick another note, which replaces oPost
    ''' through ByRef, and may change the saved auto-link settings. When linking goes ahead, the
    ''' note's last date is moved forward to the mail's date.
    ''' </summary>
    Private Function PromptForAutoAdd(ByRef oPost As Outlook.PostItem, _
                                      ByVal oMail As Outlook.MailItem, _
                                      ByVal tblSubjAndEmail_Subj As Outlook.Table, _
                                      ByVal tblEmail As Outlook.Table, _
                                      ByVal Args() As String, _
                                      ByVal oENFld As Outlook.MAPIFolder) As Boolean
        Dim blnFlagAutoSave As Boolean = False
        Dim blnFlagAutoSavePrompt As Boolean = False
        Dim blnFlagSaveToReg As Boolean
        Dim blnFlagLinkThisNote As Boolean

        Dim dblReturnProceed As Boolean = False
        Dim tmSearchEmpty As Date
        Dim strEmailENLstDt As String = ""
        Dim tmENLstDt As Date
        Dim tmEmailDt As Date
        Dim preB4ENLstDt As Date
        Dim vsfrmConfirmAutoAddPrompt As frmConfirmAutoAddPrompt
        Dim intNCondition As Integer = 0
        Dim strColor As String = ""
        Dim strHTMLBody As String = ""

        Try
            ' Both settings are read here. The form can return changed values, which are saved
            ' back only under the condition below.
            blnFlagAutoSave = GetAutoLinkSetting()
            blnFlagAutoSavePrompt = GetAutoLinkPromptSetting()

            strEmailENLstDt = GetENProcessedItemProperty(oPost, EN_N_USER_PROP_LASTDATE)

            If IsSentMail(oMail) Then
                tmEmailDt = oMail.SentOn
            ElseIf IsReceivedMail(oMail) Then
                tmEmailDt = oMail.ReceivedTime
            Else
                tmEmailDt = Date.Today
            End If

            '05-Jan-2009 - New code start
            preB4ENLstDt = tmEmailDt.AddDays(-INT_NUMDAY)
            ' The window runs from INT_NUMDAY days before to INT_NUMDAY days after the mail date.
            ' For example, a note last dated 45 days before the mail is inside (condition 1), and
            ' one dated 90 days before is outside (condition 2).
            tmSearchEmpty = tmEmailDt.AddDays(INT_NUMDAY)

            If Not strEmailENLstDt Is Nothing AndAlso strEmailENLstDt <> "" Then
                tmENLstDt = CDate(strEmailENLstDt)

                ' A note with no stored last date is also treated as inside the window.
                If preB4ENLstDt <= tmENLstDt And tmSearchEmpty >= tmENLstDt Then
                    intNCondition = 1
                Else

                    intNCondition = 2
                End If
            Else
                intNCondition = 1
            End If

            '05-Jan-2009 - New code ends
            If blnFlagAutoSavePrompt.Equals(True) Then

                strColor = GetENProcessedItemProperty(oPost, EN_N_USER_PROP_COLOR)
                vsfrmConfirmAutoAddPrompt = New frmConfirmAutoAddPrompt()
                strHTMLBody = oPost.HTMLBody
                ' Links in the previewed note body are given target="_blank".
                strHTMLBody = strHTMLBody.Replace("<A", "<A target=""_blank""")

                'Set the values
                Select Case intNCondition
                    Case 1
                        ' The fifth argument tells the form whether the note's last date lies
                        ' outside the window: False for condition 1 and True for condition 2.
                        vsfrmConfirmAutoAddPrompt.SetValues(blnFlagAutoSave, _
                                                             blnFlagAutoSavePrompt, _
                                                             strHTMLBody, _
                                                             strColor, _
                                                             False, _
                                                             Args, _
                                                             oMail, _
                                                             oENFld, _
                                                             oPost.EntryID)
                    Case 2
                        vsfrmConfirmAutoAddPrompt.SetValues(blnFlagAutoSave, _
                                                           blnFlagAutoSavePrompt, _
                                                           strHTMLBody, _
                                                           strColor, _
                                                           True, _
                                                           Args, _
                                                           oMail, _
                                                           oENFld, _
                                                           oPost.EntryID)
                    Case Else

                        dblReturnProceed = False

                End Select

                '23-Sept-2009
                vsfrmConfirmAutoAddPrompt.tblSubjAndEmail_Subj = tblSubjAndEmail_Subj
                ' The tables already built by FindUsingConvTopic are handed to the form, so it can
                ' list other candidate notes without running the queries again.
                vsfrmConfirmAutoAddPrompt.tblEmail = tblEmail

                vsfrmConfirmAutoAddPrompt.ShowDialog()

                blnFlagSaveToReg = vsfrmConfirmAutoAddPrompt.SaveToReg
                blnFlagAutoSave = vsfrmConfirmAutoAddPrompt.SettingLink
                blnFlagAutoSavePrompt = vsfrmConfirmAutoAddPrompt.SettingPrompt
                blnFlagLinkThisNote = vsfrmConfirmAutoAddPrompt.LinkThisNote


                ' A note chosen in the form replaces the candidate, and the caller then links that
                ' note instead.
                If blnFlagLinkThisNote AndAlso Not vsfrmConfirmAutoAddPrompt.strNoteEID.Equals("") Then
                    oPost = golApp.GetNamespace("MAPI").GetItemFromID(vsfrmConfirmAutoAddPrompt.strNoteEID)
                End If

                ' Changed settings are stored only when the user asked for it and the note was
                ' inside the date window.
                If blnFlagSaveToReg.Equals(True) And _
                   intNCondition.Equals(1) Then
                    SaveAutoLinkSetting(blnFlagAutoSave.ToString)
                    SaveAutoLinkPromptSetting(blnFlagAutoSavePrompt.ToString)
                End If

                dblReturnProceed = blnFlagLinkThisNote

            Else
                ' With the prompt setting off, the result stays False, so the caller does not
                ' link.
                If blnFlagAutoSave.Equals(True) AndAlso blnFlagAutoSavePrompt.Equals(False) Then
                    dblReturnProceed = False
                End If
            End If


        Catch ex As Exception
            Err.Clear()
            dblReturnProceed = False

        Finally
            ' tmENLstDt keeps its default value when the note had no last date, so an accepted
            ' link always writes the mail's date in that case.
            If dblReturnProceed.Equals(True) Then
                If tmENLstDt < tmEmailDt Then
                    AddENProcessedUserProperties(oPost, EN_N_USER_PROP_LASTDATE, Format(tmEmailDt, "dd-MMM-yyyy"), True)
                End If
            Else
                strEmailENLstDt = oMail.EntryID
            End If

            If vsfrmConfirmAutoAddPrompt IsNot Nothing Then vsfrmConfirmAutoAddPrompt.Dispose()
            vsfrmConfirmAutoAddPrompt = Nothing
            tblSubjAndEmail_Subj = Nothing
            tblEmail = Nothing

            'to release all the memory of the table
            System.GC.Collect()
        End Try

        PromptForAutoAdd = dblReturnProceed
    End Function

    ''' <summary>
    ''' Merges every address on objMailItem (sender plus all recipients) with those already stored
    ''' on objNote. The result is written as one ";"-delimited string with a ";" at each end. It
    ''' requires objNote and objMailItem to be set; errors are shown and nothing is written.
    ''' </summary>
    Private Sub AllEmailAddOnMailSave()
        Dim vSenAdd As Object
        Dim arlSenAdd() As String
        Dim intWord As Integer = 0
        Dim strENEmailAddr() As String
        Dim strSenders As String = ""
        Dim strEmailAddr As String = ""
        Dim strOldENEmailAddr As String = ""
        Dim strSenderEmail As String = ""

        Try
            Try
                'When the Email Fields "To, Cc, Bcc", are blank added 25.Nov.2008
                strEmailAddr = "" & GetENProcessedItemProperty(objNote, EN_N_USER_PROP_EMAILADDRESS)
            Catch exBlankEmail As Exception
                Err.Clear()
                strEmailAddr = ""
            End Try

            ' The sender is read through a COM wrapper created from a ProgID, with objMailItem as
            ' its item. The recipients come from AllRecipientsGet.
            vSenAdd = CreateObject("enRedemption.enSafeMailItem")

            With vSenAdd
                .Item = objMailItem

                strSenderEmail = SenderEmail(vSenAdd, True)

                arlSenAdd = AllRecipientsGet(objMailItem)

                strSenders = String.Join(";", arlSenAdd)

                ' The sender is put in front unless it already appears among the recipients. For
                ' example, sender A with recipients B and C gives "A;B;C".
                If Not strSenderEmail Is Nothing AndAlso Not (";" & strSenders & ";").Contains(";" & strSenderEmail & ";") Then
                    strSenders = strSenderEmail & ";" & strSenders
                End If

            End With

            If Not strSenders.Equals("") Then
                If Not strEmailAddr.Equals("") Then
                    Try
                        strOldENEmailAddr = strSenders

                        ' Stored addresses not already present are appended. For example, "A;B;C"
                        ' merged with a stored ";C;D;" gives "A;B;C;D". If the merge fails, the
                        ' list from this mail alone is kept.
                        strENEmailAddr = Split(strEmailAddr, ";", , CompareMethod.Text)

                        For intWord = 0 To strENEmailAddr.Length - 1
                            If Trim(strENEmailAddr(intWord)).Equals("") Then Continue For

                            If Not (";" & strSenders & ";").Contains(";" & strENEmailAddr(intWord) & ";") Then
                                strSenders = strSenders & ";" & strENEmailAddr(intWord)
                            End If
                        Next

                    Catch exAddEmail As Exception
                        Err.Clear()
                        strSenders = strOldENEmailAddr
                    End Try
                End If

                ' Spaces around the separators are removed so that lookups of ";address;" match.
                strSenders = strSenders.Replace("; ", ";")
                strSenders = strSenders.Replace(" ;", ";")

                'When some recipients do have names, to remove double ";;"
                Do While strSenders.Contains(";;")
                    ' Empty names can leave runs of separators, which are collapsed until none
                    ' remain.
                    strSenders = strSenders.Replace(";;", ";")
                Loop

                ' The list is wrapped so that every address sits between two ";" characters. For
                ' example, "A;B" becomes ";A;B;", which the LIKE '%;address;%' filter in
                ' ListNotesSuggestionGet relies on.
                If Not strSenders.Substring(0, 1).Equals(";") Then
                    strSenders = ";" & strSenders
                End If

                If Not strSenders.Substring(strSenders.Length - 1).Equals(";") Then
                    strSenders = strSenders & ";"
                End If

                'As we are updating the new email address, Email address should not be blank

                AddENProcessedUserProperties(objNote, EN_N_USER_PROP_EMAILADDRESS, strSenders, True)

            End If

        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, _
                    vbExclamation + vbOKOnly, _
                    "clsEmailNotes.AllEmailAddOnEmailStore - " & g_AppTitle)
            Err.Clear()
        Finally
            vSenAdd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds a list of candidate notes for oMail from two Outlook table queries on the notes
    ''' folder: one by conversation topic and one by the sender or first recipient. Topic matches
    ''' whose address list contains that address come first, then the other topic matches, then
    ''' address-only matches not already listed. blnManualAdd skips the detached-mail check. The
    ''' function returns Nothing when the mail has no topic and no table was passed in, or when an
    ''' exception occurs.
    ''' </summary>
    Function ListNotesSuggestionGet(ByVal oMail As Outlook.MailItem, _
                                    ByVal blnManualAdd As Boolean, _
                                    Optional ByVal tblSubjAndEmail_Subj As Outlook.Table = Nothing, _
                                    Optional ByVal tblEmail As Outlook.Table = Nothing, _
                                    Optional ByVal oENFld As Outlook.MAPIFolder = Nothing, _
                                    Optional ByVal blnEmailAddressAvailable As Boolean = False, _
                                    Optional ByVal strFirstReciptEmailAddr As String = "") As ArrayList

        Dim arlNoteDetailList As New ArrayList
        Dim oNoteDetail As basGlobals.NoteDetail
        Dim oNoteDetailTemp As basGlobals.NoteDetail
        Dim intListLastPos As Integer

        Dim blnColValid As Boolean

        Dim objNote As Outlook.PostItem
        Dim oRow As Outlook.Row

        Dim strENEmailAddr As String = ""
        Dim strFIlter As String
        Dim strEmailSubject As String = ""

        intListLastPos = 0

        Try
            ' The address defaults to the sender for received mail and to the first recipient
            ' otherwise. An unsaved draft is saved before its recipient is read.
            If strFirstReciptEmailAddr.Equals("") Then
                If IsReceivedMail(oMail) Then
                    strFirstReciptEmailAddr = SenderEmail(oMail, True)
                ElseIf IsSentMail(oMail) Then
                    strFirstReciptEmailAddr = GetFirstRecipient(oMail)
                Else
                    If Not oMail.Saved Then
                        oMail.Save()
                    End If

                    strFirstReciptEmailAddr = GetFirstRecipient(oMail)
                End If
            End If

            If oENFld Is Nothing Then oENFld = CreateEmailNotesFolder()

            'the previleged search is with the email and the subject is exactly same
            If tblSubjAndEmail_Subj Is Nothing Then
                ' The topic table is queried only when the caller did not supply one, as
                ' FindUsingConvTopic does through the prompt form.
                strEmailSubject = oMail.ConversationTopic
                If strEmailSubject Is Nothing OrElse strEmailSubject.Equals("") Then
                    Return Nothing
                Else
                    strEmailSubject = strEmailSubject.Replace("'", "''")

                    strFIlter = "@SQL=""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ENConversationTopic"" LIKE '%^$@" & strEmailSubject & _
                                "^$@%'"

                    tblSubjAndEmail_Subj = oENFld.GetTable(strFIlter, Outlook.OlTableContents.olUserItems)

                    Try
                        ' The flag is set by both column adds, so its final value reflects only
                        ' the address column. Sorting by last date therefore depends on that
                        ' second add.
                        tblSubjAndEmail_Subj.Columns.Add(EN_N_USER_PROP_LASTDATE)
                        blnEmailAddressAvailable = True
                    Catch ex As Exception
                        blnEmailAddressAvailable = False
                    End Try

                    Try
                        tblSubjAndEmail_Subj.Columns.Add(EN_N_USER_PROP_EMAILADDRESS)
                        blnEmailAddressAvailable = True
                    Catch ex As Exception
                        blnEmailAddressAvailable = False
                    End Try

                    If blnEmailAddressAvailable Then
                        tblSubjAndEmail_Subj.Sort(EN_N_USER_PROP_LASTDATE)
                    End If
                End If
            End If

            ' MoveToStart lets a table that has already been read elsewhere be walked again from
            ' the first row.
            tblSubjAndEmail_Subj.MoveToStart()

            Do While Not tblSubjAndEmail_Subj.EndOfTable
                oRow = tblSubjAndEmail_Subj.GetNextRow()

                ' Without the address column, every suitable topic match is appended in table
                ' order.
                If blnEmailAddressAvailable Then
                    strENEmailAddr = oRow(EN_N_USER_PROP_EMAILADDRESS)
                    objNote = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))
                    If Not strENEmailAddr Is Nothing AndAlso _
                       strENEmailAddr.Contains(";" & strFirstReciptEmailAddr & ";") Then

                        If blnManualAdd OrElse _
                           SuitableNote(objNote, oMail.EntryID) Then

                            Try
                                oNoteDetail = New basGlobals.NoteDetail(objNote.EntryID, _
                                                                        objNote.Body, _
                                                                        objNote.Subject.ToString)
                                ' Address matches are inserted at an advancing front position, so
                                ' they stay in table order ahead of the others. For example, rows
                                ' N1 (match), N2 (no match) and N3 (match) give N1, N3, N2.
                                arlNoteDetailList.Insert(intListLastPos, oNoteDetail)
                                intListLastPos += 1
                            Catch exAddNote As Exception
                            End Try
                        End If

                    Else
                        If blnManualAdd OrElse _
                           SuitableNote(objNote, oMail.EntryID) Then

                            Try
                                oNoteDetail = New basGlobals.NoteDetail(objNote.EntryID, _
                                                                        objNote.Body, _
                                                                        objNote.Subject.ToString)
                                ' Topic matches without the address are appended after the address
                                ' matches. A note whose details cannot be read is skipped.
                                arlNoteDetailList.Add(oNoteDetail)
                            Catch exAddNote As Exception
                            End Try

                        End If
                    End If

                Else
                    objNote = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))

                    If blnManualAdd OrElse _
                       SuitableNote(objNote, oMail.EntryID) Then

                        Try
                            oNoteDetail = New basGlobals.NoteDetail(objNote.EntryID, _
                                                                    objNote.Body, _
                                                                    objNote.Subject.ToString)
                            arlNoteDetailList.Add(oNoteDetail)
                        Catch exAddNote As Exception
                        End Try

                    End If
                End If

                strENEmailAddr = ""

                objNote = Nothing
            Loop

            ' The address filter looks for ";address;" inside ENEmailAddress, with single quotes
            ' doubled.
            If tblEmail Is Nothing Then
                strFIlter = "@SQL=""http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/ENEmailAddress"" LIKE '%;" & strFirstReciptEmailAddr.Replace("'", "''") & _
                            ";%'"

                tblEmail = oENFld.GetTable(strFIlter, Outlook.OlTableContents.olUserItems)

                Try
                    tblEmail.Columns.Add(EN_N_USER_PROP_LASTDATE)
                    blnColValid = True
                Catch ex As Exception
                    blnColValid = False
                End Try

            End If

            tblEmail.MoveToStart()

            Do While Not tblEmail.EndOfTable
                oRow = tblEmail.GetNextRow()

                objNote = golApp.GetNamespace("MAPI").GetItemFromID(oRow("EntryID"))

                If blnManualAdd OrElse _
                   SuitableNote(objNote, oMail.EntryID) Then

                    oNoteDetail = New basGlobals.NoteDetail(objNote.EntryID, _
                                                            objNote.Body, _
                                                            objNote.Subject)
                    ' Notes already in the list from the topic pass are not added a second time.
                    If Not arlNoteDetailList.Contains(oNoteDetail) Then
                        Try
                            oNoteDetailTemp = New basGlobals.NoteDetail(objNote.EntryID, _
                                                                        objNote.Body, _
                                                                        objNote.Subject.ToString)
                            arlNoteDetailList.Add(oNoteDetailTemp)
                        Catch exAddNote As Exception
                        End Try
                    End If
                End If

                objNote = Nothing
            Loop

            Return arlNoteDetailList

        Catch ex As Exception
            ' Any failure discards the partial list, and Nothing is returned.
            arlNoteDetailList = Nothing
            Return arlNoteDetailList
        Finally
            oNoteDetail = Nothing
            oNoteDetailTemp = Nothing
            oRow = Nothing
            objNote = Nothing
        End Try
    End Function

#End Region

End Class
