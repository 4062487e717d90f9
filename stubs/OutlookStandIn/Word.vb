' Stand-in for Microsoft Word's automation object (ProgId "Word.Application"), only as far as the
' EmailNotes add-in prints through it: plain work on Linux; not Microsoft's library. PrintOut appends
' the document's text to the print-out file EmailNotes-printout.txt in $TMPDIR (or /tmp).

Namespace Microsoft.Office.Interop.Word

    <ProgId("Word.Application")>
    Public Class Application
        Private ReadOnly m_Normal As New Template
        Private ReadOnly m_Documents As New Documents

        Public ReadOnly Property NormalTemplate As Template
            Get
                Return m_Normal
            End Get
        End Property

        Public ReadOnly Property Documents As Documents
            Get
                Return m_Documents
            End Get
        End Property

        Public Property Caption As String = "Microsoft Word"
        Public Property Visible As Boolean

        ''' <summary>88 (wdDialogFilePrint) is the one dialog the add-in opens.</summary>
        Public Function Dialogs(ByVal Index As Integer) As Dialog
            Return New Dialog(Me)
        End Function

        Public Sub Quit(Optional ByVal SaveChanges As Object = Nothing, Optional ByVal OriginalFormat As Object = Nothing,
                        Optional ByVal RouteDocument As Object = Nothing)
            m_Documents.m_List.Clear()
        End Sub
    End Class

    Public Class Template
        Public Property Saved As Boolean
    End Class

    Public Class Documents
        Friend ReadOnly m_List As New List(Of Document)

        Public Function Add(Optional ByVal Template As Object = Nothing) As Document
            Return Opened(New Document(Me, "Document" & (m_List.Count + 1), ""))
        End Function

        Public Function Open(ByVal FileName As Object) As Document
            Return Opened(New Document(Me, Path.GetFileName(CStr(FileName)), File.ReadAllText(CStr(FileName))))
        End Function

        Private Function Opened(ByVal objDoc As Document) As Document
            m_List.Add(objDoc)
            Return objDoc
        End Function
    End Class

    Public Class Document
        Private ReadOnly m_Documents As Documents
        Private ReadOnly m_Name As String
        Private ReadOnly m_Text As String

        Friend Sub New(ByVal objDocuments As Documents, ByVal strName As String, ByVal strText As String)
            m_Documents = objDocuments
            m_Name = strName
            m_Text = strText
        End Sub

        ''' <summary>Appends the document, as text, to the print-out file.</summary>
        Public Sub PrintOut(Optional ByVal Background As Object = Nothing)
            File.AppendAllText(Path.Combine(Path.GetTempPath(), "EmailNotes-printout.txt"),
                               "==== " & m_Name & " printed " & Now.ToString("yyyy-MM-dd HH:mm:ss") & vbLf &
                               Outlook.OutlookItem.HtmlToText(m_Text) & vbLf)
        End Sub

        Public Sub Close(Optional ByVal SaveChanges As Object = Nothing)
            m_Documents.m_List.Remove(Me)
        End Sub
    End Class

    ''' <summary>The print dialog: Display asks the user to print the open document; -1 for OK, 0 for
    ''' Cancel. Execute prints it.</summary>
    Public Class Dialog
        Private ReadOnly m_Word As Application

        Friend Sub New(ByVal objWord As Application)
            m_Word = objWord
        End Sub

        Public Function Display(Optional ByVal TimeOut As Object = Nothing) As Integer
            Dim intAnswer As Windows.Forms.DialogResult = Windows.Forms.MessageBox.Show("Print the document?", m_Word.Caption,
                                                                                          Windows.Forms.MessageBoxButtons.OKCancel)
            Return If(intAnswer = Windows.Forms.DialogResult.OK, -1, 0)
        End Function

        Public Property Background As Boolean

        ''' <summary>Prints the active document, the one opened last.</summary>
        Public Sub Execute()
            m_Word.Documents.m_List.Last().PrintOut(Background)
        End Sub
    End Class

End Namespace
