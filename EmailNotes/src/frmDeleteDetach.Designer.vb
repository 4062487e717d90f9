<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeleteDetach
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeleteDetach))
        Me.lblQuestion = New System.Windows.Forms.Label()
        Me.optDetach = New System.Windows.Forms.RadioButton()
        Me.optDelete = New System.Windows.Forms.RadioButton()
        Me.blnOK = New System.Windows.Forms.Button()
        Me.blnCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblQuestion
        '
        Me.lblQuestion.AutoSize = True
        Me.lblQuestion.Location = New System.Drawing.Point(58, 18)
        Me.lblQuestion.Name = "lblQuestion"
        Me.lblQuestion.Size = New System.Drawing.Size(232, 45)
        Me.lblQuestion.TabIndex = 0
        Me.lblQuestion.Text = "This note is linked to more than one email." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "What do you wish to do?"
        '
        'optDetach
        '
        Me.optDetach.AutoSize = True
        Me.optDetach.Checked = True
        Me.optDetach.Location = New System.Drawing.Point(77, 68)
        Me.optDetach.Name = "optDetach"
        Me.optDetach.Size = New System.Drawing.Size(385, 19)
        Me.optDetach.TabIndex = 1
        Me.optDetach.TabStop = True
        Me.optDetach.Text = "Detach the note from this email but leave it linked to all other emails"
        Me.optDetach.UseVisualStyleBackColor = True
        '
        'optDelete
        '
        Me.optDelete.AutoSize = True
        Me.optDelete.Location = New System.Drawing.Point(77, 91)
        Me.optDelete.Name = "optDelete"
        Me.optDelete.Size = New System.Drawing.Size(389, 19)
        Me.optDelete.TabIndex = 2
        Me.optDelete.Text = "Delete the note from all emails (The actual emails will not be deleted)"
        Me.optDelete.UseVisualStyleBackColor = True
        '
        'blnOK
        '
        Me.blnOK.Location = New System.Drawing.Point(157, 116)
        Me.blnOK.Name = "blnOK"
        Me.blnOK.Size = New System.Drawing.Size(76, 25)
        Me.blnOK.TabIndex = 3
        Me.blnOK.Text = "&OK"
        Me.blnOK.UseVisualStyleBackColor = True
        '
        'blnCancel
        '
        Me.blnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.blnCancel.Location = New System.Drawing.Point(239, 116)
        Me.blnCancel.Name = "blnCancel"
        Me.blnCancel.Size = New System.Drawing.Size(76, 25)
        Me.blnCancel.TabIndex = 4
        Me.blnCancel.Text = "&Cancel"
        Me.blnCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(13, 14)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(26, 26)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'frmDeleteDetach
        '
        Me.AcceptButton = Me.blnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.CancelButton = Me.blnCancel
        Me.ClientSize = New System.Drawing.Size(467, 153)
        Me.ControlBox = False
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.blnCancel)
        Me.Controls.Add(Me.blnOK)
        Me.Controls.Add(Me.optDelete)
        Me.Controls.Add(Me.optDetach)
        Me.Controls.Add(Me.lblQuestion)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeleteDetach"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Delete Note from Email – EmailNotes"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblQuestion As System.Windows.Forms.Label
    Friend WithEvents optDetach As System.Windows.Forms.RadioButton
    Friend WithEvents optDelete As System.Windows.Forms.RadioButton
    Friend WithEvents blnOK As System.Windows.Forms.Button
    Friend WithEvents blnCancel As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
