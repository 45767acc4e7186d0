' Sorts ListView items by the text of one subitem column, for use as an IComparer.
Imports System.Collections
Imports System.Windows.Forms

Friend Class ListViewItemComparer
    Implements IComparer
    Private col As Integer
    Public Sub New()
        col = 0
    End Sub 'New
    Public Sub New(ByVal column As Integer)
        col = column
    End Sub 'New
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' Compares as text only, so "10" sorts before "9"; it throws if an item has no subitem at
        ' col.
        Return String.Compare(CType(x, ListViewItem).SubItems(col).Text, CType(y, ListViewItem).SubItems(col).Text)
    End Function 'IComparer.Compare
End Class 'ListViewItemComparer
