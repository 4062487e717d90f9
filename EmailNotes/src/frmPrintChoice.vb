' Prints an email's note, alone or together with the email, from a choice the user makes on this
' dialog. Callers must run SetPrintProperties after constructing the form and before showing it,
' because the Print handler reads only the fields it fills. PrintEmailNotes returns a file path
' and HTML content joined by a pipe. The handler splits them into strFilePath and strHTMLContent,
' which PrintUsingBrowser and PrintUsingWord then read. The Print handler does not close the form
' itself but sets blnCloseForm, and the Activated handler closes the form when it next gains
' focus.
Option Compare Text

Imports Microsoft.Office.Interop

Public Class frmPrintChoice
    Dim strNotes As String
    Dim strSubjects As String
    Dim strDates As String
    Dim strTos As String
    Dim strFroms As String
    ''' <summary>
    ''' Holds the Outlook item only while the dialog is open; FormClosing sets it to Nothing.
    ''' </summary>
    Dim objMail As Outlook.MailItem

    Dim strFilePath As String
    Dim strHTMLContent As String
    ''' <summary>
    ''' Set by the Print handler so that the Activated handler, not the click handler, does the
    ''' closing.
    ''' </summary>
    Dim blnCloseForm As Boolean = False


    ''' <summary>
    ''' This sub sets the value of global private variables in the form. This sub is called externally
    ''' by other routines. When called externally, it is called before the form.show method and after
    ''' calling the form constructor
    ''' </summary>
    Public Sub SetPrintProperties(ByVal strNoteContent As String, ByVal strFrom As String, ByVal strTo As String, ByVal strSubject As String, ByVal strDate As String, ByVal objMailItem As Outlook.MailItem)
        Try
            strNotes = strNoteContent
            strSubjects = strSubject
            strDates = strDate
            strTos = strTo
            strFroms = strFrom
            objMail = objMailItem
        Catch excError As Exception
            ' Every handler in this form reports an error this way and then clears Err, so the
            ' error never reaches the caller.
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.SetPrintProperties - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Routes the print request to either the browser or the Word or Ignores it
    ''' Based on the value in the PrintUsing key
    ''' </summary>
    Private Sub cmdPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrint.Click
        ' Stays -1 when no option button is checked; then nothing is printed and the close flag is
        ' not set, so the dialog stays open.
        Dim intPrintOption As Integer = -1
        Dim longLengthOfFirstFileName As Long
        Dim strEmailAndNotes As String = ""
        longLengthOfFirstFileName = 0

        Try
            If optPrintNoteOnly.Checked Then
                intPrintOption = 0
            ElseIf optPrintNoteThenEmail.Checked Then
                intPrintOption = 1
            ElseIf optPrintEmailThenNote.Checked Then
                intPrintOption = 2
            End If

            If (intPrintOption <> -1) Then
                If intPrintOption.Equals(0) Then
                    ' Note-only printing passes Nothing for the mail item; options 1 and 2 pass
                    ' the stored item and differ only in the order code.
                    strEmailAndNotes = PrintEmailNotes(strNotes, strSubjects, strDates, strTos, strFroms, intPrintOption, Nothing)
                ElseIf intPrintOption.Equals(1) OrElse intPrintOption.Equals(2) Then
                    strEmailAndNotes = PrintEmailNotes(strNotes, strSubjects, strDates, strTos, strFroms, intPrintOption, objMail)
                End If

                ' An empty result skips printing, but the close flag below is still set.
                If (strEmailAndNotes <> "") Then
                    ' Splits at the first pipe, e.g. "a.htm|<html>" gives path "a.htm" and content
                    ' "<html>"; with no pipe IndexOf returns -1, Substring throws, and the Catch
                    ' reports it.
                    longLengthOfFirstFileName = strEmailAndNotes.IndexOf("|")
                    strFilePath = strEmailAndNotes.Substring(0, CType(longLengthOfFirstFileName, Integer))
                    strHTMLContent = strEmailAndNotes.Substring(CInt(longLengthOfFirstFileName + 1))
                    'Print the Document
                    If (GetPrintUsingSettings().Equals("Browser")) Then
                        PrintUsingBrowser()
                    ElseIf (GetPrintUsingSettings().Equals("Word")) Then
                        PrintUsingWord()
                    End If
                End If

                'Close the Dialog. The form will reactivate in the next cycle
                blnCloseForm = True
            End If
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.cmdPrint - " & g_AppTitle)
            Err.Clear()
        End Try

    End Sub

    Private Sub cmdCancel_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.cmdCancel - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub PrintUsingWord()
        Try
            ' Word receives both the HTML content and the file path, while the browser route uses
            ' only the path.
            PrintEmailNotesWithWord(strHTMLContent, strFilePath)
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.PrintUsingWord - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub PrintUsingBrowser()
        Try
            Application.DoEvents()
            ' Loads the file written by PrintEmailNotes into the embedded browser control.
            wbPrintDoc.Navigate(strFilePath)

            ' Pumps window messages until the page has fully loaded, so the print dialog below
            ' works on the complete document.
            While (wbPrintDoc.ReadyState <> WebBrowserReadyState.Complete)
                Application.DoEvents()
            End While

            wbPrintDoc.ShowPrintDialog()
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.PrintUsingBrowser - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmPrintChoice_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            'Close the form - not closed in the Print click event handler but just before reactivating the form
            If (blnCloseForm) Then
                ' Runs when focus returns to the dialog after a print request, for example once a
                ' print dialog has closed.
                Me.Close()
            End If
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.frmPrintChoice_Activated - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

    Private Sub frmPrintChoice_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            objMail = Nothing
        Catch excError As Exception
            basWordMail.MessageBox4Word("Error " & Err.Number & ": " & excError.Message.ToString, MsgBoxStyle.Exclamation, "frmPrintChoice.frmPrintChoice_FormClosing - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

End Class
