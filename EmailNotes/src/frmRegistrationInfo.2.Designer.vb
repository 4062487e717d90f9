<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrationInfo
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLicenceType = New System.Windows.Forms.Label
        Me.txtUnregister = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "De-activation Code:"
        '
        'lblLicenceType
        '
        Me.lblLicenceType.Location = New System.Drawing.Point(4, 37)
        Me.lblLicenceType.Name = "lblLicenceType"
        Me.lblLicenceType.Size = New System.Drawing.Size(210, 58)
        Me.lblLicenceType.TabIndex = 1
        Me.lblLicenceType.Text = "The de-activation code is displayed below. "
        '
        'txtUnregister
        '
        Me.txtUnregister.Location = New System.Drawing.Point(114, 6)
        Me.txtUnregister.Name = "txtUnregister"
        Me.txtUnregister.Size = New System.Drawing.Size(101, 20)
        Me.txtUnregister.TabIndex = 2
        Me.txtUnregister.Text = "deactivation code"
        '
        'cmdClose
        '
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Location = New System.Drawing.Point(140, 116)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "&Close"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'frmRegistrationInfo
        '
        Me.AcceptButton = Me.cmdClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(219, 143)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtUnregister)
        Me.Controls.Add(Me.lblLicenceType)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrationInfo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "De-activation Info..."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
