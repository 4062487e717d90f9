<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCheckingUpdatesTimer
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCheckingUpdatesTimer))
        Me.imgDownload = New System.Windows.Forms.PictureBox
        Me.lblCheckUpdateTimer = New System.Windows.Forms.Label
        CType(Me.imgDownload, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgDownload
        '
        Me.imgDownload.Image = CType(resources.GetObject("imgDownload.Image"), System.Drawing.Image)
        Me.imgDownload.Location = New System.Drawing.Point(14, 12)
        Me.imgDownload.Name = "imgDownload"
        Me.imgDownload.Size = New System.Drawing.Size(54, 63)
        Me.imgDownload.TabIndex = 0
        Me.imgDownload.TabStop = False
        '
        'lblCheckUpdateTimer
        '
        Me.lblCheckUpdateTimer.Location = New System.Drawing.Point(94, 36)
        Me.lblCheckUpdateTimer.Name = "lblCheckUpdateTimer"
        Me.lblCheckUpdateTimer.Size = New System.Drawing.Size(194, 27)
        Me.lblCheckUpdateTimer.TabIndex = 1
        Me.lblCheckUpdateTimer.Text = "Checking for updates ..."
        '
        'frmCheckingUpdatesTimer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(374, 115)
        Me.Controls.Add(Me.lblCheckUpdateTimer)
        Me.Controls.Add(Me.imgDownload)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCheckingUpdatesTimer"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Connecting..."
        CType(Me.imgDownload, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents imgDownload As System.Windows.Forms.PictureBox
    Friend WithEvents lblCheckUpdateTimer As System.Windows.Forms.Label
End Class
