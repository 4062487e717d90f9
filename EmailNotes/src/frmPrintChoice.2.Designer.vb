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
        Me.PictureBox1.Location = New System.Drawing.Point(16, 15)
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(4)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(28, 29)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'lblPrintQuestion
        '
        Me.lblPrintQuestion.AutoSize = True
        Me.lblPrintQuestion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrintQuestion.Location = New System.Drawing.Point(67, 27)
        Me.lblPrintQuestion.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrintQuestion.Name = "lblPrintQuestion"
        Me.lblPrintQuestion.Size = New System.Drawing.Size(204, 17)
        Me.lblPrintQuestion.TabIndex = 1
        Me.lblPrintQuestion.Text = "What do you want to Print?"
        '
        'optPrintNoteOnly
        '
        Me.optPrintNoteOnly.AutoSize = True
        Me.optPrintNoteOnly.Location = New System.Drawing.Point(71, 64)
        Me.optPrintNoteOnly.Margin = New System.Windows.Forms.Padding(4)
        Me.optPrintNoteOnly.Name = "optPrintNoteOnly"
        Me.optPrintNoteOnly.Size = New System.Drawing.Size(89, 21)
        Me.optPrintNoteOnly.TabIndex = 2
        Me.optPrintNoteOnly.TabStop = True
        Me.optPrintNoteOnly.Text = "Note only"
        Me.optPrintNoteOnly.UseVisualStyleBackColor = True
        '
        'optPrintNoteThenEmail
        '
        Me.optPrintNoteThenEmail.AutoSize = True
        Me.optPrintNoteThenEmail.Location = New System.Drawing.Point(71, 92)
        Me.optPrintNoteThenEmail.Margin = New System.Windows.Forms.Padding(4)
        Me.optPrintNoteThenEmail.Name = "optPrintNoteThenEmail"
        Me.optPrintNoteThenEmail.Size = New System.Drawing.Size(171, 21)
        Me.optPrintNoteThenEmail.TabIndex = 3
        Me.optPrintNoteThenEmail.TabStop = True
        Me.optPrintNoteThenEmail.Text = "Note followed by Email"
        Me.optPrintNoteThenEmail.UseVisualStyleBackColor = True
        '
        'optPrintEmailThenNote
        '
        Me.optPrintEmailThenNote.AutoSize = True
        Me.optPrintEmailThenNote.Location = New System.Drawing.Point(71, 121)
        Me.optPrintEmailThenNote.Margin = New System.Windows.Forms.Padding(4)
        Me.optPrintEmailThenNote.Name = "optPrintEmailThenNote"
        Me.optPrintEmailThenNote.Size = New System.Drawing.Size(171, 21)
        Me.optPrintEmailThenNote.TabIndex = 4
        Me.optPrintEmailThenNote.TabStop = True
        Me.optPrintEmailThenNote.Text = "Email followed by Note"
        Me.optPrintEmailThenNote.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(226, 165)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(104, 31)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Location = New System.Drawing.Point(97, 165)
        Me.cmdPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(104, 31)
        Me.cmdPrint.TabIndex = 6
        Me.cmdPrint.Text = "&Print"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'wbPrintDoc
        '
        Me.wbPrintDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.wbPrintDoc.Location = New System.Drawing.Point(-26667, 69)
        Me.wbPrintDoc.Margin = New System.Windows.Forms.Padding(4)
        Me.wbPrintDoc.MinimumSize = New System.Drawing.Size(27, 25)
        Me.wbPrintDoc.Name = "wbPrintDoc"
        Me.wbPrintDoc.Size = New System.Drawing.Size(57, 71)
        Me.wbPrintDoc.TabIndex = 7
        '
        'frmPrintChoice
        '
        Me.AcceptButton = Me.cmdPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(120.0!, 120.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(340, 202)
        Me.ControlBox = False
        Me.Controls.Add(Me.wbPrintDoc)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.optPrintEmailThenNote)
        Me.Controls.Add(Me.optPrintNoteThenEmail)
        Me.Controls.Add(Me.optPrintNoteOnly)
        Me.Controls.Add(Me.lblPrintQuestion)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4)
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
End Class
