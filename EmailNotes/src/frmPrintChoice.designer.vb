<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintChoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintChoice))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblPrintQuestion = New System.Windows.Forms.Label()
        Me.optPrintNoteOnly = New System.Windows.Forms.RadioButton()
        Me.optPrintNoteThenEmail = New System.Windows.Forms.RadioButton()
        Me.optPrintEmailThenNote = New System.Windows.Forms.RadioButton()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdPrint = New System.Windows.Forms.Button()
        Me.wbPrintDoc = New System.Windows.Forms.WebBrowser()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(22, 23)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblPrintQuestion
        '
        Me.lblPrintQuestion.AutoSize = True
        Me.lblPrintQuestion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintQuestion.Location = New System.Drawing.Point(54, 22)
        Me.lblPrintQuestion.Name = "lblPrintQuestion"
        Me.lblPrintQuestion.Size = New System.Drawing.Size(158, 15)
        Me.lblPrintQuestion.TabIndex = 1
        Me.lblPrintQuestion.Text = "What do you want to Print?"
        '
        'optPrintNoteOnly
        '
        Me.optPrintNoteOnly.AutoSize = True
        Me.optPrintNoteOnly.Location = New System.Drawing.Point(57, 51)
        Me.optPrintNoteOnly.Name = "optPrintNoteOnly"
        Me.optPrintNoteOnly.Size = New System.Drawing.Size(77, 19)
        Me.optPrintNoteOnly.TabIndex = 2
        Me.optPrintNoteOnly.TabStop = True
        Me.optPrintNoteOnly.Text = "Note only"
        Me.optPrintNoteOnly.UseVisualStyleBackColor = True
        '
        'optPrintNoteThenEmail
        '
        Me.optPrintNoteThenEmail.AutoSize = True
        Me.optPrintNoteThenEmail.Location = New System.Drawing.Point(57, 74)
        Me.optPrintNoteThenEmail.Name = "optPrintNoteThenEmail"
        Me.optPrintNoteThenEmail.Size = New System.Drawing.Size(148, 19)
        Me.optPrintNoteThenEmail.TabIndex = 3
        Me.optPrintNoteThenEmail.TabStop = True
        Me.optPrintNoteThenEmail.Text = "Note followed by Email"
        Me.optPrintNoteThenEmail.UseVisualStyleBackColor = True
        '
        'optPrintEmailThenNote
        '
        Me.optPrintEmailThenNote.AutoSize = True
        Me.optPrintEmailThenNote.Location = New System.Drawing.Point(57, 97)
        Me.optPrintEmailThenNote.Name = "optPrintEmailThenNote"
        Me.optPrintEmailThenNote.Size = New System.Drawing.Size(148, 19)
        Me.optPrintEmailThenNote.TabIndex = 4
        Me.optPrintEmailThenNote.TabStop = True
        Me.optPrintEmailThenNote.Text = "Email followed by Note"
        Me.optPrintEmailThenNote.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(181, 132)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 25)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(78, 132)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(83, 25)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "&Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'wbPrintDoc
        '
        Me.wbPrintDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.wbPrintDoc.Location = New System.Drawing.Point(-21334, 55)
        Me.wbPrintDoc.MinimumSize = New System.Drawing.Size(22, 20)
        Me.wbPrintDoc.Name = "wbPrintDoc"
        Me.wbPrintDoc.Size = New System.Drawing.Size(53, 70)
        Me.wbPrintDoc.TabIndex = 7
        '
        'frmPrintChoice
        '
        Me.AcceptButton = Me.cmdPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(272, 167)
        Me.ControlBox = False
        Me.Controls.Add(Me.wbPrintDoc)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.optPrintEmailThenNote)
        Me.Controls.Add(Me.optPrintNoteThenEmail)
        Me.Controls.Add(Me.optPrintNoteOnly)
        Me.Controls.Add(Me.lblPrintQuestion)
        Me.Controls.Add(Me.PictureBox1)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPrintChoice"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Print Notes"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblPrintQuestion As System.Windows.Forms.Label
    Friend WithEvents optPrintNoteOnly As System.Windows.Forms.RadioButton
    Friend WithEvents optPrintNoteThenEmail As System.Windows.Forms.RadioButton
    Friend WithEvents optPrintEmailThenNote As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Public WithEvents wbPrintDoc As System.Windows.Forms.WebBrowser
End Class
