Option Explicit On

Imports System.Text.RegularExpressions

''' <summary>
''' The note editor of the task pane, the note dialog and the auto-link prompt. The note is edited
''' as plain text; HTMLBody gives it as the add-in's note page and reads such a page back.
''' </summary>
Public Class HTMLTextBox

    Public Event NotesPaneLostFocus(ByVal strHTMLNotes As String)
    Public Event NoteColorChanged(ByVal myColor As System.Drawing.Color)

    Private m_strHTML As String = ""        'the page last given to HTMLBody
    Private m_strText As String = ""        'its text, as shown
    Private m_strLastText As String = ""    'the text when the editor last lost focus
    Private m_strBeforeUndo As String       'the text before the last Undo, for Redo
    Private m_strAfterUndo As String        'the text the last Undo left
    Private m_blnFrmInsFormOpened As Boolean

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        For Each strItem As String In New String() {"Cu&t", "&Copy", "&Paste", "Select &All", "Insert &Date"}
            cmsNotes.Items.Add(strItem)
        Next
        ' The note colours; each item's Tag is the OLE colour for ChangeNoteColor.
        ColorItemAdd("Blue", RGB(208, 247, 244))
        ColorItemAdd("Green", RGB(209, 251, 203))
        ColorItemAdd("Pink", RGB(253, 208, 251))
        ColorItemAdd("Purple", RGB(219, 210, 239))
        ColorItemAdd("White", RGB(253, 253, 253))
        ColorItemAdd("Yellow", RGB(255, 255, 128))
    End Sub

    Private Sub ColorItemAdd(ByVal strName As String, ByVal lngColor As Long)
        cmsNotes.Items.Add("&" & strName, CType(My.Resources.Resources.ResourceManager.GetObject(LCase(strName)), Image)).Tag = lngColor
    End Sub

    ''' <summary>
    ''' Get returns the note as it was set while it is unedited, otherwise the edited text as a note
    ''' page (markup escaped, line breaks as &lt;br/&gt;); either page's bgcolor is the editor's
    ''' colour (BG_Color), so a colour change alone changes the page.
    ''' </summary>
    Public Property HTMLBody() As String
        Get
            Dim strHTML As String = m_strHTML
            If Not wbHTMLTextBox.Text.Equals(m_strText) Then strHTML = New clsEmailNotes().ConvertToHTML(Regex.Replace(wbHTMLTextBox.Text, "\r\n|\r|\n", vbCrLf))
            Return Regex.Replace(strHTML, "(<body bgcolor=')[^']*", "${1}" & GetHexColor(BG_Color), RegexOptions.IgnoreCase)
        End Get
        Set(ByVal value As String)
            m_strHTML = value & ""
            SetFontValues(wbHTMLTextBox)
            m_strText = HTMLToText(m_strHTML)
            wbHTMLTextBox.Text = m_strText
            ' The caret at the start, as in a new page: otherwise Mono's TextBox selects all of a new
            ' text when it next gets the focus, and the date or a key typed would replace the note.
            wbHTMLTextBox.Select(0, 0)
            ' A new note starts a new undo history, as on Windows (Mono's TextBox keeps the old one).
            wbHTMLTextBox.ClearUndo()
            m_strLastText = m_strText
        End Set
    End Property

    ''' <summary>
    ''' The text a browser shows of a page: no head, styles, scripts or comments; line breaks of the
    ''' source are layout only, while &lt;br&gt; and the end of a paragraph break the line.
    ''' </summary>
    Private Shared Function HTMLToText(ByVal strHTML As String) As String
        Dim strText As String

        strText = Regex.Replace(strHTML, "<!--.*?-->|<(head|style|script|title)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        strText = Regex.Replace(strText, "[\r\n]", "")
        strText = Regex.Replace(strText, "<br\s*/?>|</(p|div)\s*>", vbCrLf, RegexOptions.IgnoreCase)
        strText = System.Net.WebUtility.HtmlDecode(Regex.Replace(strText, "<[^>]*>", "")).Replace(ChrW(160), " ")
        If strText.EndsWith(vbCrLf) Then strText = strText.Substring(0, strText.Length - 2)
        If strText.Trim() = "" Then strText = ""

        Return strText
    End Function

    ''' <summary>
    ''' True while nothing is typed: an empty note or the placeholder STR_NONOTES_TP.
    ''' </summary>
    Public ReadOnly Property IsBlankNote() As Boolean
        Get
            Dim strText As String = wbHTMLTextBox.Text.Trim()
            Return strText = "" OrElse strText = HTMLToText(STR_NONOTES_TP)
        End Get
    End Property

    Public Property BG_Color() As Color
        Get
            Return wbHTMLTextBox.BackColor
        End Get
        Set(ByVal value As Color)
            wbHTMLTextBox.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' A read-only note keeps only Copy and Select All in its menu.
    ''' </summary>
    Public WriteOnly Property ReadOnlyHTML() As Boolean
        Set(ByVal value As Boolean)
            wbHTMLTextBox.ReadOnly = value
            For Each mnuItem As ToolStripItem In cmsNotes.Items
                mnuItem.Enabled = Not value OrElse mnuItem.Text = "&Copy" OrElse mnuItem.Text = "Select &All"
            Next
        End Set
    End Property

    Public WriteOnly Property EnableContextMenu() As Boolean
        Set(ByVal value As Boolean)
            wbHTMLTextBox.ContextMenuStrip = If(value, cmsNotes, New ContextMenuStrip)
        End Set
    End Property

    Public WriteOnly Property SetFocus() As Boolean
        Set(ByVal value As Boolean)
            If value Then wbHTMLTextBox.Focus()
        End Set
    End Property

    Public Sub SetFocusOnNotes(ByVal blnFocus As Boolean)
        SetFocus = blnFocus
    End Sub

    ''' <summary>
    ''' The editor opens no form of its own; its menu is the one window it shows.
    ''' </summary>
    Public ReadOnly Property IsOtherFormsOpen() As Boolean
        Get
            Return cmsNotes.Visible
        End Get
    End Property

    Public WriteOnly Property IsFrmInsFormOpened() As Boolean
        Set(ByVal value As Boolean)
            m_blnFrmInsFormOpened = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the date and time at the caret, in the order the DateFormat setting names, with one
    ''' space on each side, as basNotesRightClick.InsertDateTime does.
    ''' </summary>
    Public Sub InsertDateTime()
        Dim strDate As String = Format(Now, "dd-MMM-yyyy")
        Dim strTime As String = Format(Now, "hh:mm tt")

        Select Case GetDefaultDateFormat()
            Case TIMEDATEFORMAT
                wbHTMLTextBox.SelectedText = " " & strTime & " " & strDate & " "
            Case DATEONLYFORMAT
                wbHTMLTextBox.SelectedText = " " & strDate & " "
            Case Else
                wbHTMLTextBox.SelectedText = " " & strDate & " " & strTime & " "
        End Select
    End Sub

    Public Sub Undo()
        m_strBeforeUndo = wbHTMLTextBox.Text
        wbHTMLTextBox.Undo()
        m_strAfterUndo = wbHTMLTextBox.Text
    End Sub

    ''' <summary>
    ''' Takes back the last Undo, unless the note was edited since.
    ''' </summary>
    Public Sub Redo()
        If wbHTMLTextBox.Text.Equals(m_strAfterUndo) Then wbHTMLTextBox.Text = m_strBeforeUndo
    End Sub

    Private Sub wbHTMLTextBox_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles wbHTMLTextBox.LostFocus
        If Not wbHTMLTextBox.Text.Equals(m_strLastText) Then
            m_strLastText = wbHTMLTextBox.Text
            RaiseEvent NotesPaneLostFocus(HTMLBody)
        End If
    End Sub

    Private Sub wbHTMLTextBox_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles wbHTMLTextBox.MouseDown
        OnMouseDown(e)
    End Sub

    Private Sub cmsNotes_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles cmsNotes.ItemClicked
        Try
            Select Case e.ClickedItem.Text
                Case "Cu&t"
                    CutNoteContentToClipBoard(wbHTMLTextBox)
                Case "&Copy"
                    CopySeletedNoteContent(wbHTMLTextBox)
                Case "&Paste"
                    PasteClipBoardContent(wbHTMLTextBox)
                Case "Select &All"
                    basNotesRightClick.SelectAll(wbHTMLTextBox)
                Case "Insert &Date"
                    InsertDateTime()
                Case Else
                    ChangeNoteColor(CLng(e.ClickedItem.Tag), Me)
                    RaiseEvent NoteColorChanged(BG_Color)
            End Select
        Catch ex As Exception
            MsgBox("Error " & Err.Number & ": " & ex.Message, MsgBoxStyle.Critical, "HTMLTextBox.cmsNotes_ItemClicked - " & g_AppTitle)
            Err.Clear()
        End Try
    End Sub

End Class

''' <summary>
''' The edit box of HTMLTextBox. Document.Body.InnerText is its plain text, as a browser gives the
''' text of its page.
''' </summary>
Public Class clsNoteTextBox
    Inherits TextBox

    Public Sub New()
        ' Mono's TextBox has an edit menu of its own that would hide the note's menu (cmsNotes).
        ContextMenu = Nothing
    End Sub

    Public ReadOnly Property Document() As clsNoteTextBox
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Body() As clsNoteTextBox
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property InnerText() As String
        Get
            Return Text
        End Get
    End Property

End Class
