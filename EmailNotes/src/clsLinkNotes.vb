Option Compare Text

Imports Microsoft.Office.Interop.Outlook

''' <summary>
''' Keeps links between Notes post items and e-mail addresses in the tblNotes table of dsLinkNotes,
''' read from and written back to LinkNotes.xml. Each address linked to a note gets its own row.
''' </summary>
Public Class clsLinkNotes

    ' ******************************************************************************************
    '   Description:    A MailItem with related Notes won't be retrieved unless the Note
    '                       has been Tag with Link to original Notes
    '
    '                   Store Linked Notes of a MailItem for easy future access
    ' ******************************************************************************************

    Private strXMLFileName As String = "LinkNotes.xml"
    Private strXMLFileFullPath As String = ""
    ''' <summary>
    ''' Load only ever adds to this list. Nothing in this class clears it.
    ''' </summary>
    Public colNotes As New ArrayList()

    Private Const intMaxItemCount As Integer = 8

    '   Description:    Read XML file
    Public Sub Initialize()
        Try
            strXMLFileFullPath = CreateENAppDataPath() & "\" & strXMLFileName
            ' The file is read only on the first call. Later calls keep the rows in memory and
            ' only recompute the file path.
            If dsLinkNotes Is Nothing Then
                dsLinkNotes = New DataSet
                ' On first run an empty tblNotes is written with its schema, so the ReadXml below
                ' restores the column types. This lets dtmDate sort as a date rather than as text.
                If (System.IO.File.Exists(strXMLFileFullPath).Equals(False)) Then CreateMyXml()
                dsLinkNotes.ReadXml(strXMLFileFullPath, XmlReadMode.ReadSchema)
            End If

        Catch ex As System.Exception
            MsgBox("Error: " & ex.Message, MsgBoxStyle.Information, "clsLinkNotes.Initialize - " & g_AppTitle)
            ' If ReadXml fails, dsLinkNotes is reset to Nothing, so a later call reads the file
            ' again.
            dsLinkNotes = Nothing
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Loads into colNotes up to 8 notes linked to the mail's correspondent, newest link first. It
    ''' deletes a row when its note cannot be opened, lives outside the settings folder, cannot be
    ''' read, falls beyond the cap or is a duplicate. The store is then rewritten.
    ''' </summary>
    Public Function Load(ByVal oMail As MailItem) As Boolean
        ' ******************************************************************************************
        '   Description:    Loads all the Link Notes of a MailItem (the checking arguments)
        '                       regardless the Mail is a Sent or Received Mail
        '
        '   Return:         True if success, false otherwise
        '
        '   Parameters:     oMail - the MailItem to check with
        ' ******************************************************************************************

        Dim strEmailAddress As String = ""
        Dim lngRow As Long = 0
        Dim intCount As Integer = 0
        Dim oPst As PostItem = Nothing
        ' Records the stage reached, which is shown in the error message.
        Dim intStep As Integer = 0
        Dim oFolder As MAPIFolder = Nothing
        Dim strCurrOutlookFolder As String = ""
        Dim drFiltered() As DataRow
        Dim udtNote As Object

        Try
            intStep = 1
            If oMail Is Nothing Then Return False

            ' (Compare without Timestamp)
            '   SENT MAIL:      the email address is derived from the first recipient
            '   RECEIVED MAIL:  the email address is derived from the sender
            intStep = 2
            ' A received mail is matched on its sender. A sent mail is matched on its first
            ' recipient.
            If IsReceivedMail(oMail) Then
                strEmailAddress = SenderEmail(oMail, True)
            ElseIf IsSentMail(oMail) Then
                strEmailAddress = GetFirstRecipient(oMail)
            Else
                ' An item that is neither received nor sent is saved first, then matched like a
                ' sent mail.
                If oMail.Saved = False Then oMail.Save()
                strEmailAddress = GetFirstRecipient(oMail)
            End If

            intStep = 3
            ' Single quotes are doubled for the filter expression, so o'neil@x is sent as
            ' 'o''neil@x'. The descending date order means the cap keeps the newest links.
            drFiltered = dsLinkNotes.Tables("tblNotes").Select( _
                "strEmailAddress = '" & Replace(strEmailAddress, "'", "''") & "'", "dtmDate DESC")

            intStep = 4
            ' With no rows there is nothing to prune, but the store is still accepted and saved.
            If drFiltered.Length.Equals(0) Then
                intStep = 5
            Else
                ' Initialize the Folder variable so we can catch errors
                intStep = 6
                ' A failure to get the settings folder ends the load without pruning, so no rows
                ' are deleted.
                Try
                    oFolder = CreateProgSettingsFolder()
                    strCurrOutlookFolder = oFolder.EntryID
                Catch exc As System.Exception
                    Err.Clear()
                    oFolder = Nothing
                    strCurrOutlookFolder = ""
                    Return False
                End Try

                ' drFiltered is an array taken from Select, so removing table rows inside this
                ' loop does not shift its indices.
                For lngRow = drFiltered.GetLowerBound(0) To drFiltered.GetUpperBound(0)
                    Try
                        oPst = golApp.GetNamespace("MAPI").GetItemFromID(drFiltered(lngRow).Item("strNotesEID"))
                        ' Allow us to handle emailId moves.  If we can't find the Note, delete it from our list.
                    Catch exc As System.Exception
                        Err.Clear()
                        oPst = Nothing
                    End Try
                    If oPst Is Nothing Then
                        ' It's gone...
                        DeleteRecord(drFiltered(lngRow))
                    Else
                        ' It's still in Outlook, but is it in the same folder?
                        If oPst.Parent.EntryID.Equals(strCurrOutlookFolder) = False Then
                            ' It's in another folder
                            DeleteRecord(drFiltered(lngRow))
                        Else
                            ' Still in Outlook in the same folder

                            ' Create a NoteDetail object from the Link Note
                            Try
                                udtNote = New NoteDetail(drFiltered(lngRow).Item("strNotesEID"), oPst.Body.ToString(), _
                                    drFiltered(lngRow).Item("strNotesTopic"))
                            Catch exc As System.Exception
                                '   If fail, delete the dupplicated/unmatched Note from Link file
                                Err.Clear()
                                DeleteRecord(drFiltered(lngRow))
                                Continue For
                            End Try


                            ' cap the number of Notes retrieved from the datasource
                            If colNotes.Count = 0 Then
                                colNotes.Add(udtNote)
                                ' intCount counts only notes added in this call. After 8, every
                                ' later row for this address is deleted from the store. For
                                ' example, with 10 rows, rows 9 and 10 are removed.
                                intCount = intCount + 1

                            ElseIf intMaxItemCount.Equals(intCount) Then
                                ' intCount == 8
                                '   Delete all flagged Link Notes issued by the same Sender, to 8
                                '       i.e. exclude them from the added elements below
                                DeleteRecord(drFiltered(lngRow))

                            ElseIf colNotes.Contains(udtNote).Equals(False) Then
                                colNotes.Add(udtNote)
                                intCount = intCount + 1

                            Else
                                ' Duplicate Note, same EmailId but before it was changed.
                                DeleteRecord(drFiltered(lngRow))
                            End If
                        End If
                    End If
                    oPst = Nothing
                Next
                oFolder = Nothing
            End If

            ' (Rewrite the XML file with Notes matched the object)
            intStep = 7
            ' Rows.Remove already drops rows outright. This clears any other pending row states
            ' before writing.
            dsLinkNotes.Tables("tblNotes").AcceptChanges()

            ' (Finally Synchronize the Notes in the XML file)
            intStep = 8
            ' The result of Save is not checked. Load returns True even if the file was not
            ' written, leaving the pruning only in memory.
            Me.Save()

            Return True

        Catch ex As System.Exception
            ' intStep stays 6 for the whole row loop, so any error raised while pruning returns
            ' False without a message.
            If intStep.Equals(6) = False Then
                MsgBox("Error: " & Err.Number & ": " & Err.Description & "|" & intStep.ToString(), _
                    MsgBoxStyle.Information, "clsLinkNotes.Load - " & g_AppTitle)
            End If
            Err.Clear()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Links the note whose ID is stored on the mail to the sender and to each recipient. Returns
    ''' False when the mail has no note ID or the note cannot be opened.
    ''' </summary>
    Public Function Add(ByVal oMail As MailItem) As Boolean
        ' ******************************************************************************************
        '   Description:  Add new contact for matching of Notes
        '
        '   Return:       True if success, false otherwise
        '
        '   Parameters:   oMail - MailItem object of the valid Link Notes
        ' ******************************************************************************************

        Dim drAdd As DataRow
        Dim dtmTimestamp As Date
        Dim i As Integer = 0

        ' Create Variables
        Dim enRedemption As Object   'objEnRedemption.enSafeMailItem
        Dim pstSafe As PostItem
        Dim strSSPLENEID1 As String = ""
        Dim strNotesTopic As String = ""
        Dim strEmailAddress As String = ""
        Dim strNotesContent As String = ""
        Dim strENAppDataPath As String = ""
        Dim arrRecipientExEmails() As String

        Try
            ' create an instance of the safe mail item
            enRedemption = CreateObject("enRedemption.enSafeMailItem")
            enRedemption.Item = oMail

            ' Find Link Note
            strSSPLENEID1 = GetENProcessedItemProperty(oMail, "SSPLENEID1") & ""
            If Not strSSPLENEID1.Equals("") Then
                Try
                    pstSafe = CType(golApp.GetNamespace("MAPI").GetItemFromID(strSSPLENEID1), PostItem)
                Catch exc As System.Exception
                    Err.Clear()
                    pstSafe = Nothing
                End Try
            End If

            ' if Link Note is found --> Otherwise fail to attach to the record
            If pstSafe IsNot Nothing Then
                ' The timestamp is rounded down to the minute by formatting and parsing it back in
                ' the current culture, so 14:37:52 is stored as 14:37:00.
                dtmTimestamp = CType(Format(Now(), "dd-MMM-yyyy HH:mm"), Date)
                strNotesTopic = pstSafe.Subject.ToString
                strEmailAddress = SenderEmail(enRedemption, True)
                strNotesContent = pstSafe.Body.ToString()

                ' Copy the values one by one
                drAdd = dsLinkNotes.Tables("tblNotes").NewRow()
                drAdd.Item("dtmDate") = dtmTimestamp
                drAdd.Item("strNotesTopic") = strNotesTopic
                drAdd.Item("strEmailAddress") = strEmailAddress
                drAdd.Item("strNotesEID") = strSSPLENEID1
                drAdd.Item("strNotesContent") = strNotesContent
                AddRecord(drAdd)

                ' Add LinkedNotes records for all the replyall addressees as well
                '   as the main addressee, so that the Notes are found
                '       when ReplyAll is used
                arrRecipientExEmails = AllRecipientsGet(oMail)
                ' Only elements 1 to UBound are read, and element 0 is skipped. If the array is
                ' Nothing, UBound throws. Add then returns False with the sender row already in
                ' memory but not written.
                For i = 1 To UBound(arrRecipientExEmails)
                    strEmailAddress = arrRecipientExEmails(i) & ""
                    If strEmailAddress.Equals("").Equals(False) Then
                        drAdd = dsLinkNotes.Tables("tblNotes").NewRow()
                        drAdd.Item("dtmDate") = dtmTimestamp
                        drAdd.Item("strNotesTopic") = strNotesTopic
                        drAdd.Item("strEmailAddress") = strEmailAddress
                        drAdd.Item("strNotesEID") = strSSPLENEID1
                        drAdd.Item("strNotesContent") = strNotesContent
                        AddRecord(drAdd)
                    End If
                Next

                ' Saving only happens after all rows are added, so the file gets either the whole
                ' set or nothing from this call.
                dsLinkNotes.AcceptChanges()
                Save()
                Add = True

            Else
                Add = False
            End If

        Catch ex As System.Exception
            Err.Clear()
            Add = False
        End Try

        ' Runs on both the success and failure paths.
        enRedemption = Nothing
        pstSafe = Nothing
        drAdd = Nothing
    End Function

    ''' <summary>
    ''' Rewrites the whole DataSet, including its schema. Errors are swallowed and the function
    ''' returns False.
    ''' </summary>
    Private Function Save() As Boolean
        Try
            dsLinkNotes.WriteXml(strXMLFileFullPath, XmlWriteMode.WriteSchema)
            Save = True
        Catch ex As System.Exception
            Err.Clear()
            Save = False
        End Try

    End Function

    ''' <summary>
    ''' The column names and types must match those read in Load and written in Add. If this write
    ''' fails, the ReadXml in Initialize raises the error.
    ''' </summary>
    Private Function CreateMyXml() As Boolean
        Try

            Dim ds As New DataSet()
            Dim table As New DataTable("tblNotes")
            table.Columns.Add("dtmDate", System.Type.GetType("System.DateTime"))
            table.Columns.Add("strNotesTopic", System.Type.GetType("System.String"))
            table.Columns.Add("strEmailAddress", System.Type.GetType("System.String"))
            table.Columns.Add("strNotesContent", System.Type.GetType("System.String"))
            table.Columns.Add("strNotesEID", System.Type.GetType("System.String"))
            ds.Tables.Add(table)
            ds.Tables("tblNotes").WriteXml(strXMLFileFullPath, XmlWriteMode.WriteSchema)
            table = Nothing
            ds = Nothing
            CreateMyXml = True

        Catch ex As System.Exception
            Err.Clear()
            CreateMyXml = False
        End Try
    End Function

    ''' <summary>
    ''' Returns "" if the folder cannot be found or created.
    ''' </summary>
    Private Function CreateENAppDataPath() As String
        Dim strENAppDataPath As String = ""
        Dim strReturn As String = ""
        Try
            strENAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ""
            ' Avoids a doubled backslash when the base path already ends in one.
            If strENAppDataPath.EndsWith("\") Then
                strENAppDataPath = strENAppDataPath & "Veldebex Settings\EmailNotes"
            Else
                strENAppDataPath = strENAppDataPath & "\Veldebex Settings\EmailNotes"
            End If

            If Not System.IO.Directory.Exists(strENAppDataPath) Then
                System.IO.Directory.CreateDirectory(strENAppDataPath)
            End If
            strReturn = strENAppDataPath

        Catch ex As System.Exception
            Err.Clear()
            strReturn = ""
        End Try
        Return strReturn
    End Function

    Private Function WriteToFile(ByVal strFile As String, ByVal strContent As String) As Boolean
        Try
            Dim objWriter As New System.IO.StreamWriter(strFile)
            objWriter.Write(strContent)
            objWriter.Close()
            Return True
        Catch ex As System.Exception
            MsgBox("Error occurred while writing to xml file." & vbNewLine & "Error: " & ex.Message, MsgBoxStyle.Information, "clsLinkNotes.WriteToFile - " & g_AppTitle)
            Err.Clear()
            Return False
        End Try

    End Function

    Private Function CreateXML() As String
        Dim strReturn As String = ""
        Try
            strReturn = "<xml xmlns:s='uuid:BDC6E3F0-6DA3-11d1-A2A3-00AA00C14882'" & vbNewLine & "xmlns:dt='uuid:C2F41010-65B3-11d1-A29F-00AA00C14882'" & vbNewLine & "xmlns:rs='urn:schemas-microsoft-com:rowset'" & vbNewLine & "xmlns:z='#RowsetSchema'>" & vbNewLine & "<s:Schema id='RowsetSchema'>" & vbNewLine & "<s:ElementType name='row' content='eltOnly' rs:updatable='true'>" & vbNewLine & "<s:AttributeType name='dtmDate' rs:number='1' rs:nullable='true' rs:maydefer='true' rs:write='true' rs:basetable='tblNotes' rs:basecolumn='dtmDate'>" & vbNewLine & "<s:datatype dt:type='dateTime' rs:dbtype='variantdate' dt:maxLength='16' rs:fixedlength='true'/>" & vbNewLine & "</s:AttributeType>" & vbNewLine & "<s:AttributeType name='strEmailAddress' rs:number='3' rs:nullable='true' rs:maydefer='true' rs:write='true' rs:basetable='tblNotes' rs:basecolumn='strEmailAddress'>" & vbNewLine & "<s:datatype dt:type='string' dt:maxLength='255'/>" & vbNewLine & "</s:AttributeType>" & vbNewLine & "<s:AttributeType name='strNotesContent' rs:number='5' rs:nullable='true' rs:maydefer='true' rs:write='true' rs:basetable='tblNotes' rs:basecolumn='strNotesContent'>" & vbNewLine & "<s:datatype dt:type='string' dt:maxLength='536870910' rs:long='true'/>" & vbNewLine & "</s:AttributeType>" & vbNewLine & "<s:AttributeType name='strNotesEID' rs:number='4' rs:nullable='true' rs:maydefer='true' rs:write='true' rs:basetable='tblNotes' rs:basecolumn='strNotesEID'>" & vbNewLine & "<s:datatype dt:type='string' dt:maxLength='255'/>" & vbNewLine & "</s:AttributeType>" & vbNewLine & "<s:AttributeType name='strNotesTopic' rs:number='2' rs:nullable='true' rs:maydefer='true' rs:write='true' rs:basetable='tblNotes' rs:basecolumn='strNotesTopic'>" & vbNewLine & "<s:datatype dt:type='string' dt:maxLength='255'/>" & vbNewLine & "</s:AttributeType>" & vbNewLine & "<s:extends type='rs:rowbase'/>" & vbNewLine & "</s:ElementType>" & vbNewLine & "</s:Schema>" & vbNewLine & "<rs:data>" & vbNewLine & "</rs:data>" & vbNewLine & "</xml>"
        Catch ex As System.Exception
            Err.Clear()
            strReturn = ""
        End Try

        Return strReturn
    End Function


    ''' <summary>
    ''' Rows.Remove takes the row out of the table rather than marking it Deleted, so it is gone
    ''' from the next written file.
    ''' </summary>
    Private Sub DeleteRecord(ByVal drFiltered As DataRow)
        dsLinkNotes.Tables("tblNotes").Rows.Remove(drFiltered)
    End Sub

    Private Function AddRecord(ByVal drToAdd As DataRow) As Integer
        Dim intError As Integer
        dsLinkNotes.Tables("tblNotes").Rows.Add(drToAdd)

        Return intError
    End Function

End Class
