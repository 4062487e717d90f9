Option Compare Text

Imports Outlook = Microsoft.Office.Interop.Outlook

Module basEmailNotes

    Enum ClickedFrom
        Inspector
        Explorer
    End Enum

    Public Sub EmailNotesButtonClicked(ByVal clicked As ClickedFrom, Optional ByVal blnwordEditor As Boolean = False)
        Dim olemail2007 As Object
        Dim objItem As Object
        Dim tmpMapiFolder As Outlook.MAPIFolder

        basError.logLineAdd("EmailNotesButtonClicked", 0)

        On Error GoTo EmailNotesButtonClicked_Err

        tmpMapiFolder = CreateEmailNotesFolder()

        basEmailNotes.AddUserPropertyToFolder("SSPLENEID1", tmpMapiFolder.EntryID.ToString)

        '================================

        If clicked = ClickedFrom.Explorer Then
            If basGlobals.golApp.ActiveExplorer().Selection.Count > 0 Then
                objItem = basGlobals.golApp.ActiveExplorer().Selection.Item(1)
            Else
                If basGlobals.golApp.ActiveExplorer().Selection.Count = 0 Then GoTo EmailNotesButtonClicked_Err
            End If
        ElseIf clicked = ClickedFrom.Inspector Then
            objItem = basGlobals.golApp.ActiveInspector().CurrentItem
            ' If the user is currently editing an email or appointment, do a save first.
            objItem.Save()
        End If

        ' If the current item is encrypted, it simply is not accessible.
        ' Exchange and Outlook never decrypts the body/properties of
        ' an encrypted item, except if you make a reply, a forward or
        ' for replication.
        If basGlobals.IsEncryptedEmail(objItem) = False Then

            'Need this user property added to a folder. This is to enable us to move new notes into specific folders.
            'This will be used to detect the EN4OutlookFolder where new notes will be created.
            '================================

            Dim strFldrEID As String = objItem.Parent.EntryID.ToString
            If basGlobals.g_OutlookVersion >= 14 Then
                If objItem.Parent.Store.ExchangeStoreType = Outlook.OlExchangeStoreType.olExchangePublicFolder Then
                    'entry to public folder
                Else
                    'entry to either primary mailbox folder or secondary mailbox folder
                    AddUserPropertyToFolder("EmailNotes", strFldrEID)
                End If
            Else
                'entry to either primary mailbox folder or secondary mailbox folder
                AddUserPropertyToFolder("EmailNotes", strFldrEID)
            End If

            If clicked = ClickedFrom.Explorer Then 'from explorer
                OpenNoteForm(ClickedFrom.Explorer)
            ElseIf clicked = ClickedFrom.Inspector Then
                OpenNoteForm(ClickedFrom.Inspector)

                If basGlobals.g_OutlookVersion < 12 Then
                    Dim objInspectorWrapper As New clsInspWrap
                    If golApp.ActiveInspector.IsWordMail Then 'from inspector
                        objInspectorWrapper.SetENButtonCaptionInWordEditor(golApp.ActiveInspector)
                    End If
                End If

            End If
        Else ' is encrypted email
            MsgBox("The details of this message cannot be accessed. The most likely reason for this is that the e-mail is encrypted." & vbNewLine & vbNewLine & "You will need to open the e-mail to use this functionality.", vbInformation)
        End If

EmailNotesButtonClicked_Exit:
        On Error GoTo 0

        objItem = Nothing
        olemail2007 = Nothing
        tmpMapiFolder = Nothing
        tmpMapiFolder = Nothing

        Exit Sub
