' A dialog that prints a note alone or with its Outlook mail item, by way of either an embedded
' browser control or Word. The caller stores the note fields and the mail item with
' SetPrintProperties, and the print button later reads them. The print button maps the chosen
' option to mode 0, 1 or 2 and passes it to PrintEmailNotes. It then splits the returned
' "path|html" string and sends it to the printing route named by GetPrintUsingSettings. After a
' print attempt the form closes itself on its next activation, and closing drops the mail
' reference.
Option Compare Text
Public Class frmPrintChoice
    ''' <summary>
    ''' These fields are filled by SetPrintProperties and read only by cmdPrint_Click, so they stay
    ''' Nothing if the print button is clicked before that call.
    ''' </summary>
    Dim strNotes, strSubjects, strDates, strTos, strFroms As String
    Dim objMail As Microsoft.Office.Interop.Outlook.MailItem
    Dim strFilePath As String
    Dim strHTMLContent As String
    ''' <summary>
    ''' Set after a print attempt, so that the Activated handler closes the form.
    ''' </summary>
    Dim blnCloseForm As Boolean = False

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub SetPrintProperties(ByVal strNoteContent As String, _
                                  ByVal strFrom As String, _
                                  ByVal strTo As String, _
                                  ByVal strSubject As String, _
                                  ByVal strDate As String, _
                                  ByVal objMailItem As Microsoft.Office.Interop.Outlook.MailItem)
        Try
            strNotes = strNoteContent
            strSubjects = strSubject
            strDates = strDate
            strTos = strTo
            strFroms = strFrom
            objMail = objMailItem
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                     48, "frmPrintChoice.SetPrintProperties - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub


    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' A value of -1 means no option was selected: nothing is printed and the form stays open.
        Dim i As Integer = -1
        Dim l As Long
        Dim strFileLocHTML As String = ""
        Dim strTempNotesHTML As String = ""
        l = 0
        Try
            If optPrintNoteOnly.Checked Then
                i = 0
            ElseIf optPrintNoteThenEmail.Checked Then
                i = 1
            ElseIf optPrintEmailThenNote.Checked Then
                i = 2
            End If
            If i <> -1 Then
                ' Mode 0 passes Nothing for the mail item, so only modes 1 and 2 give
                ' PrintEmailNotes the email.
                If i.Equals(0) Then
                    strFileLocHTML = PrintEmailNotes(strNotes, strSubjects, strDates, strTos, strFroms, i, Nothing)
                ElseIf i.Equals(1) OrElse i.Equals(2) Then
                    strFileLocHTML = PrintEmailNotes(strNotes, strSubjects, strDates, strTos, strFroms, i, objMail)
                End If
                ' An empty result skips printing but still marks the form to close.
                If strFileLocHTML <> "" Then
                    ' The result must contain "|"; for example "C:\t\n.htm|<html>…" gives
                    ' strFilePath "C:\t\n.htm" and strHTMLContent "<html>…". Without "|", IndexOf
                    ' returns -1, Substring(0, -1) throws, and the Catch reports it.
                    l = strFileLocHTML.IndexOf("|")
                    strFilePath = strFileLocHTML.Substring(0, l)
                    strHTMLContent = strFileLocHTML.Substring(l + 1)
                    ' Any setting value other than "Browser" or "Word" prints nothing.
                    If GetPrintUsingSettings.Equals("Browser") Then
                        PrintUsingBrowser()
                    ElseIf GetPrintUsingSettings.Equals("Word") Then
                        PrintUsingWord()
                    End If
                End If
                ' The form is not closed here; the Activated handler closes it the next time the
                ' form is activated.
                blnCloseForm = True 'close this form after printing
            End If
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                     48, "frmPrintChoice.cmdPrint - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    Private Sub cmdCancel_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                     48, "frmPrintChoice.cmdCancel - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    Private Sub PrintUsingWord()
        Try
            PrintEmailNotesWithWord(strHTMLContent, strFilePath)
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                    48, "frmPrintChoice.PrintUsingWord - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub PrintUsingBrowser()
        Try
            'Let the webbrowser control load the whole HTML before printing it.
            Application.DoEvents()
            wbPrintDoc.Navigate(strFilePath) 'Load the HTML of the note on Browser
            ' Messages are pumped until loading is complete, so the print dialog sees the whole
            ' page rather than a partial one.
            While Not wbPrintDoc.ReadyState = WebBrowserReadyState.Complete
                Application.DoEvents()
            End While
            wbPrintDoc.ShowPrintDialog()
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                    48, "frmPrintChoice.PrintUsingBrowser - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmPrintChoice_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Closes the dialog only after cmdPrint_Click has made a print attempt; an ordinary
            ' activation leaves it open.
            If blnCloseForm Then Me.Close()
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                     48, "frmPrintChoice.frmPrintChoice_Activated - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmPrintChoice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Drops this form's reference to the Outlook mail item that was set in
            ' SetPrintProperties.
            objMail = Nothing
        Catch ex As Exception
            MessageBox4Word("Error " & Err.Number & ": " & ex.Message.ToString, _
                                    48, "frmPrintChoice.frmPrintChoice_FormClosing - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub
End Class
