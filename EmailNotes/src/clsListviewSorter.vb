Option Compare Text

Imports System.Windows.Forms

' --------------------------------------------------------------------------
'   Used for sorting a listview by clicking the column header
'
'   Reference:  Subject - Sample Code: Extender Constraint For Sorting ListView In Multicolumn Report View.
'               URL     - http://www.vbexplorer.com/Sample_Codes/vbnet/vbnet_extender_constraint_for_sorti.asp
' --------------------------------------------------------------------------
Public Class clsListviewSorter
   Implements System.Collections.IComparer

   ' Compares by column
   Private m_ColumnNumber As Integer

   ' Compares by ascending or descending
   Private m_SortOrder As SortOrder

   ' Constructor
   Public Sub New(ByVal column_number As Integer, ByVal sort_order As SortOrder)
      ' column_number is a zero-based sub-item index, where sub-item 0 is the item's own text.
      m_ColumnNumber = column_number
      m_SortOrder = sort_order
   End Sub

   ' Compare the items in the appropriate column
   ' for objects x and y.
   Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
      Dim item_x As ListViewItem = CType(x, ListViewItem)
      Dim item_y As ListViewItem = CType(y, ListViewItem)

      ' Get the sub-item values.
      Dim string_x As String
      ' A row with fewer sub-items than the column index sorts as an empty string.
      If item_x.SubItems.Count <= m_ColumnNumber Then
         string_x = ""
      Else
         string_x = item_x.SubItems(m_ColumnNumber).Text
      End If

      Dim string_y As String
      If item_y.SubItems.Count <= m_ColumnNumber Then
         string_y = ""
      Else
         string_y = item_y.SubItems(m_ColumnNumber).Text
      End If

      ' Compare them.
      If (m_SortOrder = SortOrder.Ascending) Then
         ' Both values must be numeric to compare as numbers. Failing that, both must be dates;
         ' otherwise the values compare as text. For example, "10" sorts after "9" here, though as
         ' text it would sort first.
         If IsNumeric(string_x) And IsNumeric(string_y) Then
            Return CDbl(string_x).CompareTo(CDbl(string_y))
         ElseIf (IsDate(string_x) And IsDate(string_y)) Then
            Return DateTime.Parse(string_x).CompareTo(DateTime.Parse(string_y))
         Else
            Return String.Compare(string_x, string_y)
         End If
      Else
         ' Descending order swaps the arguments instead of negating the result.
         If IsNumeric(string_x) And IsNumeric(string_y) Then
            Return CDbl(string_y).CompareTo(CDbl(string_x))
         ElseIf (IsDate(string_x) And IsDate(string_y)) Then
            Return DateTime.Parse(string_y).CompareTo(DateTime.Parse(string_x))
         Else
            Return String.Compare(string_y, string_x)
         End If
      End If
   End Function
End Class
