<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEmailNote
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEmailNote))
        Me.lblLabel = New System.Windows.Forms.Label()
        Me.lblSubject = New System.Windows.Forms.Label()
        Me.lblEmailAddresses = New System.Windows.Forms.Label()
        Me.txtSubject = New System.Windows.Forms.TextBox()
        Me.txtToOrFrom = New System.Windows.Forms.TextBox()
        Me.txtPrintOption = New System.Windows.Forms.TextBox()
        Me.wbPrintHelper = New System.Windows.Forms.WebBrowser()
        Me.txtDummyNoteForDiacrtic = New System.Windows.Forms.TextBox()
        Me.cmsAttachNotes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdNoteAddRemove = New System.Windows.Forms.Button()
        Me.cmdAddDateTime = New System.Windows.Forms.Button()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.HtmlEmailNotes = New EmailNotes.HTMLTextBox()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLabel
        '
        Me.lblLabel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lblLabel.AutoSize = True
        Me.lblLabel.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.lblLabel.Location = New System.Drawing.Point(159, 306)
        Me.lblLabel.Name = "lblLabel"
        Me.lblLabel.Size = New System.Drawing.Size(216, 13)
        Me.lblLabel.TabIndex = 6
        Me.lblLabel.Text = "Right-Click to change note color, font size ..."
        '
        'lblSubject
        '
        Me.lblSubject.AutoSize = True
        Me.lblSubject.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubject.Location = New System.Drawing.Point(9, 10)
        Me.lblSubject.Name = "lblSubject"
        Me.lblSubject.Size = New System.Drawing.Size(84, 19)
        Me.lblSubject.TabIndex = 7
        Me.lblSubject.Tag = "Yes"
        Me.lblSubject.Text = "Notes for: "
        '
        'lblEmailAddresses
        '
        Me.lblEmailAddresses.AutoSize = True
        Me.lblEmailAddresses.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEmailAddresses.Location = New System.Drawing.Point(9, 30)
        Me.lblEmailAddresses.Name = "lblEmailAddresses"
        Me.lblEmailAddresses.Size = New System.Drawing.Size(112, 19)
        Me.lblEmailAddresses.TabIndex = 9
        Me.lblEmailAddresses.Tag = "Yes"
        Me.lblEmailAddresses.Text = "Received From: "
        '
        'txtSubject
        '
        Me.txtSubject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSubject.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.txtSubject.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtSubject.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSubject.Location = New System.Drawing.Point(85, 10)
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.ReadOnly = True
        Me.txtSubject.Size = New System.Drawing.Size(413, 19)
        Me.txtSubject.TabIndex = 11
        Me.txtSubject.TabStop = False
        Me.txtSubject.Tag = "Yes"
        Me.txtSubject.Text = "Subject"
        '
        'txtToOrFrom
        '
        Me.txtToOrFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtToOrFrom.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.txtToOrFrom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtToOrFrom.Font = New System.Drawing.Font("Comic Sans MS", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtToOrFrom.Location = New System.Drawing.Point(113, 30)
        Me.txtToOrFrom.Name = "txtToOrFrom"
        Me.txtToOrFrom.ReadOnly = True
        Me.txtToOrFrom.Size = New System.Drawing.Size(385, 19)
        Me.txtToOrFrom.TabIndex = 12
        Me.txtToOrFrom.TabStop = False
        Me.txtToOrFrom.Tag = "Yes"
        Me.txtToOrFrom.Text = "Email address"
        '
        'txtPrintOption
        '
        Me.txtPrintOption.Location = New System.Drawing.Point(202, 332)
        Me.txtPrintOption.Name = "txtPrintOption"
        Me.txtPrintOption.Size = New System.Drawing.Size(19, 20)
        Me.txtPrintOption.TabIndex = 13
        Me.txtPrintOption.TabStop = False
        Me.txtPrintOption.Visible = False
        '
        'wbPrintHelper
        '
        Me.wbPrintHelper.Location = New System.Drawing.Point(-20000, 266)
        Me.wbPrintHelper.MinimumSize = New System.Drawing.Size(20, 20)
        Me.wbPrintHelper.Name = "wbPrintHelper"
        Me.wbPrintHelper.Size = New System.Drawing.Size(37, 27)
        Me.wbPrintHelper.TabIndex = 14
        '
        'txtDummyNoteForDiacrtic
        '
        Me.txtDummyNoteForDiacrtic.Location = New System.Drawing.Point(8760, 196)
        Me.txtDummyNoteForDiacrtic.Name = "txtDummyNoteForDiacrtic"
        Me.txtDummyNoteForDiacrtic.Size = New System.Drawing.Size(24, 20)
        Me.txtDummyNoteForDiacrtic.TabIndex = 15
        Me.txtDummyNoteForDiacrtic.TabStop = False
        '
        'cmsAttachNotes
        '
        Me.cmsAttachNotes.Name = "cmsAttachNotes"
        Me.cmsAttachNotes.Size = New System.Drawing.Size(61, 4)
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Image = CType(resources.GetObject("cmdCancel.Image"), System.Drawing.Image)
        Me.cmdCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.Location = New System.Drawing.Point(444, 327)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(69, 27)
        Me.cmdCancel.TabIndex = 22
        Me.cmdCancel.Text = "       &Cancel"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdNoteAddRemove
        '
        Me.cmdNoteAddRemove.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdNoteAddRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNoteAddRemove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdNoteAddRemove.Location = New System.Drawing.Point(227, 327)
        Me.cmdNoteAddRemove.Name = "cmdNoteAddRemove"
        Me.cmdNoteAddRemove.Size = New System.Drawing.Size(100, 27)
        Me.cmdNoteAddRemove.TabIndex = 20
        Me.cmdNoteAddRemove.Text = "Remove &Note"
        Me.cmdNoteAddRemove.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdNoteAddRemove.UseVisualStyleBackColor = True
        '
        'cmdAddDateTime
        '
        Me.cmdAddDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDateTime.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddDateTime.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdAddDateTime.Image = CType(resources.GetObject("cmdAddDateTime.Image"), System.Drawing.Image)
        Me.cmdAddDateTime.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAddDateTime.Location = New System.Drawing.Point(11, 327)
        Me.cmdAddDateTime.Name = "cmdAddDateTime"
        Me.cmdAddDateTime.Size = New System.Drawing.Size(110, 27)
        Me.cmdAddDateTime.TabIndex = 18
        Me.cmdAddDateTime.Text = "&Add Date/Time"
        Me.cmdAddDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cmdAddDateTime.UseVisualStyleBackColor = True
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSave.Image = CType(resources.GetObject("cmdSave.Image"), System.Drawing.Image)
        Me.cmdSave.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSave.Location = New System.Drawing.Point(367, 327)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(69, 27)
        Me.cmdSave.TabIndex = 21
        Me.cmdSave.Text = "       &Save"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdPrint.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrint.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cmdPrint.Image = CType(resources.GetObject("cmdPrint.Image"), System.Drawing.Image)
        Me.cmdPrint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrint.Location = New System.Drawing.Point(133, 327)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(64, 27)
        Me.cmdPrint.TabIndex = 19
        Me.cmdPrint.Text = "        &Print"
        Me.cmdPrint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox3.Location = New System.Drawing.Point(13, 55)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(487, 1)
        Me.PictureBox3.TabIndex = 23
        Me.PictureBox3.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.PictureBox1.Location = New System.Drawing.Point(13, 296)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(487, 1)
        Me.PictureBox1.TabIndex = 24
        Me.PictureBox1.TabStop = False
        '
        'HtmlEmailNotes
        '
        Me.HtmlEmailNotes.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HtmlEmailNotes.BG_Color = System.Drawing.Color.Empty
        Me.HtmlEmailNotes.EnableContextMenu = True
        Me.HtmlEmailNotes.HTMLBody = resources.GetString("HtmlEmailNotes.HTMLBody")
        Me.HtmlEmailNotes.Location = New System.Drawing.Point(4, 57)
        Me.HtmlEmailNotes.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.HtmlEmailNotes.Name = "HtmlEmailNotes"
        Me.HtmlEmailNotes.ReadOnlyHTML = True
        Me.HtmlEmailNotes.Size = New System.Drawing.Size(512, 238)
        Me.HtmlEmailNotes.TabIndex = 17
        '
        'frmEmailNote
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.ClientSize = New System.Drawing.Size(523, 369)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdNoteAddRemove)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.txtDummyNoteForDiacrtic)
        Me.Controls.Add(Me.wbPrintHelper)
        Me.Controls.Add(Me.txtToOrFrom)
        Me.Controls.Add(Me.txtPrintOption)
        Me.Controls.Add(Me.txtSubject)
        Me.Controls.Add(Me.lblEmailAddresses)
        Me.Controls.Add(Me.lblSubject)
        Me.Controls.Add(Me.HtmlEmailNotes)
        Me.Controls.Add(Me.lblLabel)
        Me.Controls.Add(Me.cmdAddDateTime)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdPrint)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(531, 378)
        Me.Name = "frmEmailNote"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "EmailNotes"
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdAddDateTime As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents lblLabel As System.Windows.Forms.Label
    Friend WithEvents lblSubject As System.Windows.Forms.Label
    Friend WithEvents lblEmailAddresses As System.Windows.Forms.Label
    Friend WithEvents txtSubject As System.Windows.Forms.TextBox
    Friend WithEvents txtToOrFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtPrintOption As System.Windows.Forms.TextBox
    Friend WithEvents wbPrintHelper As System.Windows.Forms.WebBrowser
    Friend WithEvents txtDummyNoteForDiacrtic As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents HtmlEmailNotes As HTMLTextBox
    Friend WithEvents cmdNoteAddRemove As System.Windows.Forms.Button
    Friend WithEvents cmsAttachNotes As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox

End Class
