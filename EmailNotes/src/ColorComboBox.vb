''' <summary>
''' Draws a fixed list of sixteen standard colors as a read-only dropdown, each row showing a color
''' swatch followed by the color's name. The constructor fills the base item list and the private
''' mColors list in the same order. The owner-draw handler then looks up each row's color in mColors
''' by the row's index. The public Items property hands out mColors, so the drawing and any caller
''' see the same list.
''' </summary>
Public Class ColorComboBox
    Inherits ComboBox

    ''' <summary>
    ''' Holds the same colors, in the same order, as the base item list; row i is painted with
    ''' mColors(i).
    ''' </summary>
    Private mColors As List(Of Color)

    Public Sub New()
        ' Owner drawing makes DrawItem responsible for every row, and DropDownList stops the user
        ' typing a value that has no color behind it.
        Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = ComboBoxStyle.DropDownList
        mColors = New List(Of Color)

        'Get custom colors
        Dim c As Array
        c = [Enum].GetValues(GetType(KnownColor))
        Dim s(c.Length) As KnownColor
        Array.Copy(c, s, c.Length)
  
        'Add standard colors
        MyBase.Items.Add(Color.Black) : mColors.Add(Color.Black)
        MyBase.Items.Add(Color.Maroon) : mColors.Add(Color.Maroon)
        MyBase.Items.Add(Color.Green) : mColors.Add(Color.Green)
        MyBase.Items.Add(Color.Olive) : mColors.Add(Color.Olive)
        MyBase.Items.Add(Color.Navy) : mColors.Add(Color.Navy)
        MyBase.Items.Add(Color.Purple) : mColors.Add(Color.Purple)
        MyBase.Items.Add(Color.Teal) : mColors.Add(Color.Teal)
        MyBase.Items.Add(Color.Gray) : mColors.Add(Color.Gray)
        MyBase.Items.Add(Color.Silver) : mColors.Add(Color.Silver)
        MyBase.Items.Add(Color.Red) : mColors.Add(Color.Red)
        MyBase.Items.Add(Color.Lime) : mColors.Add(Color.Lime)
        MyBase.Items.Add(Color.Yellow) : mColors.Add(Color.Yellow)
        MyBase.Items.Add(Color.Blue) : mColors.Add(Color.Blue)
        MyBase.Items.Add(Color.Fuchsia) : mColors.Add(Color.Fuchsia)
        MyBase.Items.Add(Color.Aqua) : mColors.Add(Color.Aqua)
        MyBase.Items.Add(Color.White) : mColors.Add(Color.White)
  
    End Sub

    ''' <summary>
    ''' Returns mColors in place of the base item list; adding to it alone creates no new dropdown
    ''' row, and reordering it changes which color each existing row paints.
    ''' </summary>
    Public ReadOnly Property Items() As List(Of Color)
        Get
            Return mColors
        End Get
    End Property

    Private Sub ColorComboBox_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Me.DrawItem

        Dim gfx As Graphics = e.Graphics
        Dim boxOffset As Integer
        Dim brush As SolidBrush
        Dim textBrush As SolidBrush
        Dim intBracketStart As Integer
        Dim s As String
        Dim intBracketEnd As Integer
        ' The row height is used as the swatch width and as the left offset of the text, so the
        ' swatch stays square at any font size.
        boxOffset = e.Bounds.Bottom - e.Bounds.Top

        ' Clears the whole row first so leftovers from an earlier selected state do not show
        ' through.
        brush = New SolidBrush(Me.BackColor)
        gfx.FillRectangle(brush, e.Bounds)
        brush.Dispose()

        ' An index of -1 (nothing selected, e.g. the closed box before a choice) or one past
        ' mColors falls to the "Not set" branch.
        If (e.Index >= 0 And e.Index < mColors.Count) Then
            'Draw Color
            brush = New SolidBrush(CType(mColors(e.Index), Color))
            ' Insets the swatch 2 pixels on every side, giving a square of height minus 4.
            gfx.FillRectangle(brush, e.Bounds.Left + 2, e.Bounds.Top + 2, boxOffset - 4, boxOffset - 4)
            brush.Dispose()

            'Create highlighting
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                ' Highlights only the text area right of the swatch, so the selected color itself
                ' stays visible.
                gfx.FillRectangle(SystemBrushes.Highlight, e.Bounds.Left + (boxOffset), e.Bounds.Top, e.Bounds.Width - boxOffset, e.Bounds.Height)
            End If
            If (e.State And DrawItemState.Focus) = DrawItemState.Focus Then
                textBrush = SystemBrushes.HighlightText
            Else
                ' Only this brush is created here; the system brush from the focus branch is
                ' shared and must not be disposed.
                textBrush = New SolidBrush(e.ForeColor)
            End If

            s = mColors(e.Index).ToString()
            intBracketStart = s.IndexOf("[")
            ' Color.ToString gives text such as "Color [Black]"; the bracket start is 6 and the
            ' end is 12, so the name "Black" is cut out. With no bracket both searches return -1
            ' and the string is kept unchanged.
            If intBracketStart <> 0 Then
                intBracketEnd = s.IndexOf("]")
                If intBracketEnd > intBracketStart Then
                    s = s.Substring(intBracketStart + 1, intBracketEnd - intBracketStart - 1)
                End If
            End If

            'Draw Text
            If (e.Index >= 0) Then
                gfx.DrawString(s, Me.Font, textBrush, e.Bounds.Left + (boxOffset), e.Bounds.Top)
            End If
            ' Repeats the focus test from above so that only a brush made in this method is
            ' disposed.
            If (e.State And DrawItemState.Focus) <> DrawItemState.Focus Then
                textBrush.Dispose()
            End If
        Else
            gfx.DrawString("Not set", Me.Font, Brushes.Black, e.Bounds.Left, e.Bounds.Top)
        End If
    End Sub


End Class
