<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HTMLTextBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.wbHTMLTextBox = New EmailNotes.clsNoteTextBox()
        Me.cmsNotes = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SuspendLayout()
        '
        'wbHTMLTextBox
        '
        Me.wbHTMLTextBox.AcceptsReturn = True
        Me.wbHTMLTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.wbHTMLTextBox.ContextMenuStrip = Me.cmsNotes
        Me.wbHTMLTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.wbHTMLTextBox.Multiline = True
        Me.wbHTMLTextBox.Name = "wbHTMLTextBox"
        Me.wbHTMLTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.wbHTMLTextBox.TabIndex = 0
        Me.wbHTMLTextBox.Tag = "Yes"
        '
        'cmsNotes
        '
        Me.cmsNotes.Name = "cmsNotes"
        '
        'HTMLTextBox
        '
        Me.Controls.Add(Me.wbHTMLTextBox)
        Me.Name = "HTMLTextBox"
        Me.Size = New System.Drawing.Size(200, 150)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents wbHTMLTextBox As EmailNotes.clsNoteTextBox
    Friend WithEvents cmsNotes As System.Windows.Forms.ContextMenuStrip
End Class