EmailNotesButtonClicked_Err:

        If Err.Description = "You do not have sufficient permission to perform this operation on this object.  See the folder contact or your system administrator." Then
            Err.Clear()
            MsgBox("EmailNotes cannot add a note to this email." & vbNewLine & vbNewLine &
                "Please verify if you have sufficient permission to the selected email.", vbInformation, "Email Access - " & g_AppTitle)
        Else
            MsgBox("You can only use this tool from e-mails." & vbNewLine & vbNewLine &
                "Please select one or more e-mails first.", vbInformation, "EmailNotes Usage - " & g_AppTitle)
            Err.Clear()

        End If
        GoTo EmailNotesButtonClicked_Exit
    End Sub

    ''' <summary>
    ''' This is used to open Email Notes form, containing its components
    ''' </summary>
    ''' <param name="clicked">Tells whether the open form was initiated Inspector or from Explorer</param>
    ''' <remarks></remarks>
    Public Sub OpenNoteForm(ByVal clicked As ClickedFrom)
        Dim objEN As clsEmailNotes
        Dim blnConfirmSuccess As Boolean, blnIsStorePublic As Boolean, blnProceedCheckNote As Boolean
        Dim oMailItem As Object
        Dim objParentStore As Object
        Dim objParentFolder As Object

        basError.logLineAdd("openNoteForm", 0)

        Dim frmNote As New frmEmailNote

        On Error GoTo openNoteForm_Error

        blnProceedCheckNote = False
        blnIsStorePublic = False

        If clicked = ClickedFrom.Inspector Then 'from inspector
            oMailItem = basGlobals.golApp.ActiveInspector.CurrentItem
        ElseIf clicked = ClickedFrom.Explorer Then
            If basGlobals.golApp.ActiveExplorer().Selection.Count > 0 Then
                oMailItem = golApp.ActiveExplorer().Selection.Item(1)
            End If
        End If

        If IsSelectedItemEmail(oMailItem) Then
            'if item is email

            On Error GoTo openNoteForm_Error
            oMailItem.Save()

            Application.DoEvents()
            objEN = New clsEmailNotes
            objEN.Find(oMailItem, False, False, "")

            If objEN.Found = False And NoteExists(clicked, Nothing) = False Then 'no note linked
                blnConfirmSuccess = True
            ElseIf objEN.Found Then 'note found
                blnConfirmSuccess = True
            Else
                blnConfirmSuccess = False
            End If

            If blnConfirmSuccess Then
                frmNote.selEmailItem = oMailItem
                frmNote.EmailNotesClass = objEN
                frmNote.ShowDialog()

            Else 'this condition should never be reached
                If IsReceivedMail(oMailItem) Or IsSentMail(oMailItem) Then
                    objParentStore = oMailItem.Parent
                    objParentFolder = basGlobals.golApp.GetNamespace("MAPI").GetFolderFromID(objParentStore.EntryID.ToString, objParentStore.StoreID.ToString)

                    If DetectPublic(GetFolderPath(objParentFolder)) Then
                        blnIsStorePublic = True
                    Else
                        blnIsStorePublic = False
                    End If
                End If

                If blnIsStorePublic Then

                    blnProceedCheckNote = True
                Else
                    Select Case MsgBox("Existing Note for Selected Email cannot be found." & vbNewLine _
                    & vbNewLine & "Do you want to clear link and open a Blank Note?", vbYesNo + vbQuestion _
                    + vbMsgBoxSetForeground, "Note Cannot be found - " & g_AppTitle)
                        Case vbYes
                            objEN.RemoveLinkToNote()
                            blnProceedCheckNote = True
                        Case vbNo
                            blnProceedCheckNote = False
                    End Select
                End If

                If blnProceedCheckNote Then
                    frmNote.selEmailItem = oMailItem
                    frmNote.EmailNotesClass = objEN
                    frmNote.ShowDialog()
                End If

            End If
        Else
            MsgBox("Email Notes can only be used to add notes to Emails!", vbInformation, "Email Notes Usage - " & g_AppTitle)
        End If

OpenNoteForm_Exit:
        frmNote.Dispose()
        frmNote = Nothing
        objEN = Nothing
        oMailItem = Nothing
        objParentStore = Nothing
        objParentFolder = Nothing

        On Error GoTo 0

        Exit Sub

openNoteForm_Error:
        basError.logLineAdd("openNoteForm_Error", 10000)
        Select Case Err.Number
            Case Else
                If Err.Description = "You do not have sufficient permission to perform this operation on this object.  See the folder contact or your system administrator." Then
                    Err.Clear()
                    MsgBox("EmailNotes cannot add a note to this email." & vbNewLine & vbNewLine &
                        "Please verify if you have sufficient permission to the selected email.", vbInformation, "Email Access - " & g_AppTitle)
                Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.openNoteForm - " & g_AppTitle)
                End If
        End Select

        Resume OpenNoteForm_Exit
    End Sub

    ''' <summary>
    ''' This is used to check for EntryID saved at UserProperty of Email to know if any
    ''' linked note exists
    ''' </summary>
    ''' <returns>True if a note is linked to the email</returns>
    ''' <remarks></remarks>
    Public Function NoteExists(ByVal clicked As ClickedFrom, Optional ByVal objMail2007 As Object = Nothing) As Boolean
        Dim objEmail As Object
        Dim strNoteEID As String

        basError.logLineAdd("NoteExists", 0)

        On Error GoTo NoteExists_Error

        If clicked = ClickedFrom.Inspector Then  'inspector
            If objMail2007 Is Nothing Then
                objEmail = golApp.ActiveInspector.CurrentItem
            Else
                objEmail = objMail2007
            End If
        ElseIf clicked = ClickedFrom.Explorer Then
            'explorer
            If golApp.ActiveExplorer().Selection.Count > 0 Then
                objEmail = golApp.ActiveExplorer().Selection.Item(1)
            Else
                NoteExists = False
                GoTo NoteExists_Exit
            End If
        End If

        If basEmailNotes.IsSelectedItemEmail(objEmail) Then 'is email

            strNoteEID = basEmailNotes.GetENProcessedItemProperty(objEmail, "SSPLENEID1")
            If strNoteEID = "" Then
                NoteExists = False
            Else
                NoteExists = True
            End If
        Else
            NoteExists = False
        End If

NoteExists_Exit:
        objEmail = Nothing

        On Error GoTo 0

        Exit Function

NoteExists_Error:

        basError.logLineAdd("NoteExists_Error: Err.Number: " & CStr(Err.Number) & " Err.Description: " & Err.Description, 10000)

        Select Case Err.Number
            Case 430, 13, 459
                'Class doesn't support Automation
                'Cast is not allowed (device error)
                'This method requires the Microsoft Forms or similar library to be referenced set.  - "objDataObject.Clear" line
            Case Else
                If Err.Description = "The operation failed." Then
                    '  504

                ElseIf Err.Description = "The Explorer has been closed and cannot be used for further operations. Review your code and restart Outlook." Then
                    'occurs when in the middle of offline mode, user changed to online mode

                ElseIf InStr(Err.Description, "Der Explorer wurde geschlossen und kann") = 0 AndAlso _
                InStr(Err.Description, "votre code et") = 0 AndAlso _
                InStr(Err.Description, "O Explorer foi fechado e") = 0 Then
                    'German, French and Portuguese Outlook report the closed Explorer in their own language, e.g.
                    '"Der Explorer wurde geschlossen und kann für weitere Vorgänge nicht verwendet werden. Validieren Sie Ihren Code und starten Sie Outlook neu."
                    '"O Explorer foi fechado e não pode ser usado em mais operações. Verifique o seu código e reinicie o Outlook."
                    'occurs when in the middle of offline mode, user changed to online mode

                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.NoteExists - " & g_AppTitle)
                Else
                End If
        End Select

        Err.Clear()

        NoteExists = False

        Resume NoteExists_Exit

    End Function

    Public Function IsSelectedItemEmail(ByVal selectedItem As Object) As Boolean
        basError.logLineAdd("IsSelectedItemEmail", 0)

        On Error GoTo IsSelectedItemEmail_Error

        Select Case CInt(selectedItem.Class)
            Case Outlook.OlObjectClass.olMail
                IsSelectedItemEmail = True
            Case Else
                IsSelectedItemEmail = False
        End Select

IsSelectedItemEmail_Exit:

        On Error GoTo 0

        Exit Function

IsSelectedItemEmail_Error:

        basError.logLineAdd("IsSelectedItemEmail_Error", 10000)

        Select Case Err.Number
            Case -2147221238
                'Attempted to read or write protected memory. This is often an indication that other memory is corrupt.
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.IsSelectedItemEmail - " & g_AppTitle)
        End Select

        IsSelectedItemEmail = False

        Resume IsSelectedItemEmail_Exit
    End Function

    ''' <summary>
    ''' Create Notes Folder inside the Outlook folder list
    ''' By default this would create "EmailNote" folder inside the settings folder of your Mailbox
    ''' </summary>
    ''' <returns>The 'EN4O folder' as a MAPIFolder</returns>
    ''' <remarks></remarks>
    Public Function CreateEmailNotesFolder() As Outlook.MAPIFolder

        Dim clsEmailNotesResp As Boolean, blnProceed As Boolean
        Dim tmpFolEN As Outlook.MAPIFolder
        Dim tmpSubFolder As Outlook.MAPIFolder
        Dim strEmailNotes As String
        Dim strEN4OutlookFolder As String
        Dim dfltParentFolder As Outlook.MAPIFolder

        basError.logLineAdd("CreateEmailNotesDataFolder", 0)

        strEmailNotes = "Veldebex Settings"
        strEN4OutlookFolder = "EmailNote"
        tmpFolEN = Nothing

        On Error Resume Next

        If basGlobals.golApp Is Nothing Then
            basGlobals.golApp = CreateObject("Outlook.Application")
            If Err.Number Then Err.Clear()
        End If

        tmpFolEN = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(strEmailNotes).Folders(strEN4OutlookFolder)

        If Err.Number = 0 AndAlso Not tmpFolEN Is Nothing Then
            'if   'Veldebex Settings\EmailNote   exists
            CreateEmailNotesFolder = tmpFolEN
            GoTo CreateEmailNotesDataFolder_Exit
        End If

        Err.Clear()

        On Error Resume Next

        'check "zz_Veldebex_OutlookTemplate_Settings" folder
        tmpFolEN = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders("zz_Veldebex_OutlookTemplate_Settings")

        If Err.Number = 0 AndAlso Not tmpFolEN Is Nothing Then
            'if   'zz_Veldebex_OutlookTemplate_Settings   exists
            CreateEmailNotesFolder = tmpFolEN
            GoTo CreateEmailNotesDataFolder_Exit
        End If

        Err.Clear()

        On Error Resume Next

        'check "Veldebex Settings" folder to add "EmailNote" as subfolder
        tmpFolEN = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(strEmailNotes)

        If Err.Number = 0 Then

            On Error GoTo 0

            'if   'Veldebex Settings   exists
            clsEmailNotesResp = True
            dfltParentFolder = tmpFolEN
            tmpFolEN = Nothing

            On Error Resume Next

            tmpFolEN = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders(strEmailNotes).Folders(strEN4OutlookFolder)

            If Err.Number = 0 Then

                On Error GoTo 0

                blnProceed = True

                If Not tmpFolEN Is Nothing Then
                    CreateEmailNotesFolder = tmpFolEN
                    GoTo CreateEmailNotesDataFolder_Exit
                End If

                On Error GoTo 0
            End If

            blnProceed = False
        Else
            clsEmailNotesResp = False
        End If

        If blnProceed = False Then

            If clsEmailNotesResp = False Then
                'create 'Veldebex Settings'
                dfltParentFolder = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add(strEmailNotes & "") 'create new folder
            End If

            On Error Resume Next

            'create 'EmailNote' inside the settings folder
            tmpSubFolder = dfltParentFolder.Folders.Add(strEN4OutlookFolder & "", Type.Missing)

            If Err.Number = 0 Then
                On Error GoTo 0

                If Not tmpSubFolder Is Nothing Then
                    CreateEmailNotesFolder = tmpSubFolder
                    GoTo CreateEmailNotesDataFolder_Exit
                End If
            End If

        End If

        If dfltParentFolder Is Nothing Then 'if the settings folder does not exist yet then create this folder
            'create zz_Veldebex_OutlookTemplate_Settings
            dfltParentFolder = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add("zz_Veldebex_OutlookTemplate_Settings") 'create new folder

        ElseIf dfltParentFolder.Folders.Count < 1 And dfltParentFolder.Items.Count < 1 Then
            'if the folder is empty, then rename
            dfltParentFolder.Name = "zz_Veldebex_OutlookTemplate_Settings"
        Else
            'create zz_Veldebex_OutlookTemplate_Settings
            dfltParentFolder = basGlobals.golApp.GetNamespace("MAPI").GetDefaultFolder(Outlook.OlDefaultFolders.olFolderInbox).Parent.Folders.Add("zz_Veldebex_OutlookTemplate_Settings") 'create new folder
        End If

        CreateEmailNotesFolder = dfltParentFolder

CreateEmailNotesDataFolder_Exit:
        tmpFolEN = Nothing
        dfltParentFolder = Nothing

        Exit Function

    End Function

    Public Function CreateSubLevelFolder(ByVal oParentFolder As Outlook.MAPIFolder, ByVal strSubFolderName As String) As Outlook.MAPIFolder
        Dim tmpFolder As Outlook.MAPIFolder

        On Error GoTo CreateSubLevelFolder_Err

        tmpFolder = Nothing
        tmpFolder = oParentFolder.Folders.Add(strSubFolderName, Type.Missing)

CreateSubLevelFolder_Exit:
        CreateSubLevelFolder = tmpFolder
        tmpFolder = Nothing

        Exit Function

CreateSubLevelFolder_Err:
        tmpFolder = Nothing
        Resume CreateSubLevelFolder_Exit
    End Function

    ''' <summary>
    ''' Adds custom property to any Outlook MailItem. This works on secondary mailboxes
    ''' </summary>
    ''' <param name="oMail">Outlook Item Object</param>
    ''' <param name="propertyName">User Property - Name of the property</param>
    ''' <param name="propertyValue">User Property - Value of the property</param>
    ''' <param name="blnSaveItem">Boolean if immediately saving the value is required</param>
    ''' <remarks>None</remarks>
    Public Sub AddENProcessedUserProperties(ByVal oMail As Object, _
                                            ByVal propertyName As String, _
                                            ByVal propertyValue As String, _
                                            Optional ByVal blnSaveItem As Boolean = True)
        Dim oRdoMailItem As Object
        Dim tmpRdoItem As Outlook.MailItem = Nothing
        Dim blnIsEncryptedItem As Boolean = False

        Dim oProperty As Object

        Try
            basError.logLineAdd("basEmailNotes_AddENProcessedUserProperties", 0)

            Try
                If oMail.Class = Outlook.OlObjectClass.olMail Then
                    If blnSaveItem = True Then
                        blnIsEncryptedItem = True
                    End If
                End If
            Catch ex As Exception
                Err.Clear()
            End Try

            If Not (IsSentMail(oMail) Or IsReceivedMail(oMail)) = True Then
                If blnSaveItem = False Then
                    Call OLDAddENProcessedUserProperties(oMail, propertyName, propertyValue, blnSaveItem)
                    Exit Sub
                End If
            End If
            If blnSaveItem = True Then
                If blnIsEncryptedItem = True Then
                    If gRDOSession Is Nothing Then

                        gRDOSession = CreateObject("enRedemption.enRDOSession")
                        Call InitializeRDOSession()

                    End If

                    'add user property in item
                    oRdoMailItem = gRDOSession.GetRDOObjectFromOutlookObject(oMail, False)
                    oProperty = oRdoMailItem.UserProperties.Add(propertyName, Outlook.OlUserPropertyType.olText)
                    oProperty.Value = propertyValue
                    oProperty.Printable = False

                    oRdoMailItem.Save()

                    oRdoMailItem = Nothing

                    tmpRdoItem = golApp.GetNamespace("MAPI").GetItemFromID(oMail.EntryID & "")
                    tmpRdoItem.Save()

                Else
                    Call OLDAddENProcessedUserProperties(oMail, propertyName, propertyValue, blnSaveItem)
                End If

            Else
                Call OLDAddENProcessedUserProperties(oMail, propertyName, propertyValue, blnSaveItem)
            End If

        Catch
            Err.Clear()
            Call OLDAddENProcessedUserProperties(oMail, propertyName, propertyValue, blnSaveItem)
        Finally
            oRdoMailItem = Nothing
            oProperty = Nothing
            tmpRdoItem = Nothing
            GC.Collect()
        End Try

    End Sub

    Public Sub OLDAddENProcessedUserProperties(ByVal oMail As Object, _
                                            ByVal propertyName As String, _
                                            ByVal propertyValue As String, _
                                            Optional ByVal blnSaveItem As Boolean = True)
        Dim oRdoMailItem As Object
        Dim tmpRdoItem1 As Object

        Dim oProperty As Object

        basError.logLineAdd("basEmailNotes_OLDAddENProcessedUserProperties", 0)

        On Error Resume Next

        If oMail.Class = Outlook.OlObjectClass.olMail Then
            oRdoMailItem = CreateObject("enRedemption.enSafeMailItem")
        ElseIf oMail.Class = Outlook.OlObjectClass.olPost Then
            oRdoMailItem = CreateObject("enRedemption.enSafePostItem")
        End If

        If Not oMail.Parent.StoreID.ToString & "" = "" Then
            tmpRdoItem1 = gRDOSession.GetMessageFromID(oMail.EntryID.ToString, oMail.Parent.StoreID.ToString)
            oRdoMailItem.Item = tmpRdoItem1
        Else ' for restarting outlook while minimized restarts the whole process and give an error
            tmpRdoItem1 = gRDOSession.GetMessageFromID(oMail.EntryID.ToString)
            oRdoMailItem.Item = tmpRdoItem1
        End If


        If (oMail.Parent <> "EmailNote") And (Not (IsSentMail(oMail) Or IsReceivedMail(oMail))) Then
            'add user property in item, only if the item is not a sent or received email

            On Error GoTo OLDAddENProcessedUserProperties_Err

            'add user property in item
            oRdoMailItem.Item = oMail
            oProperty = oRdoMailItem.Item.UserProperties.Add(propertyName, Outlook.OlUserPropertyType.olText)
            oProperty.Value = propertyValue
            oProperty.Printable = False

            If blnSaveItem = True Then
                oRdoMailItem.Save()
            End If

            GoTo OLDAddENProcessedUserProperties_Exit
        End If

        On Error GoTo OLDAddENProcessedUserProperties_Err

        'add user property in item
        oProperty = oRdoMailItem.UserProperties.Add(propertyName, Outlook.OlUserPropertyType.olText)

OLDAddENProcessedUserProperties_Err:
        If Err.Number = 438 Or Err.Description = "Object doesn't support this property or method" Then
            Err.Clear()

            'add user property in item
            oProperty = oMail.UserProperties.Add(propertyName, Outlook.OlUserPropertyType.olText)
            oProperty.Value = propertyValue

            Err.Clear()

            If blnSaveItem = True Then
                oMail.Save()
            End If
        Else
            'add user property in item
            oProperty.Value = propertyValue
            oProperty.Printable = False

            If blnSaveItem = True Then
                oRdoMailItem.Save()
            End If

            Err.Clear()

        End If

OLDAddENProcessedUserProperties_Exit:
        On Error Resume Next

        Err.Clear()
        tmpRdoItem1 = Nothing
        oRdoMailItem = Nothing
        oProperty = Nothing
        RedemptionCleanup()

        ' deallocate COM references to Outlook objects
        GC.Collect()
        Exit Sub

    End Sub

    Public Function DeleteENProcessedUserProperties(ByVal oMail As Object, _
                                        ByVal propertyName As String, _
                                        Optional ByVal blnSaveItem As Boolean = True) As Boolean
        'for deleting custom properties

        Dim blnResult As Boolean
        Dim blnIsRunRDO As Boolean
        Dim oProperty As Object
        Dim oRdoMailItem As Object

        basError.logLineAdd("basEmailNotes_DeleteENProcessedUserProperties", 0)

        On Error Resume Next

        DeleteENProcessedUserProperties = False

        blnIsRunRDO = False
        If oMail.Class = Outlook.OlObjectClass.olMail Then
            oRdoMailItem = CreateObject("enRedemption.enSafeMailItem")
        ElseIf oMail.Class = Outlook.OlObjectClass.olPost Then
            oRdoMailItem = CreateObject("enRedemption.enSafePostItem")
        End If

        If Not oMail.Parent.StoreID.ToString & "" = "" Then
            Dim tmpRdoItem1 As Object
            tmpRdoItem1 = gRDOSession.GetMessageFromID(oMail.EntryID.ToString, oMail.Parent.StoreID.ToString)
            oRdoMailItem = tmpRdoItem1

        Else ' for restarting outlook while minimized restarts the whole process and give an error
            Dim tmpRdoItem1 As Object
            tmpRdoItem1 = gRDOSession.GetMessageFromID(oMail.EntryID.ToString)
            oRdoMailItem = tmpRdoItem1
        End If

        On Error GoTo DeleteENProcessedUserProperties_Err
        On Error Resume Next

        oProperty = oRdoMailItem.UserProperties(propertyName)

        If Err.Number = 438 And Err.Description = "Object doesn't support this property or method" Then

            blnIsRunRDO = True

            Err.Clear()

            oProperty = oMail.UserProperties(propertyName)

        End If

        If oProperty Is Nothing Then

            blnIsRunRDO = True

            oProperty = oMail.UserProperties(propertyName)
        End If

        If Not oProperty Is Nothing Then

            'this property to be deleted exists

            'delete user property in item
            oProperty.Delete()

            If oMail.UserProperties.Count > 0 Then
                'bug in webdav calendar

                oProperty = oMail.UserProperties(propertyName)

                If Not oProperty Is Nothing Then

                    'this property to be deleted exists

                    'delete user property in oMail item
                    oProperty.Delete()

                    If blnSaveItem = True Then
                        oMail.Save()
                    End If

                End If 'not oProperty is nothing
            End If 'property count greater than zero

            If blnIsRunRDO = True Then 'meaning user property has been deleted in oMail object itself

                If blnSaveItem = True Then
                    oMail.Save() 'save oMail object since user property has been deleted in oMail object itself
                End If

            Else 'meaning user property has been deleted in oRdoMailItem which was derived from oMail object

                If blnSaveItem = True Then
                    oRdoMailItem.Save()
                End If

            End If

            blnResult = True

        End If

DeleteENProcessedUserProperties_Exit:
        oProperty = Nothing
        oRdoMailItem = Nothing
        DeleteENProcessedUserProperties = blnResult

        Exit Function

DeleteENProcessedUserProperties_Err:

        Select Case Err.Number
            Case Else
                MsgBox("Error " & Err.Number & ": " & Err.Description, vbCritical + vbOKOnly, "basEmailNotes_DeleteENProcessedUserProperties - " & g_AppTitle)
        End Select
        Err.Clear()
        blnResult = False
        GoTo DeleteENProcessedUserProperties_Exit

    End Function

    ''' <summary>
    ''' Gets Value of a property
    ''' </summary>
    ''' <param name="oMail">Mail Object</param>
    ''' <param name="strPropertyName">Property Name</param>
    ''' <returns>Value of the Property to return</returns>
    ''' <remarks></remarks>
    Public Function GetENProcessedItemProperty(ByVal oMail As Object, _
                                               ByVal strPropertyName As String) As String

        basError.logLineAdd("GetQFProcessedItemProperty", 0)

        On Error Resume Next

        Dim oProperty As Object
        Dim oRdoSafeMailItem As Object

        If oMail.Class = Outlook.OlObjectClass.olMail Then
            oRdoSafeMailItem = CreateObject("enRedemption.enSafeMailItem")
        ElseIf oMail.Class = Outlook.OlObjectClass.olPost Then
            oRdoSafeMailItem = CreateObject("enRedemption.enSafePostItem")
        End If

        If Not oMail.Parent.StoreID.ToString & "" = "" Then
            oRdoSafeMailItem = gRDOSession.GetMessageFromID(oMail.EntryID.ToString, oMail.Parent.StoreID.ToString)
        Else
            oRdoSafeMailItem = gRDOSession.GetMessageFromID(oMail.EntryID.ToString)
        End If

        If (oMail.Parent <> "EmailNote") And (Not (IsSentMail(oMail) Or IsReceivedMail(oMail))) Then
            oRdoSafeMailItem.Item = oMail
        End If

        On Error Resume Next

        oProperty = oRdoSafeMailItem.UserProperties(strPropertyName & "")

        If Err.Number = 438 And Err.Description = "Object doesn't support this property or method" Then
            Err.Clear()

            oProperty = oMail.UserProperties(strPropertyName)
        End If

        If oProperty Is Nothing Then
            'Property Null
            oProperty = oMail.UserProperties(strPropertyName)

        End If

        If oProperty Is Nothing Then
            'Property Null

            Dim oTemp As String

            If g_OutlookVersion > 11 Then
                ' Read the named property through the PropertyAccessor (Outlook 2007 or higher)

                On Error Resume Next

                oTemp = oMail.PropertyAccessor.GetProperty("http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/" & strPropertyName)
                If Err.Number Then
                    Err.Clear()
                    GetENProcessedItemProperty = ""
                Else

                    If oTemp <> "" Then
                        GetENProcessedItemProperty = oTemp
                    Else
                        GetENProcessedItemProperty = ""
                    End If
                End If
            Else
                GetENProcessedItemProperty = ""
            End If

        Else
            'Property Not Null
            GetENProcessedItemProperty = oProperty.Value & ""
        End If

