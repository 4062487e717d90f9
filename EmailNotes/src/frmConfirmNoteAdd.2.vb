' Shows a note that may already cover the current email, in that note's colour, and stores the
' user's Yes or No answer in blnYes. SetValues must run before the form loads, because Load copies
' the stored text and colour into txtNotes. Both buttons hide the form rather than close it, so
' the answer can still be read afterwards.
Option Compare Text

Public Class frmConfirmNoteAdd

    ''' <summary>
    ''' This stays False unless Yes is clicked. If the form is dismissed another way, it keeps its
    ''' previous value.
    ''' </summary>
    Public blnYes As Boolean = False
    Private m_strColor As String = ""
    Private m_strNotes As String = ""

    ''' <summary>
    ''' This only stores the values. They take effect in Load, so calling it after the form is shown
    ''' changes nothing on screen.
    ''' </summary>
    Public Sub SetValues(ByVal strNoteContents As String, ByVal strColor As String)
        m_strNotes = strNoteContents
        m_strColor = strColor
    End Sub

    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        blnYes = True
        Me.Hide()
    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        blnYes = False
        Me.Hide()
    End Sub

    Private Sub frmConfirmNoteAdd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim lngError As Integer = 0
        Try
            lngError = 1
            lblInfo1.Text = "An existing note was found that may be for the same topic as this email." & vbCrLf & _
                "The note is shown below." & vbCrLf & vbCrLf & _
                "Would you like to link the current email to the existing note (click No if you " & vbCrLf & _
                "wish to create a new note for this email)?"

            lngError = 2
            txtNotes.Text = m_strNotes
            lngError = 3
            ' The stored colour string is converted to a number and read as an OLE colour. If that
            ' fails, lngError is 3 and the catch applies the default form colour.
            txtNotes.BackColor = System.Drawing.ColorTranslator.FromOle(CLng(m_strColor))
            lngError = 4
            txtNotes.ContextMenuStrip = cmsEmptyContextMenu

        Catch ex As Exception
            ' Only a colour failure gets a fallback. The catch also sets the empty context menu,
            ' which step 4 would have assigned. Failures at other steps are silently ignored.
            If lngError = 3 Then
                Err.Clear()
                txtNotes.ContextMenuStrip = cmsEmptyContextMenu
                txtNotes.BackColor = System.Drawing.ColorTranslator.FromOle(CLng(GetDefaultFormColor()))
            End If
        End Try

    End Sub
End Class
