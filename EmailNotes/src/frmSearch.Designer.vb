<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSearch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.cmdSearch = New System.Windows.Forms.Button()
        Me.lvwNotes = New System.Windows.Forms.ListView()
        Me.colTopic = New System.Windows.Forms.ColumnHeader()
        Me.colLastDate = New System.Windows.Forms.ColumnHeader()
        Me.colNote = New System.Windows.Forms.ColumnHeader()
        Me.HtmlNote = New EmailNotes.HTMLTextBox()
        Me.lvwEmails = New System.Windows.Forms.ListView()
        Me.colSubject = New System.Windows.Forms.ColumnHeader()
        Me.colDate = New System.Windows.Forms.ColumnHeader()
        Me.colStatus = New System.Windows.Forms.ColumnHeader()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdReply = New System.Windows.Forms.Button()
        Me.cmdReplyAll = New System.Windows.Forms.Button()
        Me.cmdForward = New System.Windows.Forms.Button()
        Me.cmdViewEmails = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.Location = New System.Drawing.Point(12, 16)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(63, 15)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "Search for:"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(90, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(565, 23)
        Me.txtSearch.TabIndex = 1
        '
        'cmdSearch
        '
        Me.cmdSearch.Location = New System.Drawing.Point(661, 10)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(87, 27)
        Me.cmdSearch.TabIndex = 2
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'lvwNotes
        '
        Me.lvwNotes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTopic, Me.colLastDate, Me.colNote})
        Me.lvwNotes.FullRowSelect = True
        Me.lvwNotes.HideSelection = False
        Me.lvwNotes.Location = New System.Drawing.Point(12, 45)
        Me.lvwNotes.MultiSelect = False
        Me.lvwNotes.Name = "lvwNotes"
        Me.lvwNotes.Size = New System.Drawing.Size(736, 180)
        Me.lvwNotes.TabIndex = 3
        Me.lvwNotes.UseCompatibleStateImageBehavior = False
        Me.lvwNotes.View = System.Windows.Forms.View.Details
        '
        'colTopic
        '
        Me.colTopic.Text = "Topic"
        Me.colTopic.Width = 240
        '
        'colLastDate
        '
        Me.colLastDate.Text = "Last email"
        Me.colLastDate.Width = 100
        '
        'colNote
        '
        Me.colNote.Text = "Note"
        Me.colNote.Width = 380
        '
        'HtmlNote
        '
        Me.HtmlNote.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HtmlNote.Location = New System.Drawing.Point(12, 235)
        Me.HtmlNote.Name = "HtmlNote"
        Me.HtmlNote.ReadOnlyHTML = True
        Me.HtmlNote.Size = New System.Drawing.Size(440, 230)
        Me.HtmlNote.TabIndex = 4
        '
        'lvwEmails
        '
        Me.lvwEmails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colSubject, Me.colDate, Me.colStatus})
        Me.lvwEmails.FullRowSelect = True
        Me.lvwEmails.HideSelection = False
        Me.lvwEmails.Location = New System.Drawing.Point(462, 235)
        Me.lvwEmails.Name = "lvwEmails"
        Me.lvwEmails.Size = New System.Drawing.Size(286, 230)
        Me.lvwEmails.TabIndex = 5
        Me.lvwEmails.UseCompatibleStateImageBehavior = False
        Me.lvwEmails.View = System.Windows.Forms.View.Details
        '
        'colSubject
        '
        Me.colSubject.Text = "Linked email"
        Me.colSubject.Width = 140
        '
        'colDate
        '
        Me.colDate.Text = "Date"
        Me.colDate.Width = 80
        '
        'colStatus
        '
        Me.colStatus.Text = "Status"
        Me.colStatus.Width = 60
        '
        'cmdSave
        '
        Me.cmdSave.Enabled = False
        Me.cmdSave.Location = New System.Drawing.Point(12, 475)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(87, 27)
        Me.cmdSave.TabIndex = 6
        Me.cmdSave.Text = "Sa&ve note"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdReply
        '
        Me.cmdReply.Enabled = False
        Me.cmdReply.Location = New System.Drawing.Point(215, 475)
        Me.cmdReply.Name = "cmdReply"
        Me.cmdReply.Size = New System.Drawing.Size(87, 27)
        Me.cmdReply.TabIndex = 7
        Me.cmdReply.Tag = "1"
        Me.cmdReply.Text = "&Reply"
        Me.cmdReply.UseVisualStyleBackColor = True
        '
        'cmdReplyAll
        '
        Me.cmdReplyAll.Enabled = False
        Me.cmdReplyAll.Location = New System.Drawing.Point(308, 475)
        Me.cmdReplyAll.Name = "cmdReplyAll"
        Me.cmdReplyAll.Size = New System.Drawing.Size(87, 27)
        Me.cmdReplyAll.TabIndex = 8
        Me.cmdReplyAll.Tag = "2"
        Me.cmdReplyAll.Text = "Reply &All"
        Me.cmdReplyAll.UseVisualStyleBackColor = True
        '
        'cmdForward
        '
        Me.cmdForward.Enabled = False
        Me.cmdForward.Location = New System.Drawing.Point(401, 475)
        Me.cmdForward.Name = "cmdForward"
        Me.cmdForward.Size = New System.Drawing.Size(87, 27)
        Me.cmdForward.TabIndex = 9
        Me.cmdForward.Tag = "3"
        Me.cmdForward.Text = "&Forward"
        Me.cmdForward.UseVisualStyleBackColor = True
        '
        'cmdViewEmails
        '
        Me.cmdViewEmails.Enabled = False
        Me.cmdViewEmails.Location = New System.Drawing.Point(494, 475)
        Me.cmdViewEmails.Name = "cmdViewEmails"
        Me.cmdViewEmails.Size = New System.Drawing.Size(161, 27)
        Me.cmdViewEmails.TabIndex = 10
        Me.cmdViewEmails.Tag = "4"
        Me.cmdViewEmails.Text = "&View email(s)"
        Me.cmdViewEmails.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(661, 475)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(87, 27)
        Me.cmdClose.TabIndex = 11
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmSearch
        '
        Me.AcceptButton = Me.cmdSearch
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(760, 514)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.lvwNotes)
        Me.Controls.Add(Me.HtmlNote)
        Me.Controls.Add(Me.lvwEmails)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdReply)
        Me.Controls.Add(Me.cmdReplyAll)
        Me.Controls.Add(Me.cmdForward)
        Me.Controls.Add(Me.cmdViewEmails)
        Me.Controls.Add(Me.cmdClose)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSearch"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Search Notes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lvwNotes As System.Windows.Forms.ListView
    Friend WithEvents colTopic As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLastDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colNote As System.Windows.Forms.ColumnHeader
    Friend WithEvents HtmlNote As EmailNotes.HTMLTextBox
    Friend WithEvents lvwEmails As System.Windows.Forms.ListView
    Friend WithEvents colSubject As System.Windows.Forms.ColumnHeader
    Friend WithEvents colDate As System.Windows.Forms.ColumnHeader
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdReply As System.Windows.Forms.Button
    Friend WithEvents cmdReplyAll As System.Windows.Forms.Button
    Friend WithEvents cmdForward As System.Windows.Forms.Button
    Friend WithEvents cmdViewEmails As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
End Class
