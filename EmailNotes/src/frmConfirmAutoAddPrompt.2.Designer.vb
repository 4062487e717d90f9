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
        Me.lblLine1.Location = New System.Drawing.Point(60, 286)
        Me.lblLine1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLine1.MaximumSize = New System.Drawing.Size(608, 0)
        Me.lblLine1.Name = "lblLine1"
        Me.lblLine1.Size = New System.Drawing.Size(328, 17)
        Me.lblLine1.TabIndex = 0
        Me.lblLine1.Text = "EmailNotes can link a note to more than one email."
        '
        'lblLine2
        '
        Me.lblLine2.AutoSize = True
        Me.lblLine2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLine2.Location = New System.Drawing.Point(61, 25)
        Me.lblLine2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLine2.Name = "lblLine2"
        Me.lblLine2.Size = New System.Drawing.Size(359, 17)
        Me.lblLine2.TabIndex = 1
        Me.lblLine2.Text = "Do you want to link the note below to this email?"
        '
        'pnlOptions
        '
        Me.pnlOptions.Controls.Add(Me.pbPlusIcon)
        Me.pnlOptions.Controls.Add(Me.lblOptionStatement)
        Me.pnlOptions.Controls.Add(Me.optLinkNo)
        Me.pnlOptions.Controls.Add(Me.optLinkYes)
        Me.pnlOptions.Location = New System.Drawing.Point(49, 377)
        Me.pnlOptions.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pnlOptions.Name = "pnlOptions"
        Me.pnlOptions.Size = New System.Drawing.Size(637, 82)
        Me.pnlOptions.TabIndex = 2
        Me.pnlOptions.Visible = False
        '
        'pbPlusIcon
        '
        Me.pbPlusIcon.Image = CType(resources.GetObject("pbPlusIcon.Image"), System.Drawing.Image)
        Me.pbPlusIcon.Location = New System.Drawing.Point(571, 30)
        Me.pbPlusIcon.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pbPlusIcon.Name = "pbPlusIcon"
        Me.pbPlusIcon.Size = New System.Drawing.Size(55, 49)
        Me.pbPlusIcon.TabIndex = 6
        Me.pbPlusIcon.TabStop = False
        '
        'lblOptionStatement
        '
        Me.lblOptionStatement.AutoSize = True
        Me.lblOptionStatement.Location = New System.Drawing.Point(9, 9)
        Me.lblOptionStatement.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblOptionStatement.Name = "lblOptionStatement"
        Me.lblOptionStatement.Size = New System.Drawing.Size(457, 17)
        Me.lblOptionStatement.TabIndex = 3
        Me.lblOptionStatement.Text = "Please do the following instead of displaying this message in the future."
        '
        'optLinkNo
        '
        Me.optLinkNo.AutoSize = True
        Me.optLinkNo.Location = New System.Drawing.Point(12, 58)
        Me.optLinkNo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optLinkNo.Name = "optLinkNo"
        Me.optLinkNo.Size = New System.Drawing.Size(520, 21)
        Me.optLinkNo.TabIndex = 4
        Me.optLinkNo.Text = "Do not link existing note to this email (you can link manually later by clicking " & _
    "+)"
        Me.optLinkNo.UseVisualStyleBackColor = True
        '
        'optLinkYes
        '
        Me.optLinkYes.AutoSize = True
        Me.optLinkYes.Checked = True
        Me.optLinkYes.Location = New System.Drawing.Point(12, 30)
        Me.optLinkYes.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.optLinkYes.Name = "optLinkYes"
        Me.optLinkYes.Size = New System.Drawing.Size(476, 21)
        Me.optLinkYes.TabIndex = 3
        Me.optLinkYes.TabStop = True
        Me.optLinkYes.Text = "Link existing note to this email too (you can unlink it later if you want to)"
        Me.optLinkYes.UseVisualStyleBackColor = True
        '
        'chkPrompt
        '
        Me.chkPrompt.AutoSize = True
        Me.chkPrompt.Location = New System.Drawing.Point(64, 332)
        Me.chkPrompt.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.chkPrompt.Name = "chkPrompt"
        Me.chkPrompt.Size = New System.Drawing.Size(246, 21)
        Me.chkPrompt.TabIndex = 0
        Me.chkPrompt.Tag = ""
        Me.chkPrompt.Text = "&Do not display this message again"
        Me.chkPrompt.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'lblInfo1
        '
        Me.lblInfo1.AutoSize = True
        Me.lblInfo1.Location = New System.Drawing.Point(-26727, 258)
        Me.lblInfo1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo1.MaximumSize = New System.Drawing.Size(608, 0)
        Me.lblInfo1.Name = "lblInfo1"
        Me.lblInfo1.Size = New System.Drawing.Size(605, 51)
        Me.lblInfo1.TabIndex = 21
        Me.lblInfo1.Text = resources.GetString("lblInfo1.Text")
        '
        'lblInfo2
        '
        Me.lblInfo2.AutoSize = True
        Me.lblInfo2.Location = New System.Drawing.Point(59, 286)
        Me.lblInfo2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInfo2.MaximumSize = New System.Drawing.Size(608, 0)
        Me.lblInfo2.Name = "lblInfo2"
        Me.lblInfo2.Size = New System.Drawing.Size(0, 17)
        Me.lblInfo2.TabIndex = 22
        '
        'btnYes
        '
        Me.btnYes.Location = New System.Drawing.Point(463, 327)
        Me.btnYes.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnYes.Name = "btnYes"
        Me.btnYes.Size = New System.Drawing.Size(100, 28)
        Me.btnYes.TabIndex = 1
        Me.btnYes.Text = "&Yes"
        Me.btnYes.UseVisualStyleBackColor = True
        '
        'btnNo
        '
        Me.btnNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnNo.Location = New System.Drawing.Point(575, 327)
        Me.btnNo.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnNo.Name = "btnNo"
        Me.btnNo.Size = New System.Drawing.Size(100, 28)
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
        Me.pctLine.Location = New System.Drawing.Point(65, 369)
        Me.pctLine.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.pctLine.Name = "pctLine"
        Me.pctLine.Size = New System.Drawing.Size(605, 1)
        Me.pctLine.TabIndex = 37
        Me.pctLine.TabStop = False
        Me.pctLine.Visible = False
        '
        'lnklblShowMore
        '
        Me.lnklblShowMore.AutoSize = True
        Me.lnklblShowMore.Location = New System.Drawing.Point(593, 286)
        Me.lnklblShowMore.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lnklblShowMore.Name = "lnklblShowMore"
        Me.lnklblShowMore.Size = New System.Drawing.Size(78, 17)
        Me.lnklblShowMore.TabIndex = 39
        Me.lnklblShowMore.TabStop = True
        Me.lnklblShowMore.Text = "Show More"
        Me.lnklblShowMore.Visible = False
        '
        'lblxofy
        '
        Me.lblxofy.AutoSize = True
        Me.lblxofy.Location = New System.Drawing.Point(584, 286)
        Me.lblxofy.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblxofy.MinimumSize = New System.Drawing.Size(60, 16)
        Me.lblxofy.Name = "lblxofy"
        Me.lblxofy.Size = New System.Drawing.Size(60, 17)
        Me.lblxofy.TabIndex = 40
        Me.lblxofy.Text = "1 of 1"
        Me.lblxofy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblxofy.Visible = False
        '
        'cmdPrev
        '
        Me.cmdPrev.Location = New System.Drawing.Point(552, 281)
        Me.cmdPrev.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(28, 26)
        Me.cmdPrev.TabIndex = 41
        Me.cmdPrev.Text = "<"
        Me.cmdPrev.UseVisualStyleBackColor = True
        Me.cmdPrev.Visible = False
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(648, 281)
        Me.cmdNext.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(28, 26)
        Me.cmdNext.TabIndex = 42
        Me.cmdNext.Tag = "0"
        Me.cmdNext.Text = ">"
        Me.cmdNext.UseVisualStyleBackColor = True
        Me.cmdNext.Visible = False
        '
        'lnklblWhy
        '
        Me.lnklblWhy.AutoSize = True
        Me.lnklblWhy.Location = New System.Drawing.Point(397, 286)
        Me.lnklblWhy.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lnklblWhy.Name = "lnklblWhy"
        Me.lnklblWhy.Size = New System.Drawing.Size(44, 17)
        Me.lnklblWhy.TabIndex = 44
        Me.lnklblWhy.TabStop = True
        Me.lnklblWhy.Text = "Why?"
        '
        'pctShowMoreHover
        '
        Me.pctShowMoreHover.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pctShowMoreHover.Image = CType(resources.GetObject("pctShowMoreHover.Image"), System.Drawing.Image)
        Me.pctShowMoreHover.Location = New System.Drawing.Point(579, 281)
        Me.pctShowMoreHover.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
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
        Me.pctShowMore.Location = New System.Drawing.Point(579, 281)
        Me.pctShowMore.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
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
        Me.HtmlNotes.Location = New System.Drawing.Point(67, 54)
        Me.HtmlNotes.Margin = New System.Windows.Forms.Padding(5)
        Me.HtmlNotes.Name = "HtmlNotes"
        Me.HtmlNotes.ReadOnlyHTML = False
        Me.HtmlNotes.Size = New System.Drawing.Size(607, 219)
        Me.HtmlNotes.TabIndex = 38
        '
        'frmConfirmAutoAddPrompt
        '
        Me.AcceptButton = Me.btnYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.btnNo
        Me.ClientSize = New System.Drawing.Size(741, 361)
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
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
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
End Class
