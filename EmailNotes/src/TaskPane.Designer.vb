<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskPane
    Inherits System.Windows.Forms.UserControl

    'TaskPane overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaskPane))
        Me.ctxmnuVeldebexMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.objCopyNoteToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.objCopyNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.objCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.objSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.objChangeFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.objBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.objGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPink = New System.Windows.Forms.ToolStripMenuItem()
        Me.objPurple = New System.Windows.Forms.ToolStripMenuItem()
        Me.objWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.objYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblExpand1 = New System.Windows.Forms.Label()
        Me.cmdDeleteAttach = New System.Windows.Forms.Button()
        Me.cmsAttachNotes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.imglstButtonImages = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlxEmails = New System.Windows.Forms.Panel()
        Me.lnklblRegister = New System.Windows.Forms.LinkLabel()
        Me.lnklblxEmails = New System.Windows.Forms.LinkLabel()
        Me.lblNotesLinked = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.cmdRedo = New System.Windows.Forms.Button()
        Me.cmdUndo = New System.Windows.Forms.Button()
        Me.cmdRespond = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.cmdDate = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ctxmnuRespond = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuReply = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplyAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblContract = New System.Windows.Forms.Label()
        Me.lblContract_BG = New System.Windows.Forms.Label()
        Me.lblExpand1_BG = New System.Windows.Forms.Label()
        Me.pnlExpand = New System.Windows.Forms.Panel()
        Me.pctViewNotes = New System.Windows.Forms.PictureBox()
        Me.pctCreateNote = New System.Windows.Forms.PictureBox()
        Me.pctEmailNotesLogo = New System.Windows.Forms.PictureBox()
        Me.ToolTipforTaskPane = New System.Windows.Forms.ToolTip(Me.components)
        Me.lblMS2013BugState = New System.Windows.Forms.Label()
        Me.htmlEmailNotes = New EmailNotes.HTMLTextBox()
        Me.ctxmnuVeldebexMenu.SuspendLayout()
        Me.pnlxEmails.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButtons.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ctxmnuRespond.SuspendLayout()
        Me.pnlExpand.SuspendLayout()
        CType(Me.pctViewNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctCreateNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctEmailNotesLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ctxmnuVeldebexMenu
        '
        Me.ctxmnuVeldebexMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.objCopyNoteToClipboard, Me.objCopyNote, Me.objCut, Me.objPaste, Me.objSelectAll, Me.ToolStripSeparator1, Me.objChangeFont, Me.ToolStripSeparator2, Me.objBlue, Me.objGreen, Me.objPink, Me.objPurple, Me.objWhite, Me.objYellow})
        Me.ctxmnuVeldebexMenu.Name = "ctxmnuVeldebexMenu"
        Me.ctxmnuVeldebexMenu.Size = New System.Drawing.Size(201, 280)
        Me.ctxmnuVeldebexMenu.Text = "Veldebex"
        '
        'objCopyNoteToClipboard
        '
        Me.objCopyNoteToClipboard.Name = "objCopyNoteToClipboard"
        Me.objCopyNoteToClipboard.Size = New System.Drawing.Size(200, 22)
        Me.objCopyNoteToClipboard.Text = "Copy &Note to Clipboard"
        '
        'objCopyNote
        '
        Me.objCopyNote.Name = "objCopyNote"
        Me.objCopyNote.Size = New System.Drawing.Size(200, 22)
        Me.objCopyNote.Text = "C&opy"
        '
        'objCut
        '
        Me.objCut.Name = "objCut"
        Me.objCut.Size = New System.Drawing.Size(200, 22)
        Me.objCut.Text = "&Cut"
        '
        'objPaste
        '
        Me.objPaste.Name = "objPaste"
        Me.objPaste.Size = New System.Drawing.Size(200, 22)
        Me.objPaste.Text = "&Paste"
        '
        'objSelectAll
        '
        Me.objSelectAll.Name = "objSelectAll"
        Me.objSelectAll.Size = New System.Drawing.Size(200, 22)
        Me.objSelectAll.Text = "Select &All"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(197, 6)
        '
        'objChangeFont
        '
        Me.objChangeFont.Name = "objChangeFont"
        Me.objChangeFont.Size = New System.Drawing.Size(200, 22)
        Me.objChangeFont.Text = "EmailNotes &Settings"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(197, 6)
        '
        'objBlue
        '
        Me.objBlue.Image = My.Resources.Resources.blue
        Me.objBlue.Name = "objBlue"
        Me.objBlue.Size = New System.Drawing.Size(200, 22)
        Me.objBlue.Text = "&Blue"
        '
        'objGreen
        '
        Me.objGreen.Image = My.Resources.Resources.green
        Me.objGreen.Name = "objGreen"
        Me.objGreen.Size = New System.Drawing.Size(200, 22)
        Me.objGreen.Text = "&Green"
        '
        'objPink
        '
        Me.objPink.Image = My.Resources.Resources.pink
        Me.objPink.Name = "objPink"
        Me.objPink.Size = New System.Drawing.Size(200, 22)
        Me.objPink.Text = "P&ink"
        '
        'objPurple
        '
        Me.objPurple.Image = My.Resources.Resources.purple
        Me.objPurple.Name = "objPurple"
        Me.objPurple.Size = New System.Drawing.Size(200, 22)
        Me.objPurple.Text = "P&urple"
        '
        'objWhite
        '
        Me.objWhite.Image = My.Resources.Resources.white
        Me.objWhite.Name = "objWhite"
        Me.objWhite.Size = New System.Drawing.Size(200, 22)
        Me.objWhite.Text = "&White"
        '
        'objYellow
        '
        Me.objYellow.Image = My.Resources.Resources.yellow
        Me.objYellow.Name = "objYellow"
        Me.objYellow.Size = New System.Drawing.Size(200, 22)
        Me.objYellow.Text = "&Yellow"
        '
        'lblExpand1
        '
        Me.lblExpand1.AutoSize = True
        Me.lblExpand1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblExpand1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpand1.Location = New System.Drawing.Point(1, 0)
        Me.lblExpand1.Name = "lblExpand1"
        Me.lblExpand1.Size = New System.Drawing.Size(14, 13)
        Me.lblExpand1.TabIndex = 7
        Me.lblExpand1.Text = "<"
        '
        'cmdDeleteAttach
        '
        Me.cmdDeleteAttach.Location = New System.Drawing.Point(3, 2)
        Me.cmdDeleteAttach.Name = "cmdDeleteAttach"
        Me.cmdDeleteAttach.Size = New System.Drawing.Size(30, 28)
        Me.cmdDeleteAttach.TabIndex = 0
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdDeleteAttach, "Unlink/Delete Note")
        Me.cmdDeleteAttach.UseVisualStyleBackColor = True
        '
        'cmsAttachNotes
        '
        Me.cmsAttachNotes.Name = "cmsAttachNotes"
        Me.cmsAttachNotes.Size = New System.Drawing.Size(61, 4)
        '
        'imglstButtonImages
        '
        Me.imglstButtonImages.ImageStream = CType(resources.GetObject("imglstButtonImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imglstButtonImages.TransparentColor = System.Drawing.Color.Transparent
        Me.imglstButtonImages.Images.SetKeyName(0, "addnote")
        Me.imglstButtonImages.Images.SetKeyName(1, "deletenote")
        Me.imglstButtonImages.Images.SetKeyName(2, "datetime")
        Me.imglstButtonImages.Images.SetKeyName(3, "print")
        '
        'pnlxEmails
        '
        Me.pnlxEmails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlxEmails.Controls.Add(Me.lnklblRegister)
        Me.pnlxEmails.Controls.Add(Me.lnklblxEmails)
        Me.pnlxEmails.Controls.Add(Me.lblNotesLinked)
        Me.pnlxEmails.Controls.Add(Me.PictureBox2)
        Me.pnlxEmails.Location = New System.Drawing.Point(1, 420)
        Me.pnlxEmails.Name = "pnlxEmails"
        Me.pnlxEmails.Size = New System.Drawing.Size(149, 60)
        Me.pnlxEmails.TabIndex = 9
        '
        'lnklblRegister
        '
        Me.lnklblRegister.AutoSize = True
        Me.lnklblRegister.Location = New System.Drawing.Point(6, 32)
        Me.lnklblRegister.Name = "lnklblRegister"
        Me.lnklblRegister.Size = New System.Drawing.Size(33, 15)
        Me.lnklblRegister.TabIndex = 12
        Me.lnklblRegister.TabStop = True
        Me.lnklblRegister.Text = "Trial:"
        Me.lnklblRegister.Visible = False
        '
        'lnklblxEmails
        '
        Me.lnklblxEmails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnklblxEmails.AutoSize = True
        Me.lnklblxEmails.BackColor = System.Drawing.Color.Transparent
        Me.lnklblxEmails.Location = New System.Drawing.Point(93, 9)
        Me.lnklblxEmails.Name = "lnklblxEmails"
        Me.lnklblxEmails.Size = New System.Drawing.Size(49, 15)
        Me.lnklblxEmails.TabIndex = 11
        Me.lnklblxEmails.TabStop = True
        Me.lnklblxEmails.Text = "x emails"
        Me.lnklblxEmails.Visible = False
        '
        'lblNotesLinked
        '
        Me.lblNotesLinked.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNotesLinked.AutoSize = True
        Me.lblNotesLinked.Location = New System.Drawing.Point(5, 9)
        Me.lblNotesLinked.Name = "lblNotesLinked"
        Me.lblNotesLinked.Size = New System.Drawing.Size(168, 15)
        Me.lblNotesLinked.TabIndex = 10
        Me.lblNotesLinked.Text = "Type your note in space above"
        '
        'PictureBox2
        '
        Me.PictureBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox2.Location = New System.Drawing.Point(1, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(147, 1)
        Me.PictureBox2.TabIndex = 9
        Me.PictureBox2.TabStop = False
        '
        'pnlButtons
        '
        Me.pnlButtons.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlButtons.Controls.Add(Me.cmdRedo)
        Me.pnlButtons.Controls.Add(Me.cmdUndo)
        Me.pnlButtons.Controls.Add(Me.cmdRespond)
        Me.pnlButtons.Controls.Add(Me.cmdPrint)
        Me.pnlButtons.Controls.Add(Me.cmdDate)
        Me.pnlButtons.Controls.Add(Me.PictureBox1)
        Me.pnlButtons.Controls.Add(Me.cmdDeleteAttach)
        Me.pnlButtons.Location = New System.Drawing.Point(1, 18)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(149, 37)
        Me.pnlButtons.TabIndex = 10
        '
        'cmdRedo
        '
        Me.cmdRedo.Image = CType(resources.GetObject("cmdRedo.Image"), System.Drawing.Image)
        Me.cmdRedo.Location = New System.Drawing.Point(173, 2)
        Me.cmdRedo.Name = "cmdRedo"
        Me.cmdRedo.Size = New System.Drawing.Size(30, 28)
        Me.cmdRedo.TabIndex = 8
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdRedo, "Redo")
        Me.cmdRedo.UseVisualStyleBackColor = True
        Me.cmdRedo.Visible = False
        '
        'cmdUndo
        '
        Me.cmdUndo.Image = CType(resources.GetObject("cmdUndo.Image"), System.Drawing.Image)
        Me.cmdUndo.Location = New System.Drawing.Point(140, 2)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(30, 28)
        Me.cmdUndo.TabIndex = 7
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdUndo, "Undo")
        Me.cmdUndo.UseVisualStyleBackColor = True
        Me.cmdUndo.Visible = False
        '
        'cmdRespond
        '
        Me.cmdRespond.Enabled = False
        Me.cmdRespond.Image = CType(resources.GetObject("cmdRespond.Image"), System.Drawing.Image)
        Me.cmdRespond.Location = New System.Drawing.Point(37, 2)
        Me.cmdRespond.Name = "cmdRespond"
        Me.cmdRespond.Size = New System.Drawing.Size(30, 28)
        Me.cmdRespond.TabIndex = 1
        Me.cmdRespond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdRespond, "Respond to the email with Notes")
        Me.cmdRespond.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(72, 2)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(30, 28)
        Me.cmdPrint.TabIndex = 2
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdPrint, "Print the Notes")
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'cmdDate
        '
        Me.cmdDate.Location = New System.Drawing.Point(106, 2)
        Me.cmdDate.Name = "cmdDate"
        Me.cmdDate.Size = New System.Drawing.Size(30, 28)
        Me.cmdDate.TabIndex = 3
        Me.ToolTipforTaskPane.SetToolTip(Me.cmdDate, "Insert Date/Time (F5)")
        Me.cmdDate.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBox1.Location = New System.Drawing.Point(1, 32)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(147, 1)
        Me.PictureBox1.TabIndex = 6
        Me.PictureBox1.TabStop = False
        '
        'ctxmnuRespond
        '
        Me.ctxmnuRespond.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReply, Me.mnuReplyAll, Me.mnuForward})
        Me.ctxmnuRespond.Name = "ctxmnuRespond"
        Me.ctxmnuRespond.Size = New System.Drawing.Size(193, 70)
        '
        'mnuReply
        '
        Me.mnuReply.Image = CType(resources.GetObject("mnuReply.Image"), System.Drawing.Image)
        Me.mnuReply.Name = "mnuReply"
        Me.mnuReply.Size = New System.Drawing.Size(192, 22)
        Me.mnuReply.Text = "Reply with Notes"
        '
        'mnuReplyAll
        '
        Me.mnuReplyAll.Image = CType(resources.GetObject("mnuReplyAll.Image"), System.Drawing.Image)
        Me.mnuReplyAll.Name = "mnuReplyAll"
        Me.mnuReplyAll.Size = New System.Drawing.Size(192, 22)
        Me.mnuReplyAll.Text = "Reply to all with Notes"
        '
        'mnuForward
        '
        Me.mnuForward.Image = CType(resources.GetObject("mnuForward.Image"), System.Drawing.Image)
        Me.mnuForward.Name = "mnuForward"
        Me.mnuForward.Size = New System.Drawing.Size(192, 22)
        Me.mnuForward.Text = "Forward with Notes"
        '
        'lblContract
        '
        Me.lblContract.AutoSize = True
        Me.lblContract.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblContract.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract.Location = New System.Drawing.Point(1, 0)
        Me.lblContract.Name = "lblContract"
        Me.lblContract.Size = New System.Drawing.Size(14, 13)
        Me.lblContract.TabIndex = 14
        Me.lblContract.Text = ">"
        '
        'lblContract_BG
        '
        Me.lblContract_BG.AutoSize = True
        Me.lblContract_BG.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblContract_BG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblContract_BG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContract_BG.Location = New System.Drawing.Point(1, 0)
        Me.lblContract_BG.Name = "lblContract_BG"
        Me.lblContract_BG.Size = New System.Drawing.Size(14, 13)
        Me.lblContract_BG.TabIndex = 15
        Me.lblContract_BG.Text = ">"
        Me.lblContract_BG.Visible = False
        '
        'lblExpand1_BG
        '
        Me.lblExpand1_BG.AutoSize = True
        Me.lblExpand1_BG.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblExpand1_BG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblExpand1_BG.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExpand1_BG.Location = New System.Drawing.Point(1, 0)
        Me.lblExpand1_BG.Name = "lblExpand1_BG"
        Me.lblExpand1_BG.Size = New System.Drawing.Size(14, 13)
        Me.lblExpand1_BG.TabIndex = 16
        Me.lblExpand1_BG.Text = "<"
        Me.lblExpand1_BG.Visible = False
        '
        'pnlExpand
        '
        Me.pnlExpand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlExpand.Controls.Add(Me.pctViewNotes)
        Me.pnlExpand.Controls.Add(Me.pctCreateNote)
        Me.pnlExpand.Controls.Add(Me.pctEmailNotesLogo)
        Me.pnlExpand.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pnlExpand.Location = New System.Drawing.Point(64, 17)
        Me.pnlExpand.Name = "pnlExpand"
        Me.pnlExpand.Size = New System.Drawing.Size(86, 462)
        Me.pnlExpand.TabIndex = 18
        Me.pnlExpand.Visible = False
        '
        'pctViewNotes
        '
        Me.pctViewNotes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pctViewNotes.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctViewNotes.Image = CType(resources.GetObject("pctViewNotes.Image"), System.Drawing.Image)
        Me.pctViewNotes.Location = New System.Drawing.Point(35, 152)
        Me.pctViewNotes.Name = "pctViewNotes"
        Me.pctViewNotes.Size = New System.Drawing.Size(14, 199)
        Me.pctViewNotes.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctViewNotes.TabIndex = 2
        Me.pctViewNotes.TabStop = False
        Me.pctViewNotes.Visible = False
        '
        'pctCreateNote
        '
        Me.pctCreateNote.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pctCreateNote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctCreateNote.Image = CType(resources.GetObject("pctCreateNote.Image"), System.Drawing.Image)
        Me.pctCreateNote.Location = New System.Drawing.Point(35, 152)
        Me.pctCreateNote.Name = "pctCreateNote"
        Me.pctCreateNote.Size = New System.Drawing.Size(14, 236)
        Me.pctCreateNote.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctCreateNote.TabIndex = 1
        Me.pctCreateNote.TabStop = False
        Me.pctCreateNote.Visible = False
        '
        'pctEmailNotesLogo
        '
        Me.pctEmailNotesLogo.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.pctEmailNotesLogo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctEmailNotesLogo.Image = CType(resources.GetObject("pctEmailNotesLogo.Image"), System.Drawing.Image)
        Me.pctEmailNotesLogo.Location = New System.Drawing.Point(19, 59)
        Me.pctEmailNotesLogo.Name = "pctEmailNotesLogo"
        Me.pctEmailNotesLogo.Size = New System.Drawing.Size(42, 65)
        Me.pctEmailNotesLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctEmailNotesLogo.TabIndex = 0
        Me.pctEmailNotesLogo.TabStop = False
        '
        'ToolTipforTaskPane
        '
        Me.ToolTipforTaskPane.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTipforTaskPane.ToolTipTitle = "Email Notes: "
        '
        'lblMS2013BugState
        '
        Me.lblMS2013BugState.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMS2013BugState.BackColor = System.Drawing.Color.Transparent
        Me.lblMS2013BugState.Location = New System.Drawing.Point(7, 69)
        Me.lblMS2013BugState.Name = "lblMS2013BugState"
        Me.lblMS2013BugState.Size = New System.Drawing.Size(136, 346)
        Me.lblMS2013BugState.TabIndex = 19
        Me.lblMS2013BugState.Text = "The note cannot be displayed here due to a bug in Outlook.    Please open the email if you wish to view or " & _
            "edit the attached note."
        Me.lblMS2013BugState.Visible = False
        '
        'htmlEmailNotes
        '
        Me.htmlEmailNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.htmlEmailNotes.BackColor = System.Drawing.Color.Yellow
        Me.htmlEmailNotes.BG_Color = System.Drawing.SystemColors.Control
        Me.htmlEmailNotes.EnableContextMenu = True
        Me.htmlEmailNotes.HTMLBody = resources.GetString("htmlEmailNotes.HTMLBody")
        Me.htmlEmailNotes.Location = New System.Drawing.Point(0, 55)
        Me.htmlEmailNotes.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.htmlEmailNotes.Name = "htmlEmailNotes"
        Me.htmlEmailNotes.ReadOnlyHTML = True
        Me.htmlEmailNotes.Size = New System.Drawing.Size(147, 363)
        Me.htmlEmailNotes.TabIndex = 17
        '
        'TaskPane
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Controls.Add(Me.pnlExpand)
        Me.Controls.Add(Me.lblMS2013BugState)
        Me.Controls.Add(Me.htmlEmailNotes)
        Me.Controls.Add(Me.lblExpand1_BG)
        Me.Controls.Add(Me.lblContract_BG)
        Me.Controls.Add(Me.lblContract)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlxEmails)
        Me.Controls.Add(Me.lblExpand1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "TaskPane"
        Me.Size = New System.Drawing.Size(150, 481)
        Me.ctxmnuVeldebexMenu.ResumeLayout(False)
        Me.pnlxEmails.ResumeLayout(False)
        Me.pnlxEmails.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButtons.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ctxmnuRespond.ResumeLayout(False)
        Me.pnlExpand.ResumeLayout(False)
        Me.pnlExpand.PerformLayout()
        CType(Me.pctViewNotes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctCreateNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctEmailNotesLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblExpand1 As System.Windows.Forms.Label
    Friend WithEvents cmdDeleteAttach As System.Windows.Forms.Button
    Friend WithEvents cmsAttachNotes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents imglstButtonImages As System.Windows.Forms.ImageList
    Friend WithEvents ctxmnuVeldebexMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents objCopyNoteToClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objCopyNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objChangeFont As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents objBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objPink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objPurple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objWhite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents objYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlxEmails As System.Windows.Forms.Panel
    Friend WithEvents lnklblxEmails As System.Windows.Forms.LinkLabel
    Friend WithEvents lblNotesLinked As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents pnlButtons As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdDate As System.Windows.Forms.Button
    Friend WithEvents ctxmnuRespond As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuReply As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReplyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmdRespond As System.Windows.Forms.Button
    Friend WithEvents lblContract As System.Windows.Forms.Label
    Friend WithEvents lblContract_BG As System.Windows.Forms.Label
    Friend WithEvents lblExpand1_BG As System.Windows.Forms.Label
    Friend WithEvents htmlEmailNotes As EmailNotes.HTMLTextBox
    Friend WithEvents cmdRedo As System.Windows.Forms.Button
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents pnlExpand As System.Windows.Forms.Panel
    Friend WithEvents ToolTipforTaskPane As System.Windows.Forms.ToolTip
    Friend WithEvents pctEmailNotesLogo As System.Windows.Forms.PictureBox
    Friend WithEvents pctCreateNote As System.Windows.Forms.PictureBox
    Friend WithEvents pctViewNotes As System.Windows.Forms.PictureBox
    Friend WithEvents lnklblRegister As System.Windows.Forms.LinkLabel
    Friend WithEvents lblMS2013BugState As System.Windows.Forms.Label
End Class