GetENProcessedItemProperty_Exit:
        On Error GoTo 0
        oProperty = Nothing
        oRdoSafeMailItem = Nothing
        RedemptionCleanup()

        Exit Function

    End Function

    Public Sub RespondUsingNotes(ByVal oMail As Outlook.MailItem, ByVal intRespond As Integer)
        'Reply, reply to all or forward the email with its note attached as a text file
        Dim clsNote As clsEmailNotes
        Dim strENNotesEID As String
        Dim strNote As String
        Dim strFileFound As String
        Dim rtfNewMail As Outlook.MailItem
        Dim strAntoLink As String

        strENNotesEID = "" 'Lookup the email user property to find the notes in EN4O
        strNote = "" 'Notes PlainText from EN4O
        strFileFound = ""
        strAntoLink = ""


        Try

            clsNote = New clsEmailNotes
            strENNotesEID = GetENProcessedItemProperty(oMail, "SSPLENEID1") 'Lookup the email user property to find the notes in EN4O
            If Trim(strENNotesEID) = "" Then
                MsgBox("Existing note for this Email cannot be found.", vbInformation, "Note not found - " & g_AppTitle)
                GoTo RespondUsingNotes_Exit
            Else


                clsNote.Find(oMail, False, False, "") 'within EN4O find the note based on email EID

                If clsNote.Found Then
                    strNote = clsNote.NotesPlainText 'get the notes from the class using the find
                Else
                    MsgBox("Existing note for this Email cannot be found.", vbInformation, "Note not found - " & g_AppTitle)
                    GoTo RespondUsingNotes_Exit
                End If

                strFileFound = CreateTempFolders() & "\Email Notes.txt"
                If CreateFile(strFileFound, strNote) = False Then
                    GoTo RespondUsingNotes_Exit
                End If

                Try
                    If intRespond = 1 Then
                        Application.DoEvents()
                        rtfNewMail = CType(oMail, Outlook._MailItem).Reply() 'Create the new email with subject and recipients
                    ElseIf intRespond = 2 Then
                        Application.DoEvents()
                        rtfNewMail = CType(oMail, Outlook._MailItem).ReplyAll() 'Create the new email with subject and recipients
                    ElseIf intRespond = 3 Then
                        Application.DoEvents()
                        rtfNewMail = CType(oMail, Outlook._MailItem).Forward() 'Create the new email with subject and recipients
                    End If

                Catch ex As Exception
                    Err.Clear()
                    rtfNewMail = Nothing
                End Try

                If rtfNewMail IsNot Nothing Then


                    rtfNewMail.Attachments.Add(strFileFound)

                    Try

                        AddENProcessedUserProperties(rtfNewMail, "ENNotesEID", strENNotesEID, False)

                    Catch ex As Exception
                        Err.Clear()
                    End Try

                    Try
                        If intRespond = 3 Then 'a forward only keeps the link if auto link is on

                            strAntoLink = GetAutoLinkSetting()
                            If strAntoLink.Equals("False") Then
                                If Not strENNotesEID = "" Then
                                    AddENProcessedUserProperties(rtfNewMail, "SSPLENEID1", "", False)
                                    DeleteENProcessedUserProperties(rtfNewMail, "SSPLENEID1", False)

                                    AddENProcessedUserProperties(rtfNewMail, "EmailNotes", "", False)
                                    DeleteENProcessedUserProperties(rtfNewMail, "EmailNotes", False)

                                End If
                            End If
                        End If

                    Catch ex As Exception
                        Err.Clear()
                    End Try


                    rtfNewMail.Display() 'Display the new mail
                End If


            End If

        Catch ex As Exception

            MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.RespondUsingNotes - " & g_AppTitle)
            Err.Clear()
        End Try

