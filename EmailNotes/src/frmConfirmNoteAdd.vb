Option Compare Text

Public Class frmConfirmNoteAdd

    Dim m_strColor As String = ""
    Dim m_strNotes As String = ""
    Public blnYes As Boolean = False

    ''' <summary>
    ''' Call before showing the form; Load reads both fields.
    ''' </summary>
    Public Sub SetValues(ByVal strNoteContents As String, ByVal strColor As String)

        m_strNotes = strNoteContents
        m_strColor = strColor

    End Sub

    ''' <summary>
    ''' Both buttons return DialogResult.Cancel, so blnYes alone tells Yes from No; Hide keeps the
    ''' form readable.
    ''' </summary>
    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click

        blnYes = True
        Me.Hide()

    End Sub

    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click

        blnYes = False
        Me.Hide()

    End Sub

    Private Sub frmConfirmNoteAdd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Records the failing step; only step 3 is recovered, and its recovery still applies
        ' step 4; any other failure leaves the later steps undone.
        Dim intCurrentStep As Integer = 0

        Try

            'display note contents
            intCurrentStep = 1
            lblInfo1.Text = "An existing note was found that may be for the same topic as this email." + vbNewLine + _
            "The note is shown below." + vbNewLine + vbNewLine + _
            "Would you like to link the current email to the existing note (click No if you " + vbNewLine + _
            "wish to create a new note for this email)?"

            intCurrentStep = 2
            txtNotes.Text = m_strNotes

            intCurrentStep = 3
            ' A colour string that CLng cannot convert throws here, and the Catch applies the
            ' default form colour instead.
            txtNotes.BackColor = ColorTranslator.FromOle(CLng(m_strColor))

            intCurrentStep = 4
            txtNotes.ContextMenuStrip = cmsEmptyContextMenu

        Catch ex As Exception

            'error handling for step 3
            'get here if invalid color stored
            'reset default color 
            If intCurrentStep = 3 Then
                Err.Clear()
                txtNotes.ContextMenuStrip = cmsEmptyContextMenu
                txtNotes.BackColor = ColorTranslator.FromOle(CLng(GetDefaultFormColor()))
            End If

        End Try

    End Sub
End Class
