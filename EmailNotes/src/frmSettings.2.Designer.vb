<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdRestoreDefaults = New System.Windows.Forms.Button
        Me.tbCtlSettings = New System.Windows.Forms.TabControl
        Me.tbpgNotes = New System.Windows.Forms.TabPage
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.chkAutoLinkPrompt = New System.Windows.Forms.CheckBox
        Me.optAutoLinkNo = New System.Windows.Forms.RadioButton
        Me.optAutoLinkYes = New System.Windows.Forms.RadioButton
        Me.lblAutoAdd = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.optPrintUsingBrowser = New System.Windows.Forms.RadioButton
        Me.optPrintUsingWord = New System.Windows.Forms.RadioButton
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.optDispTaskPane = New System.Windows.Forms.RadioButton
        Me.optDispButton = New System.Windows.Forms.RadioButton
        Me.lblDisplay = New System.Windows.Forms.Label
        Me.cboSize = New System.Windows.Forms.ComboBox
        Me.chkGroupNotes = New System.Windows.Forms.CheckBox
        Me.cboDateFormat = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblPreview = New System.Windows.Forms.Label
        Me.cboColor = New System.Windows.Forms.ComboBox
        Me.cboFont = New System.Windows.Forms.ComboBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.tbpgAdvanced = New System.Windows.Forms.TabPage
        Me.optVoting = New System.Windows.Forms.RadioButton
        Me.optNotVoting = New System.Windows.Forms.RadioButton
        Me.optPrompt = New System.Windows.Forms.RadioButton
        Me.lnklblEmailFormattingFix = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.tbCtlSettings.SuspendLayout()
        Me.tbpgNotes.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tbpgAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(403, 316)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(71, 25)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(325, 316)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(71, 25)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdRestoreDefaults
        '
        Me.cmdRestoreDefaults.Location = New System.Drawing.Point(15, 316)
        Me.cmdRestoreDefaults.Name = "cmdRestoreDefaults"
        Me.cmdRestoreDefaults.Size = New System.Drawing.Size(109, 25)
        Me.cmdRestoreDefaults.TabIndex = 18
        Me.cmdRestoreDefaults.Text = "&Restore Defaults"
        Me.cmdRestoreDefaults.UseVisualStyleBackColor = True
        '
        'tbCtlSettings
        '
        Me.tbCtlSettings.Controls.Add(Me.tbpgNotes)
        Me.tbCtlSettings.Controls.Add(Me.tbpgAdvanced)
        Me.tbCtlSettings.Location = New System.Drawing.Point(7, 9)
        Me.tbCtlSettings.Name = "tbCtlSettings"
        Me.tbCtlSettings.SelectedIndex = 0
        Me.tbCtlSettings.Size = New System.Drawing.Size(476, 301)
        Me.tbCtlSettings.TabIndex = 37
        '
        'tbpgNotes
        '
        Me.tbpgNotes.Controls.Add(Me.PictureBox3)
        Me.tbpgNotes.Controls.Add(Me.Panel3)
        Me.tbpgNotes.Controls.Add(Me.Panel2)
        Me.tbpgNotes.Controls.Add(Me.Panel1)
        Me.tbpgNotes.Controls.Add(Me.lblDisplay)
        Me.tbpgNotes.Controls.Add(Me.cboSize)
        Me.tbpgNotes.Controls.Add(Me.chkGroupNotes)
        Me.tbpgNotes.Controls.Add(Me.cboDateFormat)
        Me.tbpgNotes.Controls.Add(Me.Label7)
        Me.tbpgNotes.Controls.Add(Me.Label8)
        Me.tbpgNotes.Controls.Add(Me.lblPreview)
        Me.tbpgNotes.Controls.Add(Me.cboColor)
        Me.tbpgNotes.Controls.Add(Me.cboFont)
        Me.tbpgNotes.Controls.Add(Me.Label5)
        Me.tbpgNotes.Controls.Add(Me.Label4)
        Me.tbpgNotes.Controls.Add(Me.Label3)
        Me.tbpgNotes.Location = New System.Drawing.Point(4, 22)
        Me.tbpgNotes.Name = "tbpgNotes"
        Me.tbpgNotes.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgNotes.Size = New System.Drawing.Size(468, 275)
        Me.tbpgNotes.TabIndex = 0
        Me.tbpgNotes.Text = "Notes Setting"
        Me.tbpgNotes.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PictureBox3.Location = New System.Drawing.Point(3, 132)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(454, 1)
        Me.PictureBox3.TabIndex = 52
        Me.PictureBox3.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkAutoLinkPrompt)
        Me.Panel3.Controls.Add(Me.optAutoLinkNo)
        Me.Panel3.Controls.Add(Me.optAutoLinkYes)
        Me.Panel3.Controls.Add(Me.lblAutoAdd)
        Me.Panel3.Location = New System.Drawing.Point(7, 141)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(346, 44)
        Me.Panel3.TabIndex = 51
        '
        'chkAutoLinkPrompt
        '
        Me.chkAutoLinkPrompt.AutoSize = True
        Me.chkAutoLinkPrompt.Checked = True
        Me.chkAutoLinkPrompt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoLinkPrompt.Location = New System.Drawing.Point(143, 24)
        Me.chkAutoLinkPrompt.Name = "chkAutoLinkPrompt"
        Me.chkAutoLinkPrompt.Size = New System.Drawing.Size(178, 17)
        Me.chkAutoLinkPrompt.TabIndex = 3
        Me.chkAutoLinkPrompt.Text = "Prompt before auto-linking notes"
        Me.chkAutoLinkPrompt.UseVisualStyleBackColor = True
        '
        'optAutoLinkNo
        '
        Me.optAutoLinkNo.AutoSize = True
        Me.optAutoLinkNo.Location = New System.Drawing.Point(189, 4)
        Me.optAutoLinkNo.Name = "optAutoLinkNo"
        Me.optAutoLinkNo.Size = New System.Drawing.Size(39, 17)
        Me.optAutoLinkNo.TabIndex = 1
        Me.optAutoLinkNo.TabStop = True
        Me.optAutoLinkNo.Text = "No"
        Me.optAutoLinkNo.UseVisualStyleBackColor = True
        '
        'optAutoLinkYes
        '
        Me.optAutoLinkYes.AutoSize = True
        Me.optAutoLinkYes.Checked = True
        Me.optAutoLinkYes.Location = New System.Drawing.Point(143, 4)
        Me.optAutoLinkYes.Name = "optAutoLinkYes"
        Me.optAutoLinkYes.Size = New System.Drawing.Size(43, 17)
        Me.optAutoLinkYes.TabIndex = 0
        Me.optAutoLinkYes.TabStop = True
        Me.optAutoLinkYes.Text = "Yes"
        Me.optAutoLinkYes.UseVisualStyleBackColor = True
        '
        'lblAutoAdd
        '
        Me.lblAutoAdd.AutoSize = True
        Me.lblAutoAdd.Location = New System.Drawing.Point(0, 7)
        Me.lblAutoAdd.Name = "lblAutoAdd"
        Me.lblAutoAdd.Size = New System.Drawing.Size(136, 13)
        Me.lblAutoAdd.TabIndex = 2
        Me.lblAutoAdd.Text = "Auto-Link to existing Notes:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optPrintUsingBrowser)
        Me.Panel2.Controls.Add(Me.optPrintUsingWord)
        Me.Panel2.Location = New System.Drawing.Point(65, 214)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(246, 27)
        Me.Panel2.TabIndex = 50
        '
        'optPrintUsingBrowser
        '
        Me.optPrintUsingBrowser.AutoSize = True
        Me.optPrintUsingBrowser.Checked = True
        Me.optPrintUsingBrowser.Location = New System.Drawing.Point(0, 5)
        Me.optPrintUsingBrowser.Name = "optPrintUsingBrowser"
        Me.optPrintUsingBrowser.Size = New System.Drawing.Size(102, 17)
        Me.optPrintUsingBrowser.TabIndex = 16
        Me.optPrintUsingBrowser.TabStop = True
        Me.optPrintUsingBrowser.Text = "Internet Browser"
        Me.optPrintUsingBrowser.UseVisualStyleBackColor = True
        '
        'optPrintUsingWord
        '
        Me.optPrintUsingWord.AutoSize = True
        Me.optPrintUsingWord.Location = New System.Drawing.Point(123, 5)
        Me.optPrintUsingWord.Name = "optPrintUsingWord"
        Me.optPrintUsingWord.Size = New System.Drawing.Size(70, 17)
        Me.optPrintUsingWord.TabIndex = 17
        Me.optPrintUsingWord.Text = "MS Word"
        Me.optPrintUsingWord.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optDispTaskPane)
        Me.Panel1.Controls.Add(Me.optDispButton)
        Me.Panel1.Location = New System.Drawing.Point(47, 188)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(292, 26)
        Me.Panel1.TabIndex = 49
        '
        'optDispTaskPane
        '
        Me.optDispTaskPane.AutoSize = True
        Me.optDispTaskPane.Checked = True
        Me.optDispTaskPane.Location = New System.Drawing.Point(18, 4)
        Me.optDispTaskPane.Name = "optDispTaskPane"
        Me.optDispTaskPane.Size = New System.Drawing.Size(108, 17)
        Me.optDispTaskPane.TabIndex = 29
        Me.optDispTaskPane.TabStop = True
        Me.optDispTaskPane.Text = "Notes Task Pane"
        Me.optDispTaskPane.UseVisualStyleBackColor = True
        '
        'optDispButton
        '
        Me.optDispButton.AutoSize = True
        Me.optDispButton.Location = New System.Drawing.Point(140, 3)
        Me.optDispButton.Name = "optDispButton"
        Me.optDispButton.Size = New System.Drawing.Size(149, 17)
        Me.optDispButton.TabIndex = 30
        Me.optDispButton.Text = "Button on Ribbon/Toolbar"
        Me.optDispButton.UseVisualStyleBackColor = True
        '
        'lblDisplay
        '
        Me.lblDisplay.BackColor = System.Drawing.Color.Transparent
        Me.lblDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplay.ForeColor = System.Drawing.Color.Black
        Me.lblDisplay.Location = New System.Drawing.Point(4, 194)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(57, 14)
        Me.lblDisplay.TabIndex = 48
        Me.lblDisplay.Text = "Display: "
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(221, 3)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(55, 21)
        Me.cboSize.TabIndex = 41
        '
        'chkGroupNotes
        '
        Me.chkGroupNotes.AutoSize = True
        Me.chkGroupNotes.Location = New System.Drawing.Point(10, 253)
        Me.chkGroupNotes.Name = "chkGroupNotes"
        Me.chkGroupNotes.Size = New System.Drawing.Size(215, 17)
        Me.chkGroupNotes.TabIndex = 47
        Me.chkGroupNotes.Text = "Group notes together on Search Screen"
        Me.chkGroupNotes.UseVisualStyleBackColor = True
        '
        'cboDateFormat
        '
        Me.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Location = New System.Drawing.Point(82, 98)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(103, 21)
        Me.cboDateFormat.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(0, 101)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(87, 14)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Format for Date"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(4, 222)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 14)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Print Using: "
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.BackColor = System.Drawing.Color.White
        Me.lblPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreview.Location = New System.Drawing.Point(32, 32)
        Me.lblPreview.MaximumSize = New System.Drawing.Size(424, 60)
        Me.lblPreview.MinimumSize = New System.Drawing.Size(424, 60)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(424, 60)
        Me.lblPreview.TabIndex = 43
        '
        'cboColor
        '
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Location = New System.Drawing.Point(386, 3)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(70, 21)
        Me.cboColor.TabIndex = 42
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(32, 3)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(126, 21)
        Me.cboFont.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(289, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(106, 14)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Default Note Color"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(168, 6)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 14)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Font-Size"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(0, 6)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(30, 14)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Font"
        '
        'tbpgAdvanced
        '
        Me.tbpgAdvanced.Controls.Add(Me.optVoting)
        Me.tbpgAdvanced.Controls.Add(Me.optNotVoting)
        Me.tbpgAdvanced.Controls.Add(Me.optPrompt)
        Me.tbpgAdvanced.Controls.Add(Me.lnklblEmailFormattingFix)
        Me.tbpgAdvanced.Controls.Add(Me.Label1)
        Me.tbpgAdvanced.Location = New System.Drawing.Point(4, 22)
        Me.tbpgAdvanced.Name = "tbpgAdvanced"
        Me.tbpgAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgAdvanced.Size = New System.Drawing.Size(468, 275)
        Me.tbpgAdvanced.TabIndex = 1
        Me.tbpgAdvanced.Text = "Advanced"
        Me.tbpgAdvanced.UseVisualStyleBackColor = True
        '
        'optVoting
        '
        Me.optVoting.AutoSize = True
        Me.optVoting.Location = New System.Drawing.Point(34, 78)
        Me.optVoting.Name = "optVoting"
        Me.optVoting.Size = New System.Drawing.Size(363, 17)
        Me.optVoting.TabIndex = 4
        Me.optVoting.TabStop = True
        Me.optVoting.Text = "Setup so Voting works (Emails sent to Gmail/Yahoo may lose formatting)"
        Me.optVoting.UseVisualStyleBackColor = True
        '
        'optNotVoting
        '
        Me.optNotVoting.AutoSize = True
        Me.optNotVoting.Location = New System.Drawing.Point(34, 54)
        Me.optNotVoting.Name = "optNotVoting"
        Me.optNotVoting.Size = New System.Drawing.Size(359, 17)
        Me.optNotVoting.TabIndex = 3
        Me.optNotVoting.TabStop = True
        Me.optNotVoting.Text = "Setup for Gmail/Yahoo mail etc to display properly (Voting will not work)"
        Me.optNotVoting.UseVisualStyleBackColor = True
        '
        'optPrompt
        '
        Me.optPrompt.AutoSize = True
        Me.optPrompt.Checked = True
        Me.optPrompt.Location = New System.Drawing.Point(34, 31)
        Me.optPrompt.Name = "optPrompt"
        Me.optPrompt.Size = New System.Drawing.Size(228, 17)
        Me.optPrompt.TabIndex = 2
        Me.optPrompt.TabStop = True
        Me.optPrompt.Text = "Prompt me for best setting (Recommended)"
        Me.optPrompt.UseVisualStyleBackColor = True
        '
        'lnklblEmailFormattingFix
        '
        Me.lnklblEmailFormattingFix.AutoSize = True
        Me.lnklblEmailFormattingFix.Location = New System.Drawing.Point(113, 15)
        Me.lnklblEmailFormattingFix.Name = "lnklblEmailFormattingFix"
        Me.lnklblEmailFormattingFix.Size = New System.Drawing.Size(68, 13)
        Me.lnklblEmailFormattingFix.TabIndex = 1
        Me.lnklblEmailFormattingFix.TabStop = True
        Me.lnklblEmailFormattingFix.Text = "(What is this)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Email Formatting Fix"
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(488, 352)
        Me.Controls.Add(Me.tbCtlSettings)
        Me.Controls.Add(Me.cmdRestoreDefaults)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.tbCtlSettings.ResumeLayout(False)
        Me.tbpgNotes.ResumeLayout(False)
        Me.tbpgNotes.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tbpgAdvanced.ResumeLayout(False)
        Me.tbpgAdvanced.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
