<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDownload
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDownload))
        Me.lblPromptDownload = New System.Windows.Forms.Label
        Me.imgDownload = New System.Windows.Forms.PictureBox
        Me.cmdNo = New System.Windows.Forms.Button
        Me.cmdYes = New System.Windows.Forms.Button
        CType(Me.imgDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPromptDownload
        '
        Me.lblPromptDownload.Location = New System.Drawing.Point(65, 12)
        Me.lblPromptDownload.Name = "lblPromptDownload"
        Me.lblPromptDownload.Size = New System.Drawing.Size(268, 65)
        Me.lblPromptDownload.TabIndex = 0
        Me.lblPromptDownload.Text = "Message"
        '
        'imgDownload
        '
        Me.imgDownload.Image = CType(resources.GetObject("imgDownload.Image"), System.Drawing.Image)
        Me.imgDownload.Location = New System.Drawing.Point(8, 18)
        Me.imgDownload.Name = "imgDownload"
        Me.imgDownload.Size = New System.Drawing.Size(45, 55)
        Me.imgDownload.TabIndex = 1
        Me.imgDownload.TabStop = False
        '
        'cmdNo
        '
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNo.Location = New System.Drawing.Point(175, 88)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(75, 23)
        Me.cmdNo.TabIndex = 2
        Me.cmdNo.Text = "&No"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.Location = New System.Drawing.Point(94, 88)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(75, 23)
        Me.cmdYes.TabIndex = 3
        Me.cmdYes.Text = "&Yes"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'frmDownload
        '
        Me.AcceptButton = Me.cmdYes
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdNo
        Me.ClientSize = New System.Drawing.Size(344, 118)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.imgDownload)
        Me.Controls.Add(Me.lblPromptDownload)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDownload"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Download Updates"
        CType(Me.imgDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