RespondUsingNotes_Exit:
        clsNote = Nothing
        rtfNewMail = Nothing

    End Sub

    ''' <summary>
    ''' Adds user property to Notes folder or any MAPI Folder
    ''' </summary>
    ''' <param name="strUserProperty">Name of Property to be added to the Folder specified</param>
    ''' <param name="strFolderEntryID">EntryID of folder where user property will be added to</param>
    ''' <remarks></remarks>
    Public Sub AddUserPropertyToFolder(ByVal strUserProperty As String, ByVal strFolderEntryID As String)

        On Error Resume Next

        Dim objPostItem As Outlook.PostItem
        Dim oUserProperty As Object

        If g_OutlookVersion > 9 Then
            If CheckIfFolderHasUserProperty(strFolderEntryID, strUserProperty) Then
                Exit Sub
            End If
        End If

        objPostItem = golApp.CreateItem(Outlook.OlItemType.olPostItem)
        objPostItem.Save()

        objPostItem = MailItemMove(objPostItem, strFolderEntryID) 'move the post item to the folder where folderentryid is

        If Not objPostItem Is Nothing Then

            'add the user property to the post item
            oUserProperty = objPostItem.UserProperties.Add(strUserProperty, Outlook.OlUserPropertyType.olText)
            objPostItem.Save()

            Err.Clear()

            'check for errors. if none of these then the addition of the user property is successful
            PermanentDeleteEmail(objPostItem.EntryID.ToString)

            If Err.Number Then objPostItem.Delete()
        End If

        If Err.Number Then Err.Clear()

        objPostItem = Nothing
        oUserProperty = Nothing
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Moves Mail Item to specified Folder
    ''' </summary>
    ''' <param name="oMailItem">Outlook MailItem Object. You can use MailItem.Copy, if you want copy instead of Move</param>
    ''' <param name="strFolderEntryID">Folder to move MailItem object to</param>
    ''' <returns>Returns the moved item or Nothing</returns>
    ''' <remarks></remarks>
    Public Function MailItemMove(ByVal oMailItem As Object, ByVal strFolderEntryID As String) As Object

        Dim tmpMailItem As Object
        Dim tmpFolderFromId As Outlook.MAPIFolder
        Dim oldFolder As Outlook.MAPIFolder

        On Error GoTo MailItemMove_Err

        oldFolder = oMailItem.Parent

        On Error Resume Next
        tmpFolderFromId = golApp.GetNamespace("MAPI").GetFolderFromID(strFolderEntryID, Type.Missing)
        If Err.Number Then
            tmpFolderFromId = Nothing
        End If

        On Error GoTo MailItemMove_Err

        If Not HavePermissionToFolder(tmpFolderFromId) Then 'check if have access to the folder
            MailItemMove = Nothing 'meaning return no error but did not proceed
            GoTo MailItemMove_Exit
        End If

        If Not tmpFolderFromId Is Nothing Then 'if folder exists

            On Error Resume Next

            oMailItem = oMailItem.Move(tmpFolderFromId)

            If Not Err.Number = 0 And g_OutlookVersion = 10 Then
                tmpMailItem = golApp.GetNamespace("MAPI").GetItemFromID(oMailItem.EntryID.ToString)
                If Not tmpMailItem Is Nothing Then
                    tmpMailItem = tmpMailItem.Move(tmpFolderFromId)
                End If
                MailItemMove = tmpMailItem
                tmpMailItem = Nothing
            Else
                MailItemMove = oMailItem
            End If
        Else
            MailItemMove = Nothing
        End If

MailItemMove_Exit:

        'this for restarting outlook resets the error so no error is thrown
        Err.Clear()

        RedemptionCleanup()


        oldFolder = Nothing
        tmpFolderFromId = Nothing

        Exit Function

MailItemMove_Err:
        Dim AlertOrMove As Integer
        AlertOrMove = Err.Number

        Err.Clear()
        MailItemMove = Nothing

        Resume MailItemMove_Exit

    End Function

    ''' <summary>
    ''' Check if you current login has access to the Folder object
    ''' </summary>
    ''' <param name="oFldr">Outlook Folder object</param>
    ''' <returns>Returns as True if you have access to the outlook folder. Otherwise function returns false</returns>
    ''' <remarks></remarks>
    Public Function HavePermissionToFolder(ByVal oFldr As Outlook.MAPIFolder) As Boolean

        Dim objRdoFldr As Object
        Dim lngValue As Object

        On Error GoTo HavePermissionToFolder_Err

        If gRDOSession Is Nothing Then
            gRDOSession = CreateObject("enRedemption.enRDOSession")
            Call InitializeRDOSession()
        End If

        basError.logLineAdd("basGlobals - HavePermissionToFolder", 1)

        objRdoFldr = gRDOSession.GetFolderFromID(oFldr.EntryID.ToString(), oFldr.StoreID.ToString())

        basError.logLineAdd("basGlobals - HavePermissionToFolder", 2)

        lngValue = objRdoFldr.Fields(267649027)
        If (lngValue And 16) <> 0 Then
            basError.logLineAdd("basGlobals - HavePermissionToFolder", 3)
            HavePermissionToFolder = True
            GoTo HavePermissionToFolder_Exit
        Else
            basError.logLineAdd("basGlobals - HavePermissionToFolder", 4)
            HavePermissionToFolder = False
            GoTo HavePermissionToFolder_Exit
        End If

HavePermissionToFolder_Exit:

        objRdoFldr = Nothing


        Exit Function

HavePermissionToFolder_Err:
        basError.logLineAdd("basGlobals - HavePermissionToFolder", 5)
        If Err.Number Then
            HavePermissionToFolder = False
        Else
            'Should not expect to reach here
        End If

        Resume HavePermissionToFolder_Exit
    End Function

    ''' <summary>
    ''' When removing the note from the email, remove the EntryId also from user property List separated by comma
    ''' </summary>
    ''' <param name="strNotesEID">EntryID of the note to remove from the property list</param>
    ''' <param name="strCommaEntryID">List of EntryIDs separate by comma</param>
    ''' <returns>The EntryID (String) list with the EntryID specified removed</returns>
    ''' <remarks></remarks>
    Public Function RemoveEID(ByVal strNotesEID As String, ByVal strCommaEntryID As String) As String

        Dim strTempList As String
        Dim lngPosition As Long
        Dim strLeft As String
        Dim strRight As String
        Dim strNewList As String

        strTempList = strCommaEntryID

        If Trim(strNotesEID) = "" Then GoTo RemoveEID_OriginalPassedHere
        If Trim(strTempList) = "" Then GoTo RemoveEID_OriginalPassedHere

        strTempList = "," & strTempList & ","
        lngPosition = InStr(1, strTempList, "," & strNotesEID & ",")
        If lngPosition > 0 Then
            If lngPosition = 1 Then
                strLeft = ""
            Else
                strLeft = Mid(strTempList, 2, lngPosition - 1)
            End If
            strRight = Mid(strTempList, lngPosition + Len("," & strNotesEID & ","))
            If Not Trim(strRight) = "" Then
                strRight = Left(strRight, Len(strRight) - 1)
            End If
            strTempList = strLeft & strRight
            If Right(strTempList, 1) = "," Then
                strTempList = Mid(strTempList, 1, Len(strTempList) - 1)
            End If
            strNewList = strTempList
            GoTo RemoveEID_Exit
        End If

RemoveEID_OriginalPassedHere:
        strNewList = strCommaEntryID

RemoveEID_Exit:
        RemoveEID = strNewList

    End Function

    ''' <summary>
    ''' Convert the list of notes EntryID separated by comma into PostItem object
    ''' </summary>
    ''' <param name="strEntryIDComma">List of EntryIDs separate by comma</param>
    ''' <returns>PostItem, used as the note item in Email Notes for Outlook</returns>
    ''' <remarks></remarks>
    Public Function GetNoteItemFromList(ByVal strEntryIDComma As String) As Outlook.PostItem

        Dim tmpEmailNotesItem As Outlook.PostItem
        Dim strNoteEID As String
        Dim lngLoop As Long
        Dim strNewList As String
        Dim strNotesEID() As String

        GetNoteItemFromList = Nothing
        strNewList = strEntryIDComma

        If Trim(strNewList) = "" Then
            Exit Function
        End If

        strNotesEID = Split(strNewList, ",")

        For lngLoop = LBound(strNotesEID) To UBound(strNotesEID)
            'Loop through the array of EMAIL NOTES EIDs saved as string value of user property from the currently selected Email
            If Not Trim(strNotesEID(lngLoop)) = "" Then

                strNoteEID = strNotesEID(lngLoop)

                tmpEmailNotesItem = Nothing

                'Try to get the EMAIL NOTES POST ITEM to check if existing and if found or not
                On Error Resume Next
                tmpEmailNotesItem = golApp.GetNamespace("MAPI").GetItemFromID(strNoteEID, Type.Missing)

                If Err.Number Then
                    Err.Clear()
                    tmpEmailNotesItem = Nothing
                End If

                If Not tmpEmailNotesItem Is Nothing Then
                    Exit For
                End If
            End If
        Next lngLoop

        GetNoteItemFromList = tmpEmailNotesItem

    End Function

    ''' <summary>
    ''' When you create a new note for the selected email, add the EntryID of new note item 
    ''' into the list of the User Property for the selected e-mail
    ''' </summary>
    ''' <param name="strFullListEID">List of notes EntryID separated by comma</param>
    ''' <param name="strNotesEID">One EntryID to be included in the list strFullListEID</param>
    ''' <returns>The full list of EntryIDs containing the new EntryID</returns>
    ''' <remarks></remarks>
    Public Function AddNoteEIDToEmail(ByVal strFullListEID As String, ByVal strNotesEID As String) As String

        Dim strTempEID As String
        Dim strTempList As String

        strTempEID = strFullListEID

        If Trim(strNotesEID) = "" Then GoTo AddNoteEIDToEmail_OldListOnly

        strTempList = "," & strTempEID & ","

        If InStr(1, strTempList, "," & strNotesEID & ",") > 0 Then
            'NotesEID already there
            GoTo AddNoteEIDToEmail_OldListOnly
        End If

        If Trim(strTempEID) = "" Then strTempEID = strNotesEID Else strTempEID = strTempEID & "," & strNotesEID

        AddNoteEIDToEmail = strTempEID
        GoTo AddNoteEIDToEmail_Exit

AddNoteEIDToEmail_OldListOnly:
        AddNoteEIDToEmail = strFullListEID

