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
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdRestoreDefaults = New System.Windows.Forms.Button()
        Me.tbCtlSettings = New System.Windows.Forms.TabControl()
        Me.tbpgNotes = New System.Windows.Forms.TabPage()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkAutoLinkPrompt = New System.Windows.Forms.CheckBox()
        Me.optAutoLinkNo = New System.Windows.Forms.RadioButton()
        Me.optAutoLinkYes = New System.Windows.Forms.RadioButton()
        Me.lblAutoAdd = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.optPrintUsingBrowser = New System.Windows.Forms.RadioButton()
        Me.optPrintUsingWord = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.optDispTaskPane = New System.Windows.Forms.RadioButton()
        Me.optDispButton = New System.Windows.Forms.RadioButton()
        Me.lblDisplay = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.chkGroupNotes = New System.Windows.Forms.CheckBox()
        Me.cboDateFormat = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.cboFont = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.pnlHold = New System.Windows.Forms.Panel()
        Me.tbpgAdvanced = New System.Windows.Forms.TabPage()
        Me.optVoting = New System.Windows.Forms.RadioButton()
        Me.optNotVoting = New System.Windows.Forms.RadioButton()
        Me.optPrompt = New System.Windows.Forms.RadioButton()
        Me.lnklblEmailFormattingFix = New System.Windows.Forms.LinkLabel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkNoSearch = New System.Windows.Forms.CheckBox()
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
        Me.cmdCancel.Location = New System.Drawing.Point(470, 365)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 29)
        Me.cmdCancel.TabIndex = 20
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(379, 365)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(83, 29)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdRestoreDefaults
        '
        Me.cmdRestoreDefaults.Location = New System.Drawing.Point(17, 365)
        Me.cmdRestoreDefaults.Name = "cmdRestoreDefaults"
        Me.cmdRestoreDefaults.Size = New System.Drawing.Size(127, 29)
        Me.cmdRestoreDefaults.TabIndex = 18
        Me.cmdRestoreDefaults.Text = "&Restore Defaults"
        Me.cmdRestoreDefaults.UseVisualStyleBackColor = True
        '
        'tbCtlSettings
        '
        Me.tbCtlSettings.Controls.Add(Me.tbpgNotes)
        Me.tbCtlSettings.Controls.Add(Me.tbpgAdvanced)
        Me.tbCtlSettings.Location = New System.Drawing.Point(8, 10)
        Me.tbCtlSettings.Name = "tbCtlSettings"
        Me.tbCtlSettings.SelectedIndex = 0
        Me.tbCtlSettings.Size = New System.Drawing.Size(555, 347)
        Me.tbCtlSettings.TabIndex = 37
        '
        'tbpgNotes
        '
        Me.tbpgNotes.Controls.Add(Me.chkNoSearch)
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
        Me.tbpgNotes.Controls.Add(Me.pnlHold)
        Me.tbpgNotes.Location = New System.Drawing.Point(4, 24)
        Me.tbpgNotes.Name = "tbpgNotes"
        Me.tbpgNotes.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgNotes.Size = New System.Drawing.Size(547, 319)
        Me.tbpgNotes.TabIndex = 0
        Me.tbpgNotes.Text = "Notes Setting"
        Me.tbpgNotes.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.SystemColors.ControlDark
        Me.PictureBox3.Location = New System.Drawing.Point(1, 116)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(530, 1)
        Me.PictureBox3.TabIndex = 52
        Me.PictureBox3.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.chkAutoLinkPrompt)
        Me.Panel3.Controls.Add(Me.optAutoLinkNo)
        Me.Panel3.Controls.Add(Me.optAutoLinkYes)
        Me.Panel3.Controls.Add(Me.lblAutoAdd)
        Me.Panel3.Location = New System.Drawing.Point(8, 123)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(524, 63)
        Me.Panel3.TabIndex = 51
        '
        'chkAutoLinkPrompt
        '
        Me.chkAutoLinkPrompt.Location = New System.Drawing.Point(75, 27)
        Me.chkAutoLinkPrompt.Name = "chkAutoLinkPrompt"
        Me.chkAutoLinkPrompt.Size = New System.Drawing.Size(446, 36)
        Me.chkAutoLinkPrompt.TabIndex = 3
        Me.chkAutoLinkPrompt.Text = "Prompt to add notes from emails with the same subject (if no matching conversatio" & _
    "n found)"
        Me.chkAutoLinkPrompt.UseVisualStyleBackColor = True
        '
        'optAutoLinkNo
        '
        Me.optAutoLinkNo.AutoSize = True
        Me.optAutoLinkNo.Location = New System.Drawing.Point(399, 3)
        Me.optAutoLinkNo.Name = "optAutoLinkNo"
        Me.optAutoLinkNo.Size = New System.Drawing.Size(41, 19)
        Me.optAutoLinkNo.TabIndex = 1
        Me.optAutoLinkNo.TabStop = True
        Me.optAutoLinkNo.Text = "No"
        Me.optAutoLinkNo.UseVisualStyleBackColor = True
        '
        'optAutoLinkYes
        '
        Me.optAutoLinkYes.AutoSize = True
        Me.optAutoLinkYes.Checked = True
        Me.optAutoLinkYes.Location = New System.Drawing.Point(345, 3)
        Me.optAutoLinkYes.Name = "optAutoLinkYes"
        Me.optAutoLinkYes.Size = New System.Drawing.Size(43, 19)
        Me.optAutoLinkYes.TabIndex = 0
        Me.optAutoLinkYes.TabStop = True
        Me.optAutoLinkYes.Text = "Yes"
        Me.optAutoLinkYes.UseVisualStyleBackColor = True
        '
        'lblAutoAdd
        '
        Me.lblAutoAdd.AutoSize = True
        Me.lblAutoAdd.Location = New System.Drawing.Point(0, 6)
        Me.lblAutoAdd.Name = "lblAutoAdd"
        Me.lblAutoAdd.Size = New System.Drawing.Size(324, 15)
        Me.lblAutoAdd.TabIndex = 2
        Me.lblAutoAdd.Text = "Auto-Link to existing Notes if matching conversation found:"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.optPrintUsingBrowser)
        Me.Panel2.Controls.Add(Me.optPrintUsingWord)
        Me.Panel2.Location = New System.Drawing.Point(76, 237)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(287, 31)
        Me.Panel2.TabIndex = 50
        '
        'optPrintUsingBrowser
        '
        Me.optPrintUsingBrowser.AutoSize = True
        Me.optPrintUsingBrowser.Checked = True
        Me.optPrintUsingBrowser.Location = New System.Drawing.Point(0, 6)
        Me.optPrintUsingBrowser.Name = "optPrintUsingBrowser"
        Me.optPrintUsingBrowser.Size = New System.Drawing.Size(111, 19)
        Me.optPrintUsingBrowser.TabIndex = 16
        Me.optPrintUsingBrowser.TabStop = True
        Me.optPrintUsingBrowser.Text = "Internet Browser"
        Me.optPrintUsingBrowser.UseVisualStyleBackColor = True
        '
        'optPrintUsingWord
        '
        Me.optPrintUsingWord.AutoSize = True
        Me.optPrintUsingWord.Location = New System.Drawing.Point(143, 6)
        Me.optPrintUsingWord.Name = "optPrintUsingWord"
        Me.optPrintUsingWord.Size = New System.Drawing.Size(74, 19)
        Me.optPrintUsingWord.TabIndex = 17
        Me.optPrintUsingWord.Text = "MS Word"
        Me.optPrintUsingWord.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.optDispTaskPane)
        Me.Panel1.Controls.Add(Me.optDispButton)
        Me.Panel1.Location = New System.Drawing.Point(55, 199)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(341, 30)
        Me.Panel1.TabIndex = 49
        '
        'optDispTaskPane
        '
        Me.optDispTaskPane.AutoSize = True
        Me.optDispTaskPane.Checked = True
        Me.optDispTaskPane.Location = New System.Drawing.Point(21, 5)
        Me.optDispTaskPane.Name = "optDispTaskPane"
        Me.optDispTaskPane.Size = New System.Drawing.Size(112, 19)
        Me.optDispTaskPane.TabIndex = 29
        Me.optDispTaskPane.TabStop = True
        Me.optDispTaskPane.Text = "Notes Task Pane"
        Me.optDispTaskPane.UseVisualStyleBackColor = True
        '
        'optDispButton
        '
        Me.optDispButton.AutoSize = True
        Me.optDispButton.Location = New System.Drawing.Point(163, 3)
        Me.optDispButton.Name = "optDispButton"
        Me.optDispButton.Size = New System.Drawing.Size(165, 19)
        Me.optDispButton.TabIndex = 30
        Me.optDispButton.Text = "Button on Ribbon/Toolbar"
        Me.optDispButton.UseVisualStyleBackColor = True
        '
        'lblDisplay
        '
        Me.lblDisplay.BackColor = System.Drawing.Color.Transparent
        Me.lblDisplay.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDisplay.ForeColor = System.Drawing.Color.Black
        Me.lblDisplay.Location = New System.Drawing.Point(5, 206)
        Me.lblDisplay.Name = "lblDisplay"
        Me.lblDisplay.Size = New System.Drawing.Size(66, 16)
        Me.lblDisplay.TabIndex = 48
        Me.lblDisplay.Text = "Display: "
        '
        'cboSize
        '
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(258, 3)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(63, 23)
        Me.cboSize.TabIndex = 41
        '
        'chkGroupNotes
        '
        Me.chkGroupNotes.AutoSize = True
        Me.chkGroupNotes.Location = New System.Drawing.Point(8, 274)
        Me.chkGroupNotes.Name = "chkGroupNotes"
        Me.chkGroupNotes.Size = New System.Drawing.Size(232, 19)
        Me.chkGroupNotes.TabIndex = 47
        Me.chkGroupNotes.Text = "Group notes together on Search Screen"
        Me.chkGroupNotes.UseVisualStyleBackColor = True
        '
        'cboDateFormat
        '
        Me.cboDateFormat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cboDateFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDateFormat.FormattingEnabled = True
        Me.cboDateFormat.Location = New System.Drawing.Point(98, 87)
        Me.cboDateFormat.Name = "cboDateFormat"
        Me.cboDateFormat.Size = New System.Drawing.Size(119, 23)
        Me.cboDateFormat.TabIndex = 46
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(2, 91)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(101, 16)
        Me.Label7.TabIndex = 45
        Me.Label7.Text = "Format for Date"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(5, 246)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(83, 16)
        Me.Label8.TabIndex = 44
        Me.Label8.Text = "Print Using: "
        '
        'lblPreview
        '
        Me.lblPreview.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblPreview.BackColor = System.Drawing.Color.White
        Me.lblPreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPreview.Location = New System.Drawing.Point(11, 29)
        Me.lblPreview.MaximumSize = New System.Drawing.Size(494, 45)
        Me.lblPreview.MinimumSize = New System.Drawing.Size(494, 45)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(494, 45)
        Me.lblPreview.TabIndex = 43
        '
        'cboColor
        '
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Location = New System.Drawing.Point(450, 3)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(81, 23)
        Me.cboColor.TabIndex = 42
        '
        'cboFont
        '
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(37, 3)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(146, 23)
        Me.cboFont.TabIndex = 40
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(337, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 16)
        Me.Label5.TabIndex = 39
        Me.Label5.Text = "Default Note Color"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(196, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Font-Size"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(0, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 16)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Font"
        '
        'pnlHold
        '
        Me.pnlHold.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pnlHold.BackColor = System.Drawing.Color.Transparent
        Me.pnlHold.Location = New System.Drawing.Point(8, 26)
        Me.pnlHold.Name = "pnlHold"
        Me.pnlHold.Size = New System.Drawing.Size(507, 55)
        Me.pnlHold.TabIndex = 53
        '
        'tbpgAdvanced
        '
        Me.tbpgAdvanced.Controls.Add(Me.optVoting)
        Me.tbpgAdvanced.Controls.Add(Me.optNotVoting)
        Me.tbpgAdvanced.Controls.Add(Me.optPrompt)
        Me.tbpgAdvanced.Controls.Add(Me.lnklblEmailFormattingFix)
        Me.tbpgAdvanced.Controls.Add(Me.Label1)
        Me.tbpgAdvanced.Location = New System.Drawing.Point(4, 24)
        Me.tbpgAdvanced.Name = "tbpgAdvanced"
        Me.tbpgAdvanced.Padding = New System.Windows.Forms.Padding(3)
        Me.tbpgAdvanced.Size = New System.Drawing.Size(547, 319)
        Me.tbpgAdvanced.TabIndex = 1
        Me.tbpgAdvanced.Text = "Advanced"
        Me.tbpgAdvanced.UseVisualStyleBackColor = True
        '
        'optVoting
        '
        Me.optVoting.AutoSize = True
        Me.optVoting.Location = New System.Drawing.Point(40, 90)
        Me.optVoting.Name = "optVoting"
        Me.optVoting.Size = New System.Drawing.Size(409, 19)
        Me.optVoting.TabIndex = 4
        Me.optVoting.TabStop = True
        Me.optVoting.Text = "Setup so Voting works (Emails sent to Gmail/Yahoo may lose formatting)"
        Me.optVoting.UseVisualStyleBackColor = True
        '
        'optNotVoting
        '
        Me.optNotVoting.AutoSize = True
        Me.optNotVoting.Location = New System.Drawing.Point(40, 62)
        Me.optNotVoting.Name = "optNotVoting"
        Me.optNotVoting.Size = New System.Drawing.Size(409, 19)
        Me.optNotVoting.TabIndex = 3
        Me.optNotVoting.TabStop = True
        Me.optNotVoting.Text = "Setup for Gmail/Yahoo mail etc to display properly (Voting will not work)"
        Me.optNotVoting.UseVisualStyleBackColor = True
        '
        'optPrompt
        '
        Me.optPrompt.AutoSize = True
        Me.optPrompt.Checked = True
        Me.optPrompt.Location = New System.Drawing.Point(40, 36)
        Me.optPrompt.Name = "optPrompt"
        Me.optPrompt.Size = New System.Drawing.Size(259, 19)
        Me.optPrompt.TabIndex = 2
        Me.optPrompt.TabStop = True
        Me.optPrompt.Text = "Prompt me for best setting (Recommended)"
        Me.optPrompt.UseVisualStyleBackColor = True
        '
        'lnklblEmailFormattingFix
        '
        Me.lnklblEmailFormattingFix.AutoSize = True
        Me.lnklblEmailFormattingFix.Location = New System.Drawing.Point(132, 17)
        Me.lnklblEmailFormattingFix.Name = "lnklblEmailFormattingFix"
        Me.lnklblEmailFormattingFix.Size = New System.Drawing.Size(76, 15)
        Me.lnklblEmailFormattingFix.TabIndex = 1
        Me.lnklblEmailFormattingFix.TabStop = True
        Me.lnklblEmailFormattingFix.Text = "(What is this)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 17)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(115, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Email Formatting Fix"
        '
        'chkNoSearch
        '
        Me.chkNoSearch.AutoSize = True
        Me.chkNoSearch.Location = New System.Drawing.Point(8, 294)
        Me.chkNoSearch.Name = "chkNoSearch"
        Me.chkNoSearch.Size = New System.Drawing.Size(380, 19)
        Me.chkNoSearch.TabIndex = 54
        Me.chkNoSearch.Text = "I will NOT be searching notes for text ( this speeds up performance)"
        Me.chkNoSearch.UseVisualStyleBackColor = True
        '
        'frmSettings
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(569, 406)
        Me.Controls.Add(Me.tbCtlSettings)
        Me.Controls.Add(Me.cmdRestoreDefaults)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdRestoreDefaults As System.Windows.Forms.Button
    Friend WithEvents tbCtlSettings As System.Windows.Forms.TabControl
    Friend WithEvents tbpgNotes As System.Windows.Forms.TabPage
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents chkAutoLinkPrompt As System.Windows.Forms.CheckBox
    Friend WithEvents optAutoLinkNo As System.Windows.Forms.RadioButton
    Friend WithEvents optAutoLinkYes As System.Windows.Forms.RadioButton
    Friend WithEvents lblAutoAdd As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents optPrintUsingBrowser As System.Windows.Forms.RadioButton
    Friend WithEvents optPrintUsingWord As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents optDispTaskPane As System.Windows.Forms.RadioButton
    Friend WithEvents optDispButton As System.Windows.Forms.RadioButton
    Friend WithEvents lblDisplay As System.Windows.Forms.Label
    Friend WithEvents cboSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkGroupNotes As System.Windows.Forms.CheckBox
    Friend WithEvents cboDateFormat As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboColor As System.Windows.Forms.ComboBox
    Friend WithEvents cboFont As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents tbpgAdvanced As System.Windows.Forms.TabPage
    Friend WithEvents lnklblEmailFormattingFix As System.Windows.Forms.LinkLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optVoting As System.Windows.Forms.RadioButton
    Friend WithEvents optNotVoting As System.Windows.Forms.RadioButton
    Friend WithEvents optPrompt As System.Windows.Forms.RadioButton
    Friend WithEvents lblPreview As System.Windows.Forms.Label
    Friend WithEvents pnlHold As System.Windows.Forms.Panel
    Friend WithEvents chkNoSearch As System.Windows.Forms.CheckBox
End Class
