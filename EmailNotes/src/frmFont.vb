''' <summary>
''' Dialog for picking a font face and a colour. The caller sets strFontFace and mycolor before
''' showing it, and Load uses them to preselect the font list and the colour box. Load also places a
''' ColorComboBox exactly over the designer's cboFontColor. Clicking OK sets blnOk and hides the
''' form, which keeps the instance alive so the caller can read the fields afterwards.
''' </summary>
Public Class frmFont
    ''' <summary>
    ''' Face to preselect at load; leaving it empty makes Calibri the default.
    ''' </summary>
    Public strFontFace As String = ""
    Public mycolor As System.Drawing.Color = Color.Black
    Public blnOk As Boolean = False
    Public colorcboFontColor As ColorComboBox
    Private Sub frmFont_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim installed_fonts As New Drawing.Text.InstalledFontCollection()
        Dim font_families() As FontFamily = installed_fonts.Families()
        Dim font_family As FontFamily
        Me.lstFont.Items.Clear()
        ' Each installed family name is added once, so a saved face matches only if it is still
        ' installed.
        For Each font_family In font_families
            Me.lstFont.Items.Add(font_family.Name)
        Next

        If strFontFace.Equals("") = False Then
            Me.lstFont.SelectedItem = strFontFace
        Else
            Me.lstFont.SelectedItem = "Calibri"
        End If

        ' The replacement copies cboFontColor's location and size, so moving the designer control
        ' also moves this one.
        Me.colorcboFontColor = New ColorComboBox
        Me.colorcboFontColor.Parent = Me
        Me.colorcboFontColor.FlatStyle = FlatStyle.Standard
        Me.colorcboFontColor.Location = Me.cboFontColor.Location
        Me.colorcboFontColor.Size = Me.cboFontColor.Size
        Me.colorcboFontColor.SelectedItem = Me.mycolor
        ' The designer combo is hidden so only the ColorComboBox is visible in that spot.
        Me.cboFontColor.Visible = False
        Me.colorcboFontColor.Show()

    End Sub

    Private Sub cboFonts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboFontColor.SelectedIndexChanged
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' blnOk starts False and is set only here, so any other way of closing leaves it False.
        blnOk = True
        Me.Hide()
    End Sub

 
End Class
