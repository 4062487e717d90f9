<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfirmCheckUpdate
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
        Me.fraUpdateCheck0 = New System.Windows.Forms.GroupBox()
        Me.lblCheckUpdate = New System.Windows.Forms.Label()
        Me.chkDoNotAskAgain = New System.Windows.Forms.CheckBox()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.fraUpdateCheck0.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraUpdateCheck0
        '
        Me.fraUpdateCheck0.Controls.Add(Me.lblCheckUpdate)
        Me.fraUpdateCheck0.Controls.Add(Me.chkDoNotAskAgain)
        Me.fraUpdateCheck0.Location = New System.Drawing.Point(12, 8)
        Me.fraUpdateCheck0.Name = "fraUpdateCheck0"
        Me.fraUpdateCheck0.Size = New System.Drawing.Size(350, 80)
        Me.fraUpdateCheck0.TabIndex = 0
        Me.fraUpdateCheck0.TabStop = False
        Me.fraUpdateCheck0.Text = "Check for updates"
        '
        'lblCheckUpdate
        '
        Me.lblCheckUpdate.Location = New System.Drawing.Point(10, 22)
        Me.lblCheckUpdate.Name = "lblCheckUpdate"
        Me.lblCheckUpdate.Size = New System.Drawing.Size(330, 30)
        Me.lblCheckUpdate.TabIndex = 0
        Me.lblCheckUpdate.Text = "Do you want to check for a newer version of EmailNotes now?"
        '
        'chkDoNotAskAgain
        '
        Me.chkDoNotAskAgain.AutoSize = True
        Me.chkDoNotAskAgain.Location = New System.Drawing.Point(10, 54)
        Me.chkDoNotAskAgain.Name = "chkDoNotAskAgain"
        Me.chkDoNotAskAgain.Size = New System.Drawing.Size(130, 19)
        Me.chkDoNotAskAgain.TabIndex = 1
        Me.chkDoNotAskAgain.Text = "Do not ask me again"
        Me.chkDoNotAskAgain.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.Location = New System.Drawing.Point(290, 96)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(87, 27)
        Me.cmdYes.TabIndex = 1
        Me.cmdYes.Text = "&Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNo.Location = New System.Drawing.Point(383, 96)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(87, 27)
        Me.cmdNo.TabIndex = 2
        Me.cmdNo.Text = "&No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'frmConfirmCheckUpdate
        '
        Me.AcceptButton = Me.cmdYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdNo
        Me.ClientSize = New System.Drawing.Size(482, 135)
        Me.Controls.Add(Me.fraUpdateCheck0)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.cmdNo)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmConfirmCheckUpdate"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Check for Updates"
        Me.fraUpdateCheck0.ResumeLayout(False)
        Me.fraUpdateCheck0.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents fraUpdateCheck0 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCheckUpdate As System.Windows.Forms.Label
    Friend WithEvents chkDoNotAskAgain As System.Windows.Forms.CheckBox
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button
End Class
