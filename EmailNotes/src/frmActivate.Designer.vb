<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivate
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivate))
        Me.picIcon = New System.Windows.Forms.PictureBox
        Me.lblTopTitle = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.tmrActivate = New System.Windows.Forms.Timer(Me.components)
        Me.lblProductVersion = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRegisterName = New System.Windows.Forms.TextBox
        Me.txtSerialNum = New System.Windows.Forms.TextBox
        Me.lblRegisterWithDiffCode = New System.Windows.Forms.LinkLabel
        Me.lblDeactivate = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblPurchaseNew = New System.Windows.Forms.LinkLabel
        Me.lblRetrieveCode = New System.Windows.Forms.LinkLabel
        Me.Tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picIcon
        '
        Me.picIcon.BackColor = System.Drawing.Color.Transparent
        Me.picIcon.Image = CType(resources.GetObject("picIcon.Image"), System.Drawing.Image)
        Me.picIcon.Location = New System.Drawing.Point(26, 12)
        Me.picIcon.Name = "picIcon"
        Me.picIcon.Size = New System.Drawing.Size(68, 42)
        Me.picIcon.TabIndex = 0
        Me.picIcon.TabStop = False
        '
        'lblTopTitle
        '
        Me.lblTopTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTopTitle.Location = New System.Drawing.Point(113, 12)
        Me.lblTopTitle.Name = "lblTopTitle"
        Me.lblTopTitle.Size = New System.Drawing.Size(378, 42)
        Me.lblTopTitle.TabIndex = 1
        Me.lblTopTitle.Text = "Enter Registration Name and Unlock Code EXACTLY as shown in your receipt and clic" & _
            "k OK."
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(409, 272)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(80, 25)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(322, 272)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 25)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(13, 272)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(80, 25)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'tmrActivate
        '
        Me.tmrActivate.Interval = 60000
        '
        'lblProductVersion
        '
        Me.lblProductVersion.AutoSize = True
        Me.lblProductVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblProductVersion.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProductVersion.Location = New System.Drawing.Point(39, 80)
        Me.lblProductVersion.Name = "lblProductVersion"
        Me.lblProductVersion.Size = New System.Drawing.Size(150, 15)
        Me.lblProductVersion.TabIndex = 5
        Me.lblProductVersion.Text = "EmailNotes Version x.x.xx"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(39, 115)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Registered Name:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(39, 141)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 15)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Unlock Code:"
        '
        'txtRegisterName
        '
        Me.txtRegisterName.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegisterName.Location = New System.Drawing.Point(144, 112)
        Me.txtRegisterName.Name = "txtRegisterName"
        Me.txtRegisterName.Size = New System.Drawing.Size(326, 23)
        Me.txtRegisterName.TabIndex = 8
        Me.txtRegisterName.Text = "User Name"
        '
        'txtSerialNum
        '
        Me.txtSerialNum.Location = New System.Drawing.Point(144, 138)
        Me.txtSerialNum.Name = "txtSerialNum"
        Me.txtSerialNum.Size = New System.Drawing.Size(326, 23)
        Me.txtSerialNum.TabIndex = 9
        Me.txtSerialNum.Text = "Unlock Code"
        '
        'lblRegisterWithDiffCode
        '
        Me.lblRegisterWithDiffCode.AutoSize = True
        Me.lblRegisterWithDiffCode.BackColor = System.Drawing.Color.Transparent
        Me.lblRegisterWithDiffCode.Location = New System.Drawing.Point(141, 172)
        Me.lblRegisterWithDiffCode.Name = "lblRegisterWithDiffCode"
        Me.lblRegisterWithDiffCode.Size = New System.Drawing.Size(235, 15)
        Me.lblRegisterWithDiffCode.TabIndex = 10
        Me.lblRegisterWithDiffCode.TabStop = True
        Me.lblRegisterWithDiffCode.Text = "Register the software using a different code"
        '
        'lblDeactivate
        '
        Me.lblDeactivate.AutoSize = True
        Me.lblDeactivate.BackColor = System.Drawing.Color.Transparent
        Me.lblDeactivate.Location = New System.Drawing.Point(141, 194)
        Me.lblDeactivate.Name = "lblDeactivate"
        Me.lblDeactivate.Size = New System.Drawing.Size(204, 15)
        Me.lblDeactivate.TabIndex = 11
        Me.lblDeactivate.TabStop = True
        Me.lblDeactivate.Text = "Deactivate software on this computer"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(39, 240)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 15)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Don't have your unlock code..."
        '
        'lblPurchaseNew
        '
        Me.lblPurchaseNew.AutoSize = True
        Me.lblPurchaseNew.BackColor = System.Drawing.Color.Transparent
        Me.lblPurchaseNew.Location = New System.Drawing.Point(224, 240)
        Me.lblPurchaseNew.Name = "lblPurchaseNew"
        Me.lblPurchaseNew.Size = New System.Drawing.Size(113, 15)
        Me.lblPurchaseNew.TabIndex = 13
        Me.lblPurchaseNew.TabStop = True
        Me.lblPurchaseNew.Text = "Purchase New Code"
        '
        'lblRetrieveCode
        '
        Me.lblRetrieveCode.AutoSize = True
        Me.lblRetrieveCode.BackColor = System.Drawing.Color.Transparent
        Me.lblRetrieveCode.Location = New System.Drawing.Point(342, 240)
        Me.lblRetrieveCode.Name = "lblRetrieveCode"
        Me.lblRetrieveCode.Size = New System.Drawing.Size(123, 15)
        Me.lblRetrieveCode.TabIndex = 14
        Me.lblRetrieveCode.TabStop = True
        Me.lblRetrieveCode.Text = "Retrieve Existing Code"
        '
        'frmActivate
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(508, 312)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblRetrieveCode)
        Me.Controls.Add(Me.lblPurchaseNew)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblDeactivate)
        Me.Controls.Add(Me.lblRegisterWithDiffCode)
        Me.Controls.Add(Me.txtSerialNum)
        Me.Controls.Add(Me.txtRegisterName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProductVersion)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblTopTitle)
        Me.Controls.Add(Me.picIcon)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivate"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Register EmailNotes"
        CType(Me.picIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents picIcon As System.Windows.Forms.PictureBox
    Friend WithEvents lblTopTitle As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents tmrActivate As System.Windows.Forms.Timer
    Friend WithEvents lblProductVersion As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRegisterName As System.Windows.Forms.TextBox
    Friend WithEvents txtSerialNum As System.Windows.Forms.TextBox
    Friend WithEvents lblRegisterWithDiffCode As System.Windows.Forms.LinkLabel
    Friend WithEvents lblDeactivate As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPurchaseNew As System.Windows.Forms.LinkLabel
    Friend WithEvents lblRetrieveCode As System.Windows.Forms.LinkLabel
    Friend WithEvents Tip As System.Windows.Forms.ToolTip
End Class
