<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirmAutoAddPrompt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmConfirmAutoAddPrompt))
        Me.lblLine1 = New System.Windows.Forms.Label()
        Me.lblLine2 = New System.Windows.Forms.Label()
        Me.pnlOptions = New System.Windows.Forms.Panel()
        Me.pbPlusIcon = New System.Windows.Forms.PictureBox()
        Me.lblOptionStatement = New System.Windows.Forms.Label()
        Me.optLinkNo = New System.Windows.Forms.RadioButton()
        Me.optLinkYes = New System.Windows.Forms.RadioButton()
        Me.chkPrompt = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblInfo1 = New System.Windows.Forms.Label()
        Me.lblInfo2 = New System.Windows.Forms.Label()
        Me.btnYes = New System.Windows.Forms.Button()
        Me.btnNo = New System.Windows.Forms.Button()
        Me.cmsEmptyContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pctLine = New System.Windows.Forms.PictureBox()
        Me.lnklblShowMore = New System.Windows.Forms.LinkLabel()
        Me.lblxofy = New System.Windows.Forms.Label()
        Me.cmdPrev = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.lnklblWhy = New System.Windows.Forms.LinkLabel()
        Me.pctShowMoreHover = New System.Windows.Forms.PictureBox()
        Me.pctShowMore = New System.Windows.Forms.PictureBox()
        Me.HtmlNotes = New EmailNotes.HTMLTextBox()
        Me.pnlOptions.SuspendLayout()
        CType(Me.pbPlusIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctLine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctShowMoreHover, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctShowMore, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblLine1
        '
        Me.lblLine1.AutoSize = True
        Me.lblLine1.Location = New System.Drawing.Point(48, 229)
        Me.lblLine1.MaximumSize = New System.Drawing.Size(486, 0)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(277, 15)
        Me.lblLine1.TabIndex = 0
        Me.lblLine1.Text = "EmailNotes can link a note to more than one email."
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLine2.Location = New System.Drawing.Point(49, 20)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(279, 15)
        Me.lblLine2.TabIndex = 1
        Me.lblLine2.Text = "Do you want to link the note below to this email?"
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.pbPlusIcon)
        Me.pnlOptions.Controls.Add(Me.lblOptionStatement)
        Me.pnlOptions.Controls.Add(Me.optLinkNo)
        Me.pnlOptions.Controls.Add(Me.optLinkYes)
        Me.pnlOptions.Location = New System.Drawing.Point(39, 302)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(510, 66)
        Me.pnlOptions.TabIndex = 2
        Me.pnlOptions.Visible = False
        '
        'pbPlusIcon
        '
        Me.pbPlusIcon.Image = CType(resources.GetObject("pbPlusIcon.Image"), System.Drawing.Image)
        Me.pbPlusIcon.Location = New System.Drawing.Point(457, 24)
        Me.pbPlusIcon.Name = "pbPlusIcon"
        Me.pbPlusIcon.Size = New System.Drawing.Size(44, 39)
        Me.pbPlusIcon.TabIndex = 6
        Me.pbPlusIcon.TabStop = False
        '
        'lblOptionStatement
        '
        Me.lblOptionStatement.AutoSize = True
        Me.lblOptionStatement.Location = New System.Drawing.Point(7, 7)
        Me.lblOptionStatement.Name = "lblOptionStatement"
        Me.lblOptionStatement.Size = New System.Drawing.Size(384, 15)
        Me.lblOptionStatement.TabIndex = 3
        Me.lblOptionStatement.Text = "Please do the following instead of displaying this message in the future."
        '
        'optLinkNo
        '
        Me.optLinkNo.AutoSize = True
        Me.optLinkNo.Location = New System.Drawing.Point(10, 46)
        Me.optLinkNo.Name = "optLinkNo"
        Me.optLinkNo.Size = New System.Drawing.Size(445, 19)
        Me.optLinkNo.TabIndex = 4
        Me.optLinkNo.Text = "Do not link existing note to this email (you can link manually later by clicking +" & _
    ")"
        Me.optLinkNo.UseVisualStyleBackColor = True
        '
        'optLinkYes
        '
        Me.optLinkYes.AutoSize = True
        Me.optLinkYes.Checked = True
        Me.optLinkYes.Location = New System.Drawing.Point(10, 24)
        Me.optLinkYes.Name = "optLinkYes"
        Me.optLinkYes.Size = New System.Drawing.Size(407, 19)
        Me.optLinkYes.TabIndex = 3
        Me.optLinkYes.TabStop = True
        Me.optLinkYes.Text = "Link existing note to this email too (you can unlink it later if you want to)"
        Me.optLinkYes.UseVisualStyleBackColor = True
        '
        'chkPrompt
        '
        Me.chkPrompt.AutoSize = True
        Me.chkPrompt.Location = New System.Drawing.Point(51, 266)
        Me.chkPrompt.Name = "chkPrompt"
        Me.chkPrompt.Size = New System.Drawing.Size(205, 19)
        Me.chkPrompt.TabIndex = 0
        Me.chkPrompt.Tag = ""
        Me.chkPrompt.Text = "&Do not display this message again"
        Me.chkPrompt.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(10, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(26, 26)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Location = New System.Drawing.Point(-21382, 206)
        Me.lblInfo1.MaximumSize = New System.Drawing.Size(486, 0)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(484, 45)
        Me.lblInfo1.TabIndex = 21
        Me.lblInfo1.Text = resources.GetString("lblInfo1.Text")
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Location = New System.Drawing.Point(47, 229)
        Me.lblInfo2.MaximumSize = New System.Drawing.Size(486, 0)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(0, 15)
        Me.lblInfo2.TabIndex = 22
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(370, 262)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(80, 23)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "&Yes"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNo.Location = New System.Drawing.Point(460, 262)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(80, 23)
        Me.btnNo.TabIndex = 2
        Me.btnNo.Text = "&No"
        Me.btnNo.UseVisualStyleBackColor = True
        '
        'cmsEmptyContextMenu
        '
        Me.cmsEmptyContextMenu.Name = "cmsEmptyContextMenu"
        Me.cmsEmptyContextMenu.Size = New System.Drawing.Size(61, 4)
        '
        'pctLine
        '
        Me.pctLine.BackColor = System.Drawing.SystemColors.ControlDark
        Me.pctLine.Location = New System.Drawing.Point(52, 295)
        Me.pctLine.Name = "pctLine"
        Me.pctLine.Size = New System.Drawing.Size(484, 1)
        Me.pctLine.TabIndex = 37
        Me.pctLine.TabStop = False
        Me.pctLine.Visible = False
        '
        'lnklblShowMore
        '
        Me.lnklblShowMore.AutoSize = True
        Me.lnklblShowMore.Location = New System.Drawing.Point(474, 229)
        Me.lnklblShowMore.Name = "lnklblShowMore"
        Me.lnklblShowMore.Size = New System.Drawing.Size(67, 15)
        Me.lnklblShowMore.TabIndex = 39
        Me.lnklblShowMore.TabStop = True
        Me.lnklblShowMore.Text = "Show More"
        Me.lnklblShowMore.Visible = False
        '
        'lblxofy
        '
        Me.lblxofy.AutoSize = True
        Me.lblxofy.Location = New System.Drawing.Point(467, 229)
        Me.lblxofy.MinimumSize = New System.Drawing.Size(48, 13)
        Me.lblxofy.Name = "lblxofy"
        Me.lblxofy.Size = New System.Drawing.Size(48, 15)
        Me.lblxofy.TabIndex = 40
        Me.lblxofy.Text = "1 of 1"
        Me.lblxofy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblxofy.Visible = False
        '
        'cmdPrev
        '
        Me.cmdPrev.Location = New System.Drawing.Point(442, 225)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(22, 21)
        Me.cmdPrev.TabIndex = 41
        Me.cmdPrev.Text = "<"
        Me.cmdPrev.UseVisualStyleBackColor = True
        Me.cmdPrev.Visible = False
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(518, 225)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(22, 21)
        Me.cmdNext.TabIndex = 42
        Me.cmdNext.Tag = "0"
        Me.cmdNext.Text = ">"
        Me.cmdNext.UseVisualStyleBackColor = True
        Me.cmdNext.Visible = False
        '
        'lnklblWhy
        '
        Me.lnklblWhy.AutoSize = True
        Me.lnklblWhy.Location = New System.Drawing.Point(318, 229)
        Me.lnklblWhy.Name = "lnklblWhy"
        Me.lnklblWhy.Size = New System.Drawing.Size(36, 15)
        Me.lnklblWhy.TabIndex = 44
        Me.lnklblWhy.TabStop = True
        Me.lnklblWhy.Text = "Why?"
        '
        'pctShowMoreHover
        '
        Me.pctShowMoreHover.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctShowMoreHover.Image = CType(resources.GetObject("pctShowMoreHover.Image"), System.Drawing.Image)
        Me.pctShowMoreHover.Location = New System.Drawing.Point(463, 225)
        Me.pctShowMoreHover.Name = "pctShowMoreHover"
        Me.pctShowMoreHover.Size = New System.Drawing.Size(72, 22)
        Me.pctShowMoreHover.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctShowMoreHover.TabIndex = 48
        Me.pctShowMoreHover.TabStop = False
        Me.pctShowMoreHover.Visible = False
        '
        'pctShowMore
        '
        Me.pctShowMore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctShowMore.Image = CType(resources.GetObject("pctShowMore.Image"), System.Drawing.Image)
        Me.pctShowMore.Location = New System.Drawing.Point(463, 225)
        Me.pctShowMore.Name = "pctShowMore"
        Me.pctShowMore.Size = New System.Drawing.Size(72, 22)
        Me.pctShowMore.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pctShowMore.TabIndex = 47
        Me.pctShowMore.TabStop = False
        '
        'HtmlNotes
        '
        Me.HtmlNotes.BG_Color = System.Drawing.Color.Empty
        Me.HtmlNotes.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.HtmlNotes.EnableContextMenu = True
        Me.HtmlNotes.HTMLBody = resources.GetString("HtmlNotes.HTMLBody")
        Me.HtmlNotes.Location = New System.Drawing.Point(54, 43)
        Me.HtmlNotes.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.HtmlNotes.Name = "HtmlNotes"
        Me.HtmlNotes.ReadOnlyHTML = True
        Me.HtmlNotes.Size = New System.Drawing.Size(486, 176)
        Me.HtmlNotes.TabIndex = 38
        '
        'frmConfirmAutoAddPrompt
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(593, 289)
        Me.ControlBox = False
        Me.Controls.Add(Me.pctShowMoreHover)
        Me.Controls.Add(Me.pctShowMore)
        Me.Controls.Add(Me.lnklblWhy)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrev)
        Me.Controls.Add(Me.lblxofy)
        Me.Controls.Add(Me.lnklblShowMore)
        Me.Controls.Add(Me.HtmlNotes)
        Me.Controls.Add(Me.pctLine)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblInfo2)
        Me.Controls.Add(Me.btnYes)
        Me.Controls.Add(Me.btnNo)
        Me.Controls.Add(Me.lblInfo1)
        Me.Controls.Add(Me.lblLine2)
        Me.Controls.Add(Me.pnlOptions)
        Me.Controls.Add(Me.chkPrompt)
        Me.Controls.Add(Me.lblLine1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfirmAutoAddPrompt"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Link to Existing Notes - EmailNotes"
        Me.pnlOptions.ResumeLayout(False)
        Me.pnlOptions.PerformLayout()
        CType(Me.pbPlusIcon, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctLine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctShowMoreHover, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctShowMore, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLine1 As System.Windows.Forms.Label
    Friend WithEvents lblLine2 As System.Windows.Forms.Label
    Friend WithEvents pnlOptions As System.Windows.Forms.Panel
    Friend WithEvents optLinkNo As System.Windows.Forms.RadioButton
    Friend WithEvents optLinkYes As System.Windows.Forms.RadioButton
    Friend WithEvents chkPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo1 As System.Windows.Forms.Label
    Friend WithEvents lblInfo2 As System.Windows.Forms.Label
    Friend WithEvents lblOptionStatement As System.Windows.Forms.Label
    Friend WithEvents btnYes As System.Windows.Forms.Button
    Friend WithEvents btnNo As System.Windows.Forms.Button
    Friend WithEvents cmsEmptyContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents pctLine As System.Windows.Forms.PictureBox
    Friend WithEvents pbPlusIcon As System.Windows.Forms.PictureBox
    Friend WithEvents HtmlNotes As EmailNotes.HTMLTextBox
    Friend WithEvents lnklblShowMore As System.Windows.Forms.LinkLabel
    Friend WithEvents lblxofy As System.Windows.Forms.Label
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents lnklblWhy As System.Windows.Forms.LinkLabel
    Friend WithEvents pctShowMoreHover As System.Windows.Forms.PictureBox
    Friend WithEvents pctShowMore As System.Windows.Forms.PictureBox
End Class