AddNoteEIDToEmail_Exit:

    End Function

    ''' <summary>
    ''' Checks if Public Folder Exists by the store path name
    ''' </summary>
    ''' <param name="strStorePath">Path of the folder to check</param>
    ''' <returns>True if public folder exists</returns>
    ''' <remarks>None</remarks>
    Public Function DetectPublic(ByVal strStorePath As String) As Boolean
        Dim objRDOStore As Object
        Dim lngLoop As Integer
        Dim strRDOStore2Find As String
        Dim objRedSes As Object

        On Error GoTo DetectPublic_Err

        strRDOStore2Find = Replace(strStorePath, "\", "")

        objRedSes = CreateObject("enRedemption.enRDOSession")
        If g_OutlookVersion = 9 Then
            objRedSes.Logon()
        Else
            objRedSes.MAPIOBJECT = golApp.Session.MAPIOBJECT
        End If

        On Error Resume Next
        DetectPublic = False

        For lngLoop = 1 To objRedSes.Stores.Count

            objRDOStore = objRedSes.Stores(lngLoop)

            If PSTExists(objRDOStore) = True Then
                If objRDOStore.StoreKind = 5 Then
                    If strRDOStore2Find = objRDOStore.Name Then
                        Err.Clear()
                        DetectPublic = True
                        Exit For
                    End If

                End If

            End If

        Next

DetectPublic_Exit:

        objRDOStore = Nothing

        objRedSes = Nothing
        Exit Function

DetectPublic_Err:
        If Err.Number Then
            MsgBox("Number : " & Err.Number & vbNewLine & "Description : " & Err.Description, vbCritical + vbOKOnly, g_AppTitle)
        End If
        DetectPublic = False
        GoTo DetectPublic_Exit

    End Function

    Public Function PSTExists(ByVal objRDOStore) As Boolean

        Dim strPSTPath As String
        strPSTPath = ""
        On Error Resume Next

        strPSTPath = objRDOStore.PstPath

        PSTExists = False
        If Not strPSTPath = "" Then
            If Not Len(Dir(strPSTPath)) = 0 Then
                PSTExists = True
            End If
        ElseIf strPSTPath = "" And Err.Number = 438 Then
            'meaning getting pst path under this store has an error
            'under 2003 workaround and 2007 due to mdb is coming up also as rdousercontact store object
            PSTExists = True
        End If

        Err.Clear()

    End Function

    ''' <summary>
    ''' Creates Correct Date Format
    ''' </summary>
    ''' <param name="strDate">String Date to be converted</param>
    ''' <returns>Date in String</returns>
    ''' <remarks>None</remarks>
    Public Function CorrectDate(ByVal strDate As String) As String
        basError.logLineAdd("CorrectDate", 0)

        On Error GoTo CorrectDate_Error

        Dim strCorrectDate As String = strDate
        If Trim(strDate) = "" Then
            strCorrectDate = strDate
        ElseIf CDate(Trim(strCorrectDate)) = CDate("1/1/4501") Then
            strCorrectDate = ""
        Else
            strCorrectDate = strDate
        End If
        CorrectDate = strCorrectDate

CorrectDate_Exit:
        On Error GoTo 0
        Exit Function

CorrectDate_Error:
        basError.logLineAdd("CorrectDate_Error", 10000)
        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.CorrectDate - " & g_AppTitle)
        End Select
        CorrectDate = strDate
        Resume CorrectDate_Exit
    End Function

    Public Sub PermanentDeleteEmail(ByVal strEntryID As String)

        '... Use Outlook RDO (Redemption Data Objects)
        Dim objRedEmail As Object

        objRedEmail = gRDOSession.GetMessageFromID(strEntryID)

        objRedEmail.Delete()

        objRedEmail = Nothing

    End Sub

    Public Function CheckIfFolderHasUserProperty(ByVal strFolderEID As String, _
                                                 ByVal strUserProperty As String) As Boolean
        basError.logLineAdd("CheckIfFolderHasUserProperty", 0)

        On Error GoTo CheckIfFolderHasUserProperty_Error

        Dim objRDOFldr As Object
        Dim objRDOFldrFields As Object
        Dim lngLoopField As Integer

        objRDOFldr = gRDOSession.GetFolderFromID(strFolderEID)
        objRDOFldrFields = objRDOFldr.FolderFields

        CheckIfFolderHasUserProperty = False
        For lngLoopField = objRDOFldrFields.Count To 1 Step -1
            If objRDOFldrFields.Item(lngLoopField).Name = strUserProperty Then
                CheckIfFolderHasUserProperty = True
                GoTo CheckIfFolderHasUserProperty_Exit
            End If
        Next lngLoopField


CheckIfFolderHasUserProperty_Exit:
        On Error GoTo 0

        objRDOFldr = Nothing
        objRDOFldrFields = Nothing

        Exit Function

CheckIfFolderHasUserProperty_Error:
        basError.logLineAdd("CheckIfFolderHasUserProperty_Error", 10000)

        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.CheckIfFolderHasUserProperty - " & g_AppTitle)
        End Select

        Resume CheckIfFolderHasUserProperty_Exit
    End Function

    ''' <summary>
    ''' Little HTML content is copied into the attachment file HTML on Outlook 2010
    ''' This procedure re-writes the correct HTML content to the file attachment
    ''' </summary>
    ''' <param name="oMailItem">Outlook Object Model MailItem item</param>
    ''' <returns>String HTML File</returns>
    ''' <remarks>None</remarks>
    Public Function GetHTMLFileENSearch(ByVal oMailItem As Outlook.MailItem, Optional ByVal strFileName As String = "") As String
        Dim oRdoMailItem As Object, objMailItem As Object, oAttachments As Outlook.Attachments, strTempFolder As String, stremailhtml As String
        Dim oAttachment As Outlook.Attachment, intLngth As Integer, strFnm As String

        basError.logLineAdd("GetHTMLFileENSearch", 0)
        Try
            'clean up first
            RedemptionCleanup()

            If strFileName = "" Then
                DeleteFile(GetTempFolder() & "Veldebex\EmailNotes\SearchEN HTML Preview.html")
            End If

            If strFileName = "" Then
                If Not DeleteFolderItems(GetTempFolder() & "Veldebex\EmailNotes") Then
                    DeleteFolderItems(GetTempFolder() & "Veldebex\EmailNotes")
                    GetHTMLFileENSearch = strTempFolder & "\SearchEN HTML Preview.html"
                End If
            End If

            objMailItem = oMailItem
            oRdoMailItem = CreateObject("enRedemption.enSafeMailItem")
            oRdoMailItem.Item = objMailItem 'assigns value directly but if something goes wrong it doesnt crash

            'each time need to load attachment object
            oAttachments = oRdoMailItem.Attachments
            'Save all attachments in a temp directory
            strTempFolder = CreateTempFolders()

            If strTempFolder = "" Then
                'error in function does not save attachment
                GetHTMLFileENSearch = ""

                GoTo GetHTMLFileENSearch_Exit
            End If

            If Not strFileName = "" Then

                oRdoMailItem.SaveAs(strTempFolder & "\" & strFileName & ".html", 5)

            Else

                oRdoMailItem.SaveAs(strTempFolder & "\SearchEN HTML Preview.html", 5)

            End If
            stremailhtml = oMailItem.HTMLBody
            For Each oAttachment In oAttachments
                If (oAttachment.Fields(923926559) = "") And (oAttachment.Fields(923992095) = "") Then
                    'It's Not An Embedded Inline Attachment -- DO NOTHING
                Else
                    'Create Correct Filename So No Confict Rise With The HTML File 
                    strFnm = oAttachment.FileName
                    intLngth = InStrRev(strFnm, ".")
                    If intLngth > 0 Then
                        strFnm = oAttachment.Fields(923926559) & Mid(strFnm, intLngth)
                    Else
                        strFnm = oAttachment.Fields(923926559)
                    End If
                    strFnm = AttachmentFileName(strFnm)
                    'Save the attachment (SAVE !ALL! ATTACHEMENTS)
                    oAttachment.SaveAsFile(strTempFolder & "\" & strFnm)
                    'add email.html attach content id
                    stremailhtml = Replace(stremailhtml, "cid:" & oAttachment.Fields(923926559), strFnm, 1, -1, vbTextCompare)
                End If
            Next oAttachment

            stremailhtml = RewriteHTMLFileForPreview(stremailhtml, oMailItem)
            If Not strFileName = "" Then
                If CreateFile(strTempFolder & "\" & strFileName & ".html", stremailhtml) = True Then
                    GetHTMLFileENSearch = strTempFolder & "\" & strFileName & ".html"

                Else
                    GetHTMLFileENSearch = ""
                End If
            Else
                If CreateFile(strTempFolder & "\SearchEN HTML Preview.html", stremailhtml) = True Then
                    GetHTMLFileENSearch = strTempFolder & "\" & "SearchEN HTML Preview.html"
                Else
                    GetHTMLFileENSearch = ""
                End If
            End If

        Catch ex As Exception
            basError.logLineAdd("GetHTMLFileENSearch_Error", 10000)

            Select Case Err.Number
                Case Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basPreview.GetHTMLFileENSearch - " & g_AppTitle)
            End Select

            Err.Clear()
        End Try
GetHTMLFileENSearch_Exit:
        oAttachment = Nothing
        oAttachments = Nothing
        oRdoMailItem = Nothing
        objMailItem = Nothing
    End Function

    ''' <summary>
    ''' Little HTML content is copied into the attachment file HTML on Outlook 2010
    ''' This procedure re-writes the correct HTML content to the file attachment
    ''' </summary>
    ''' <param name="strWholeHTML">HTML content</param>
    ''' <param name="oMailItem">Outlook Object Model MailItem item</param>
    ''' <returns>string strConvertedHtml</returns>
    ''' <remarks>None</remarks>
    Public Function RewriteHTMLFileForPreview(ByVal strWholeHTML As String, ByVal oMailItem As Outlook.MailItem) As String

        'Build a header of subject, sender, date and recipients
        'and insert it right after the body tag of the original mail html content
        Dim intStart As Integer = 0
        Dim intTempStart As Integer = 0

        Dim oRdoMailItem As Object
        Dim strhtml As String = ""
        Dim strConvertedHtml As String = ""
        Dim strSubjectHTML As String = ""


        Dim struserrcv As String = ""
        Dim strusercc As String = ""
        Dim strusercpy As String = ""

        Try
            oRdoMailItem = CreateObject("enRedemption.enSafeMailItem")
            oRdoMailItem.Item = oMailItem
            strSubjectHTML = "<FONT FACE = 'ARIAL' SIZE = '2'><B>" & oRdoMailItem.Subject & "</B></FONT><BR/>"

            If Not oRdoMailItem.SenderName = "" And Not oRdoMailItem.SenderName = "Microsoft Office Outlook" Then
                'the value of above string in English, German, Japanese is the same
                strSubjectHTML = strSubjectHTML & "<FONT FACE = 'ARIAL' SIZE = '1'>" & oRdoMailItem.SenderName & " [" & SenderEmail(oRdoMailItem, True) & "]</FONT><BR/>"
            Else
                strSubjectHTML = strSubjectHTML & "<FONT FACE = 'ARIAL' SIZE = '1'>" & oRdoMailItem.SenderEmailAddress & "</FONT><BR/>"
            End If

            If IsSentMail(oRdoMailItem) Then
                strSubjectHTML = strSubjectHTML & "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>Sent:</FONT>" & _
            "<FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Format(oRdoMailItem.SentOn, "ddd MM/dd/yyyy hh:mm tt") & "</FONT><BR/>"
            ElseIf IsReceivedMail(oRdoMailItem) Then
                strSubjectHTML = strSubjectHTML & "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>Sent:</FONT>" & _
            "<FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Format(oRdoMailItem.ReceivedTime, "ddd MM/dd/yyyy hh:mm tt") & "</FONT><BR/>"
            End If

            If Not oRdoMailItem.[To] & "" = "" Then
                struserrcv = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>To:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & oRdoMailItem.[To] & "</FONT><BR/>"
            Else
                struserrcv = ""
            End If

            If Not oRdoMailItem.[CC] & "" = "" Then
                strusercc = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>CC:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & oRdoMailItem.[CC] & "</FONT><BR/>"
            Else
                strusercc = ""
            End If

            If Not oRdoMailItem.[BCC] & "" = "" Then
                strusercpy = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>BCC:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & oRdoMailItem.[BCC] & "</FONT><BR/>"
            Else
                strusercpy = ""
            End If

            strSubjectHTML = strSubjectHTML & _
            struserrcv & strusercc & strusercpy & "<HR COLOR = '#87CEEB' size = '1'>"

            intStart = InStr(strWholeHTML, "<body", vbTextCompare)

            ' As Without the HTML here the whole formatting of the email will be lost,
            ' find the body tag and insert all the HTML after the end of the body tag

            If intStart > 0 Then 'body tag found
                intTempStart = InStr(intStart, strWholeHTML, ">", vbTextCompare)
                If intTempStart > 1 Then
                    strConvertedHtml = strWholeHTML.Substring(0, intTempStart) + strSubjectHTML + strWholeHTML.Substring(intTempStart)
                Else ' No > in body tag
                    strConvertedHtml = strWholeHTML
                End If
            Else ' When a message with only graphics is sent by clicking on send As Outlook sometimes does not validate the HTML thus no body tag
                If InStr(strWholeHTML, "<html>", vbTextCompare) < 1 Then
                    ' if not there then add the tag to the HTML
                    strConvertedHtml = "<HTML><BODY>" & strSubjectHTML & strWholeHTML & "</BODY></HTML>"
                Else
                    strConvertedHtml = strWholeHTML
                End If
            End If
        Catch ex As Exception
            Err.Clear()
            strConvertedHtml = strWholeHTML
        Finally
            oRdoMailItem = Nothing
        End Try

        Return strConvertedHtml
    End Function

    Public Function RewriteHTMLFileForPreviewOLD(ByVal strWholeHTML As String, ByVal oMailItem As Outlook.MailItem) As String
        'Look for the Subject line in the original mail html content.
        'If present, rebuild the header from that position
        Dim lngPosStartInsert As Integer
        Dim strHTMLStart As String
        Dim strSubjectHTML As String
        Dim strLeftHtml As String
        Dim struserrcv As String
        Dim strusercc As String
        Dim strusercpy As String
        Dim strusersent As String

        Dim Email As Object
        Dim struserorgn As String

        Dim sEmailhtml As String = ""

        Try
            strHTMLStart = "<!DOCTYPE HTML PUBLIC " & """" & "-//W3C//DTD HTML 3.2//EN" & """" & ">" & _
            "<HTML><HEAD><META HTTP-EQUIV=" & """" & "Content-Type" & """" & " CONTENT=" & """" & "text/html; charset=us-ascii" & """" & ">" & _
            "<META NAME=" & """" & "Generator" & """" & " CONTENT=" & """" & "MS Exchange Server version 08.00.0681.000" & """" & ">" & _
            "<TITLE></TITLE></HEAD>"

            Email = CreateObject("enRedemption.enSafeMailItem")
            Email.Item = oMailItem

            'seems to ensure complete header in the preview
            lngPosStartInsert = InStr(strWholeHTML, "<B>Subject:</B> " & Email.Subject.ToString & "<BR>", vbTextCompare)

            If lngPosStartInsert > 0 Then
                strSubjectHTML = "<BODY><FONT FACE = 'ARIAL' SIZE = '2'><B>" & Email.Subject & "</B></FONT><BR/>"


                If Not Email.SenderName = "" And Not Email.SenderName = "Microsoft Office Outlook" Then
                    'the value of above string in English, German, Japanese is the same
                    struserorgn = "<FONT FACE = 'ARIAL' SIZE = '1'>" & Email.SenderName & " [" & SenderEmail(Email, True) & "]</FONT><BR/>"
                Else
                    struserorgn = "<FONT FACE = 'ARIAL' SIZE = '1'>" & Email.SenderEmailAddress & "</FONT><BR/>"
                End If

                If IsSentMail(Email) Then
                    strusersent = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>Sent:</FONT>" & _
                    "<FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Format(Email.SentOn, "ddd MM/dd/yyyy hh:mm tt") & "</FONT><BR/>"
                ElseIf IsReceivedMail(Email) Then
                    strusersent = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>Sent:</FONT>" & _
                    "<FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Format(Email.ReceivedTime, "ddd MM/dd/yyyy hh:mm tt") & "</FONT><BR/>"
                End If

                struserrcv = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>To:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Email.[To] & "</FONT><BR/>"

                If Not Email.[CC] & "" = "" Then
                    strusercc = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>CC:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Email.[CC] & "</FONT><BR/>"
                Else
                    strusercc = ""
                End If
                If Not Email.[BCC] & "" = "" Then
                    strusercpy = "<FONT FACE = 'ARIAL' COLOR = '#38ACEC' SIZE = '1'>BCC:</FONT><FONT FACE = 'ARIAL' COLOR = 'BLACK' SIZE = '1'> " & Email.[BCC] & "</FONT><BR/>"
                Else
                    strusercpy = ""
                End If
                strLeftHtml = Mid(strWholeHTML, lngPosStartInsert + Len("<B>Subject:</B> " & Email.Subject & "<BR>"))

                sEmailhtml = strHTMLStart & strSubjectHTML & struserorgn & strusersent & _
                                            struserrcv & strusercc & strusercpy & "<HR COLOR = '#87CEEB' size = '1'>" & strLeftHtml

            Else

                sEmailhtml = strWholeHTML

            End If

        Catch ex As Exception
            basError.logLineAdd("RewriteHTMLFileForPreview_Error", 10000)

            Select Case Err.Number
                Case Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.RewriteHTMLFileForPreview - " & g_AppTitle)
            End Select

            Err.Clear()
        End Try

        Email = Nothing

        Return sEmailhtml
    End Function

    Private Function AttachmentFileName(ByVal strName As String) As String
        Dim strResult As String = strName & ""
        For Each c As Char In System.IO.Path.GetInvalidFileNameChars()
            strResult = strResult.Replace(c, "_"c)
        Next
        If strResult.Trim("."c, " "c) = "" Then
            strResult = "_" & strResult
        End If
        Return strResult
    End Function

    ''' <summary>
    ''' Little HTML content is copied into the attachment file HTML on Outlook 2010
    ''' This procedure re-writes the correct HTML content to the file attachment
    ''' </summary>
    ''' <param name="oMailItem">Outlook Object Model MailItem item</param>
    ''' <param name="strHTMLBody">string HTML content of Email</param>
    ''' <returns>string that is HTML content of the Email Item</returns>
    ''' <remarks>None</remarks>
    Public Function GetHTMLFile(ByVal oMailItem As Outlook.MailItem, ByVal strHTMLBody As String) As String

        Dim strTempFolder As String, strFnm As String, lngLength As Integer
        Dim oAttachments As Outlook.Attachments, oAttachment As Outlook.Attachment
        Dim oRdoMailItem As Object

        basError.logLineAdd("GetHTMLFile", 0)

        On Error GoTo GetHTMLFile_Err

        RedemptionCleanup()

        If Not DeleteFolderItems(GetTempFolder() & "Veldebex\EmailNotes") Then
            DeleteFolderItems(GetTempFolder() & "Veldebex\EmailNotes")
        End If

        Dim objMailItem As Object = oMailItem
        oRdoMailItem = CreateObject("enRedemption.enSafeMailItem")
        oRdoMailItem.Item = objMailItem 'assigns value directly but if something goes wrong it doesnt crash

        'Save all attachments in a temp directory    
        oAttachments = oRdoMailItem.Attachments
        strTempFolder = CreateTempFolders()

        For Each oAttachment In oAttachments

            If (oAttachment.Fields(923926559) = "") And (oAttachment.Fields(923992095) = "") Then
                'It's Not An Embedded Inline Attachment -- DO NOTHING
            Else
                'Create Correct Filename So No Confict Rise With The HTML File 
                strFnm = oAttachment.FileName
                lngLength = InStrRev(strFnm, ".")
                If lngLength > 0 Then
                    strFnm = oAttachment.Fields(923926559) & Mid(strFnm, lngLength)
                Else
                    strFnm = oAttachment.Fields(923926559)
                End If
                strFnm = AttachmentFileName(strFnm)
                'Save the attachment (SAVE !ALL! ATTACHEMENTS)
                oAttachment.SaveAsFile(strTempFolder & "\" & strFnm)
                'add email.html attach content id
                strHTMLBody = Replace(strHTMLBody, "cid:" & oAttachment.Fields(923926559), strFnm, 1, -1, vbTextCompare)
            End If
        Next oAttachment

GetHTMLFile_Exit:
        On Error GoTo 0

        GetHTMLFile = strHTMLBody

        oAttachment = Nothing
        oAttachments = Nothing
        oRdoMailItem = Nothing

        Exit Function

GetHTMLFile_Err:

        basError.logLineAdd("GetHTMLFile_Error", 10000)

        Select Case Err.Number
            Case Else
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basPreview.GetHTMLFile - " & g_AppTitle)
        End Select

        Resume GetHTMLFile_Exit

    End Function

    Public Function DeleteFolderItems(ByVal strFolderPath As String) As Boolean
        On Error GoTo DeleteFolderItems_Err
        On Error Resume Next
        'Check the last char of holding path
        If Right(strFolderPath, 1) = "\" Then
            'If backslash exists in the path name then only kill star dot star
            Kill(strFolderPath & "*.*")
        Else
            'If backslash does not exist in the path name then applies backslash
            Kill(strFolderPath & "\*.*")
        End If
        DeleteFolderItems = True

DeleteFolderItems_Err:
        If Err.Number Then
            Err.Clear()
            DeleteFolderItems = False
        Else
        End If
    End Function

    Public Sub ViewDriver()

        basError.logLineAdd("ViewDriver", 0)
        On Error GoTo ViewDriver_Error

        Dim lngPosition As Integer, lngLoopCnt As Integer = 0
        Dim strTempXML As String, strLeftXML As String, strMiddleXML As String, strRightXML As String, strXML As String

TryAppendView:
        lngLoopCnt = lngLoopCnt + 1

        'add the EmailNotes column to the current view
        'XML string from macro recording
        Dim cView As Object = Nothing
        cView = golApp.ActiveExplorer().CurrentView
        strTempXML = cView.XML
        strLeftXML = strTempXML

        strLeftXML = Replace(strLeftXML, vbNewLine, "")
        strLeftXML = Replace(strLeftXML, vbTab, "")

        'prepare XML content to be searched for
        strXML = "<column>" &
                "<heading>EmailNotes</heading>" &
                "<prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/EmailNotes</prop>" &
                "<type>string</type>"

        lngPosition = InStr(Trim(strLeftXML), Trim(strXML), vbTextCompare)

        If lngPosition = 0 Then
            Dim lngContentCount As Integer
            lngContentCount = InStrRev(strTempXML, "</column>", -1, vbTextCompare) + 8
            strLeftXML = Left(strTempXML, lngContentCount)
            strMiddleXML = Mid(strTempXML, lngContentCount + 1)
            strRightXML = " " &
                "<column>" &
                " <heading>EmailNotes</heading>" &
                "<prop>http://schemas.microsoft.com/mapi/string/{00020329-0000-0000-C000-000000000046}/EmailNotes</prop>" &
                "<type>string</type>" &
                "<width>44</width><style>padding-left:3px;text-align:left</style>" &
                "</column>" &
                " "
            strTempXML = ""
            strTempXML = strLeftXML & strRightXML & strMiddleXML
            cView.XML = strTempXML
        End If


        ' Apply the View
        cView.Apply()

ViewDriver_Exit:
        On Error GoTo 0
        cView = Nothing

        Exit Sub
ViewDriver_Error:
        basError.logLineAdd("ViewDriver_Error", 10000)

        Select Case Err.Number

            Case -2147467259
                If lngLoopCnt < 3 Then
                    Err.Clear()
                    Resume TryAppendView
                End If
                MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.ViewDriver - " & g_AppTitle)

            Case Else
                If Err.Description = "The specified view cannot be found." Then
                    If lngLoopCnt < 3 Then
                        Err.Clear()
                        Resume TryAppendView
                    End If
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.ViewDriver - " & g_AppTitle)

                ElseIf Err.Description.Equals("The operation failed.") Then
                    Err.Clear()
                    System.Windows.Forms.MessageBox.Show("The EmailNotes View can only be applied to mail folders", "EmailNotes View - " & g_AppTitle, Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Else
                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.ViewDriver - " & g_AppTitle)
                End If

        End Select

        Resume ViewDriver_Exit

    End Sub

    Public Sub OpenFolder(ByVal objSelectThisFolder As Outlook.MAPIFolder, ByVal intNewWindow As Integer)
        Dim tmpExplorer As Outlook.Explorer

        If intNewWindow = 0 Then

            golApp.ActiveExplorer().Display()
            If g_OutlookVersion >= 11 Then
                golApp.ActiveExplorer().SelectFolder(objSelectThisFolder)
            Else
                golApp.ActiveExplorer().CurrentFolder = objSelectThisFolder
            End If
            golApp.ActiveExplorer().Display()
        Else

            tmpExplorer = objSelectThisFolder.GetExplorer

            If Err.Number Then Err.Clear()

            CType(tmpExplorer, Outlook._Explorer).Activate()
            tmpExplorer.WindowState = Outlook.OlWindowState.olMaximized
            tmpExplorer.WindowState = Outlook.OlWindowState.olNormalWindow
        End If

OpenFolder_Exit:

        tmpExplorer = Nothing

    End Sub

    Public Function EmailHasNotes(ByVal objMail As Object) As Boolean
        Dim strENNotesEID As String
        Dim blnHasNotes As Boolean
        On Error GoTo EmailHasNotes_Err

        strENNotesEID = basEmailNotes.GetENProcessedItemProperty(objMail, "SSPLENEID1")
        If strENNotesEID = "" Then
            blnHasNotes = False
        Else
            blnHasNotes = True
        End If

EmailHasNotes_Exit:
        On Error GoTo 0
        EmailHasNotes = blnHasNotes
        Exit Function

EmailHasNotes_Err:

        basError.logLineAdd("EmailHasNotes_Error: Err.Number: " & CStr(Err.Number) & " Err.Description: " & Err.Description, 10000)

        Select Case Err.Number
            Case 430, 13, 459
                'Class doesn't support Automation
                'Cast is not allowed (device error)
                'This method requires the Microsoft Forms or similar library to be referenced set.  - "objDataObject.Clear" line
            Case Else
                If Err.Description = "The operation failed." Then
                    '   504

                ElseIf Err.Description = "The Explorer has been closed and cannot be used for further operations. Review your code and restart Outlook." Then
                    'occurs when in the middle of offline mode, user changed to online mode

                ElseIf InStr(Err.Description, "Der Explorer wurde geschlossen und kann") = 0 AndAlso _
                InStr(Err.Description, "votre code et") = 0 AndAlso _
                InStr(Err.Description, "O Explorer foi fechado e") = 0 Then
                    'German, French and Portuguese Outlook report the closed Explorer in their own language, e.g.
                    '"Der Explorer wurde geschlossen und kann für weitere Vorgänge nicht verwendet werden. Validieren Sie Ihren Code und starten Sie Outlook neu."
                    '"O Explorer foi fechado e não pode ser usado em mais operações. Verifique o seu código e reinicie o Outlook."
                    'occurs when in the middle of offline mode, user changed to online mode

                    MessageBox4Word("Error " & Err.Number & ": " & Err.Description, vbCritical, "basEmailNotes.EmailHasNotes - " & g_AppTitle)

                Else
                End If
        End Select

        Err.Clear()
        blnHasNotes = False

        Resume EmailHasNotes_Exit

    End Function

    Public Function CurrFldrIsDelItemsFldr(ByVal oMail As Outlook.MailItem) As String
        Dim objFolder As Outlook.MAPIFolder
        Dim strDeleteItemEID As String = ""
        Dim strReturn As String = ""

        On Error Resume Next

        If Not oMail Is Nothing Then
            objFolder = oMail.Parent
            If g_OutlookVersion > 12 Then
                strDeleteItemEID = objFolder.Store.GetDefaultFolder(Outlook.OlDefaultFolders.olFolderDeletedItems).EntryID.ToString & ""
            Else
                strDeleteItemEID = objFolder.Store.GetRootFolder().Folders("Deleted Items").EntryID.ToString & ""
            End If


            If Err.Number = 0 Then
                If strDeleteItemEID.Equals(objFolder.EntryID.ToString) Then
                    strReturn = "True"
                Else
                    strReturn = "False"
                End If
            Else
                Err.Clear()
                strReturn = "-1"
            End If
        Else
            strReturn = "-2"
        End If

CurrFldrIsDelItemsFldr_Exit:
        objFolder = Nothing

        Return strReturn
    End Function

    Public Function CurrFldrIsOutboxFldr(ByVal objFolder As Outlook.MAPIFolder) As Boolean
        CurrFldrIsOutboxFldr = False

        Try
            If g_OutlookVersion >= 11 Then

                If objFolder.Description = "Outbox folder" Or objFolder.Name = "Outbox" Then
                    CurrFldrIsOutboxFldr = True
                    Exit Function
                Else
                    If golApp.ActiveExplorer().CurrentFolder.Description = "Outbox folder" Or golApp.ActiveExplorer().CurrentFolder.Name = "Outbox" Then
                        CurrFldrIsOutboxFldr = True
                        Exit Function
                    End If
                End If
            Else
                CurrFldrIsOutboxFldr = False
            End If

        Catch ex As Exception
            Err.Clear()
            CurrFldrIsOutboxFldr = False
        End Try
    End Function

    Public Sub OpenSearchScreen(Optional ByVal strNoteEntryID As String = "")
        Dim frmS As frmSearch
        Dim mtempMail As Outlook.MailItem = Nothing
        Dim lngRespond As Integer
        Dim strEIDList As String = ""

        Try

            Dim strToDisplay() As String
            Dim ID As Integer


            frmS = New frmSearch
            If Not strNoteEntryID & "" = "" Then
                frmS.NotesPaneLoad(True, strNoteEntryID)
            End If
            frmS.ShowDialog()

            lngRespond = frmS.intCommand
            mtempMail = frmS.omail
            strEIDList = frmS.strEmailToDisplayEIDs 'list of emails to display
            frmS.Close()

            Application.DoEvents()

            If Not lngRespond = 0 Then

                If lngRespond = 4 Then
                    mtempMail = Nothing


                    strToDisplay = Split(strEIDList, ",")
                    For ID = 0 To strToDisplay.Length - 1
                        If strToDisplay(ID) & "" = "" Then Continue For
                        mtempMail = golApp.GetNamespace("MAPI").GetItemFromID(strToDisplay(ID))
                        mtempMail.Display()
                    Next


                Else
                    RespondUsingNotes(mtempMail, lngRespond)
                    Application.DoEvents()
                End If
                mtempMail = Nothing

            End If

        Catch ex As Exception
            Err.Clear()
        End Try

        Try

            mtempMail = Nothing
            frmS.omail = Nothing
            frmS = Nothing

        Catch ex As Exception
            Err.Clear()
        Finally
            ' deallocate COM references to Outlook objects
            GC.Collect()
        End Try

    End Sub

    ''' <summary>
    ''' Gets Default Formatted or Blank EN4O Note to be display at the EN4O Form on First Open
    ''' </summary>
    ''' <param name="blnEmptyNoteInTaskPane">Blank or Pre-Formatted EN4O Note</param>
    ''' <returns>EN4O Note in String</returns>
    ''' <remarks>None</remarks>
    Public Function GetEmptyHTMLNote(Optional ByVal blnEmptyNoteInTaskPane As Boolean = False) As String

        Dim strtemphtml As String = "<HTML><HEAD></HEAD><BODY></BODY></HTML>"

        Dim strFontSize As String = ""

        Try
            strFontSize = GetFontSize()
            strtemphtml = "<html>" & vbNewLine & vbNewLine & "<head>" & vbNewLine & "<meta http-equiv=" & """" _
            & "Content-Language" & """" & " content=" & """" & "en-nz" & """" & ">" & vbNewLine & "<meta http-equiv=" _
            & """" & "Content-Type" & """" & " content=" & """" & "text/html; charset=windows-1252" & """" & ">" _
            & vbNewLine & "<title>EN4O</title>" & vbNewLine & "<style>" & vbNewLine & "p.DefaultNoteFormat" & vbNewLine _
            & "{" & vbNewLine & "   margin: 0px;" & vbNewLine & "   font-size:" & strFontSize & ".0pt;" _
            & vbNewLine & "   font-family:" & """" & GetFontFace() & """" & vbNewLine & "}" & vbNewLine & "</style>" _
            & vbNewLine & "</head>"

            strtemphtml = strtemphtml & "" & vbNewLine & "<body bgcolor='" & GetHexColor(ColorTranslator.FromOle(Convert.ToInt32(GetDefaultFormColor()))) & "'>" & vbNewLine _
            & IIf(TrialExpired, "", IIf(blnEmptyNoteInTaskPane, "<p class=" & """" & "DefaultNoteFormat" & """" & " align=" & """" & _
            "center" & """" & ">" & "<br/>" & "<font size =" & """" & "3" & """" & " color = " & """" & "#736F6E" & _
            """" & ">" & "<i>Type your notes here." & "<br/>" & "Right-click for more options..." & "</i>" & "</font>" & "</p>", "<p class=" & """" _
            & "DefaultNoteFormat" & """" & ">" & GetFontSizeHTMLTag(CInt(strFontSize)) & "</p>")) & vbNewLine & "</body>" _
            & vbNewLine & "</html>"

        Catch ex As Exception
            Err.Clear()
        End Try

        If TrialExpired() Then
            strtemphtml = strtemphtml & AddTrialExpiredInfo(strtemphtml)
        End If

        Return strtemphtml
    End Function

    ''' <summary>
    ''' Gets HTML FONT size property 
    ''' </summary>
    ''' <param name="intSize">Size of the font in integer</param>
    ''' <returns>FONT size HTML tag</returns>
    ''' <remarks>None</remarks>
    Public Function GetFontSizeHTMLTag(ByVal intSize As Integer) As String
        Dim strFontSizeHTMLTag As String = ""

        strFontSizeHTMLTag = "<FONT size="
        Select Case intSize
            Case 8
                strFontSizeHTMLTag = strFontSizeHTMLTag & "1"
            Case 10
                strFontSizeHTMLTag = strFontSizeHTMLTag & "2"
            Case 12
                strFontSizeHTMLTag = strFontSizeHTMLTag & "3"
            Case 14
                strFontSizeHTMLTag = strFontSizeHTMLTag & "4"
            Case 18
                strFontSizeHTMLTag = strFontSizeHTMLTag & "5"
            Case 24
                strFontSizeHTMLTag = strFontSizeHTMLTag & "6"
            Case 36
                strFontSizeHTMLTag = strFontSizeHTMLTag & "7"
            Case 9, 11, 13, 15, 17, 19, 21, 22, 23, 25, 27, 28, 29, 30, 31, 32, 33, 34, 35
                strFontSizeHTMLTag = strFontSizeHTMLTag & "3"
            Case Else
                strFontSizeHTMLTag = strFontSizeHTMLTag & "3"
        End Select

        strFontSizeHTMLTag = strFontSizeHTMLTag & ">&nbsp;</FONT>"

        Return strFontSizeHTMLTag
    End Function

    ''' <summary>
    ''' Gets RGB System Color converted to Hex
    ''' </summary>
    ''' <param name="TempColor">RGB Color</param>
    ''' <returns>Hex Color in String</returns>
    ''' <remarks>None</remarks>
    Public Function GetHexColor(ByVal TempColor As Color) As String
        Dim StrTempRed As String
        Dim StrTempGreen As String
        Dim StrTempBlue As String
        Dim StrTempHexColor As String

        StrTempRed = Hex(TempColor.R)
        StrTempGreen = Hex(TempColor.G)
        StrTempBlue = Hex(TempColor.B)

        If StrTempRed.Length = 1 Then
            StrTempRed = 0 & StrTempRed
        End If
        If StrTempGreen.Length = 1 Then
            StrTempGreen = 0 & StrTempGreen
        End If
        If StrTempBlue.Length = 1 Then
            StrTempBlue = 0 & StrTempBlue
        End If

        StrTempHexColor = "#" & StrTempRed & StrTempGreen & StrTempBlue

        Return StrTempHexColor
    End Function

    ''' <summary>
    ''' Procedure to delete email note
    ''' </summary>
    ''' <param name="objNote">Object of Email Note</param>
    ''' <returns>integer to determine delete success</returns>
    ''' <remarks>None</remarks>
    Public Function NoteRemove(ByVal objNote As clsEmailNotes) As Integer
        Dim frmRemoveNotesStatus As frmDeleteDetach
        NoteRemove = 0

        Try
            If objNote.EmailsCount.Equals(1) Then
                If MsgBox("Do you want to delete this note?", vbYesNo + vbQuestion + vbDefaultButton2, "Confirm remove - " & g_AppTitle).Equals(vbYes) Then
                    If objNote.Delete Then
                        NoteRemove = 1
                    Else
                        NoteRemove = 2
                    End If
                Else
                    NoteRemove = 0
                End If
            Else
                frmRemoveNotesStatus = New frmDeleteDetach
                frmRemoveNotesStatus.ShowDialog()

                If Not frmRemoveNotesStatus.intOKClicked = 0 Then
                    If frmRemoveNotesStatus.optDelete.Checked.Equals(True) Then
                        If objNote.Delete Then
                            NoteRemove = 1
                        Else
                            NoteRemove = 2
                        End If
                    Else
                        If objNote.Detach Then
                            NoteRemove = 3
                        Else
                            NoteRemove = 4
                        End If
                    End If
                Else
                    NoteRemove = 0
                End If
            End If
        Catch ex As Exception
            Err.Clear()
            NoteRemove = -1
        Finally
            'release form from memory
            frmRemoveNotesStatus = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shortens the text to a fixed length
    ''' </summary>
    ''' <param name="strRaw">Raw Email Notes</param>
    ''' <returns>Adjusted Email Notes in String</returns>
    ''' <remarks>None</remarks>
    Public Function GetFixedLength(ByVal strRaw As String) As String
        Dim strSubject As String

        Try
            If strRaw.Length > 30 Then
                strSubject = strRaw.Substring(0, 27) + "..."
            Else
                strSubject = strRaw
            End If

        Catch ex As Exception
            Err.Clear()
            strSubject = strRaw
        End Try

        Return strSubject
    End Function

    ''' <summary>
    ''' Wraps the Email Note into lines of the given width
    ''' </summary>
    ''' <param name="strRaw">Raw Email Note</param>
    ''' <param name="intLineWidth">Current Line Length</param>
    ''' <param name="intMaxSize">Maximum characters for display in Tooltip</param>
    ''' <returns>Wrapped content in String</returns>
    ''' <remarks>None</remarks>
    Public Function GetStringWrap(ByVal strRaw As String, ByVal intLineWidth As Integer, ByVal intMaxSize As Integer) As String
        Dim MemStr() As String, line As String = ""
        Dim out As String = "", strLins As String = "", wordstr As String = "", word As String = ""
        Dim wordarr() As String
        Dim strInCopy As String
        Dim blnIsDidTruncate As Boolean = False

        strInCopy = strRaw.Replace(vbCrLf, vbCr)

        Dim i As Integer
        Dim j As Integer
        Try
            MemStr = Split(strInCopy, vbCr, 8)
            If Join(MemStr, " ").Length < strInCopy.Length Then
                blnIsDidTruncate = True
            End If


            For i = MemStr.GetLowerBound(0) To MemStr.GetUpperBound(0)
                line = MemStr(i) ' Take the ith of those multiple lines
                If line.Length.Equals(0) Then
                    'empty line, nothing to add
                Else
                    If line.Length <= intLineWidth Then
                        out = IIf(out.Equals(""), line, out & vbCr & line)

                    Else 'only lines longer than our designated width of the lines need to be worked on
                        wordarr = Split(line, " ")
                        strLins = ""
                        wordstr = ""
                        For j = wordarr.GetLowerBound(0) To wordarr.GetUpperBound(0) ' Take the jth of those multiple words
                            word = wordarr(j)

                            If wordstr.Equals("") Then
                                wordstr = word
                            ElseIf Len(wordstr & " " & word) > intLineWidth Then
                                strLins = IIf(strLins.Equals(""), wordstr & vbCr, strLins & " " & wordstr & vbCr)
                                wordstr = word
                            Else
                                wordstr = IIf(wordstr.Equals(""), word, wordstr & " " & word)
                            End If

                            word = ""

                            If Len(IIf(out.Equals(""), strLins & vbCr & wordstr, out & vbCr & strLins & vbCr & wordstr)) > intMaxSize Then Exit For

                        Next j

                        out = IIf(out.Equals(""), strLins & vbCr & wordstr, out & vbCr & strLins & wordstr)

                    End If
                End If

                If out.Length > intMaxSize Then Exit For

            Next i

            If intMaxSize > out.Length Then
                GetStringWrap = IIf(blnIsDidTruncate, out & " ...", out)
            Else
                GetStringWrap = out.Substring(0, intMaxSize).ToString & " ..."
            End If


        Catch ex As Exception
            GetStringWrap = IIf(strRaw.Length < intMaxSize, strRaw, strRaw.Substring(0, intMaxSize).ToString & " ...")
        End Try


    End Function

    ''' <summary>
    ''' Gets the Fixed Tooltip Size
    ''' </summary>
    ''' <param name="strRaw">Raw Email Note</param>
    ''' <returns>Maximum characters for display in Tooltip in String</returns>
    ''' <remarks>None</remarks>
    Public Function GetFixedToolTipSize(ByVal strRaw As String) As String
        Return GetStringWrap(strRaw, 50, 200) & vbCrLf & Space(50)
    End Function

    ''' <summary>
    ''' Add Download Trial or Expired Notification on EN4O Form if Pre-Formatted Notes were used
    ''' </summary>
    ''' <param name="strHTMLBody">The Formatted Email Notes</param>
    ''' <returns>Trial Expired Download HTML in String</returns>
    ''' <remarks>None</remarks>
    Public Function AddTrialExpiredInfo(ByVal strHTMLBody As String) As String
        Dim strAddTrialExpiredInfo As String
        Dim intStart As Integer
        Dim intTempStart As Integer


        strAddTrialExpiredInfo = strHTMLBody


        'look for the string body index
        intStart = 0
        intTempStart = 0
        Try

            If strHTMLBody.Trim.Equals("") Then
                strAddTrialExpiredInfo = ""
                Return strAddTrialExpiredInfo
            End If
            intStart = strHTMLBody.ToUpper.IndexOf("<BODY", 1)
            intTempStart = strHTMLBody.IndexOf(">", intStart)
            strAddTrialExpiredInfo = strHTMLBody.Substring(0, intTempStart + 1) & GetTrialExpiredContent() & strHTMLBody.Substring(intTempStart + 1)

        Catch ex As Exception
            Err.Clear()
        End Try

        Return strAddTrialExpiredInfo
    End Function

    Private Function GetTrialExpiredContent() As String
        Dim strTrialExpiredContent As String = ""
        Try

            strTrialExpiredContent = "<p><font face=" & """" & "Calibri" & """" & " color=" & """" & "#FF0000" & """" & " size=" & """" & "2" & """" & ">" & vbNewLine & _
                    "Your Email Notes for Outlook Trial has Expired!<br>" & vbNewLine & _
                    "<a target=" & """" & "_blank" & """" & " href=" & """" & "http://www.order.example/sr/en2/order.asp" & """" & ">" & "Register Now" & "</a> " & vbNewLine & _
                    "to edit existing notes and to create new notes." & "</font>" & vbNewLine & "</p>"

        Catch ex As Exception
            Err.Clear()
        End Try

        Return strTrialExpiredContent
    End Function

    ''' <summary>
    ''' Opens a prepared deactivation Email for the user to send when there is no internet connection
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DisplayDeactivationEmailNoNetConnection()
        Dim omailnotify As Outlook.MailItem = Nothing
        Try

            'the message is stored as Yes|To|Subject|Body
            If g_strNoInternetDeactEmail.StartsWith("Yes|") Then
                Dim strTabParams() As String = g_strNoInternetDeactEmail.Split("|"c)
                omailnotify = golApp.CreateItem(Outlook.OlItemType.olMailItem)
                omailnotify.To = strTabParams(1).ToString
                omailnotify.Subject = strTabParams(2).ToString
                omailnotify.Body = strTabParams(3).ToString
                omailnotify.Display()
            End If
        Catch ex As Exception
            Err.Clear()
        Finally
            omailnotify = Nothing
            g_strNoInternetDeactEmail = ""
        End Try
    End Sub

    ''' <summary>
    ''' Updates User Properties of the Mail Item on Outlook 2003 to Outlook 2010 (Send and Hide)
    ''' </summary>
    ''' <param name="oMail">Mail object</param>
    ''' <param name="blnDeletePropInspActivate">Boolean if you need to delete properties on Inspectors' activate event</param>
    ''' <remarks>None</remarks>
    Public Sub MailItemSendHideUserProperties(ByVal oMail As Outlook.MailItem, Optional ByVal blnDeletePropInspActivate As Boolean = False)

        'these user properties are needed by the email
        'SSPLENEID1
        'EmailNotes
        'EmailNotesColor
        Try

            Dim strEntryIdPostNoteEmail As String = "", strNote As String = "", strNotesEID As String = ""
            Dim strColor As String = "", strFlagDeletedItem As String = "", strClsify As String = ""

            Dim strENNoPromptAttach As String = ""
            Dim blnShowNotePossibleAttach As Boolean = False

            strEntryIdPostNoteEmail = GetENProcessedItemProperty(oMail, "SSPLENEID1") & ""
            strNote = GetENProcessedItemProperty(oMail, "EmailNotes") & ""

            strColor = GetENProcessedItemProperty(oMail, "EmailNotesColor") & ""
            strFlagDeletedItem = GetENProcessedItemProperty(oMail, "FlagDeletedItem") & ""
            strClsify = GetENProcessedItemProperty(oMail, "ENNotesEID") & ""

            strENNoPromptAttach = GetENProcessedItemProperty(oMail, "ENNoPromptAttach") & ""

            'blnDeletePropInspActivate is False when called from the Inspectors_New event
            If blnDeletePropInspActivate Then
                Try

                    DeleteENProcessedUserProperties(oMail, "SSPLENEID1", True)
                    DeleteENProcessedUserProperties(oMail, "EmailNotes", True)

                    DeleteENProcessedUserProperties(oMail, "EmailNotesColor", True)

                    DeleteENProcessedUserProperties(oMail, "FlagDeletedItem", True)

                    DeleteENProcessedUserProperties(oMail, "ENNotesEID", True)

                    DeleteENProcessedUserProperties(oMail, "ENNoPromptAttach", True)

                Catch ex As Exception
                    Err.Clear()
                End Try

                Try
                    oMail.Save()
                Catch ex As Exception
                    Err.Clear()
                End Try
            End If

            AddENProcessedUserProperties(oMail, "SSPLENEID1", strEntryIdPostNoteEmail, True)
            AddENProcessedUserProperties(oMail, "EmailNotes", strNote, True)

            AddENProcessedUserProperties(oMail, "EmailNotesColor", strColor, True)

            AddENProcessedUserProperties(oMail, "FlagDeletedItem", strFlagDeletedItem, True)

            AddENProcessedUserProperties(oMail, "ENNotesEID", strClsify, True)

            AddENProcessedUserProperties(oMail, "ENNoPromptAttach", strENNoPromptAttach, True)


            oMail.Save()
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & Err.Description, vbExclamation, "basEmailNotes.MailItemSendHideUserProperties " & g_AppTitle)
        End Try

    End Sub

End Module
