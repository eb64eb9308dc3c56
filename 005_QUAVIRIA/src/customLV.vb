''' <summary>
''' Provides a ListView that double-buffers its drawing to reduce flicker. It also provides a
''' comparer that orders ListView items by one column, numerically when both cells parse as numbers
''' and as text otherwise.
''' </summary>
Public Class CListViewDoubleBuffered
    Inherits ListView
Public Sub New()
		Me.DoubleBuffered = True
	End Sub
End Class

Public Class CUOPListViewAscendingNumericSorter 
    Implements System.Collections.IComparer


   
    Private _colIdx As Int32
    Public Sub New()
        _colIdx = 0
    End Sub
    Public Sub New(ByVal column As Int32)
        _colIdx = column
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
        ' Numeric order applies only when both cells parse, so "9" sorts before "10" as numbers.
        ' If either cell is not numeric, the culture-aware string comparison decides.
        If (IsNumeric(DirectCast(x, ListViewItem).SubItems(_colIdx).Text) And IsNumeric(DirectCast(y, ListViewItem).SubItems(_colIdx).Text)) Then
            Dim xx As Double = CDbl(DirectCast(x, ListViewItem).SubItems(_colIdx).Text)
            Dim yy As Double = CDbl(DirectCast(y, ListViewItem).SubItems(_colIdx).Text)
            If xx < yy Then Return -1
            If xx > yy Then Return 1
            Return 0
        Else
            Return String.Compare(DirectCast(x, ListViewItem).SubItems(_colIdx).Text, DirectCast(y, ListViewItem).SubItems(_colIdx).Text)
        End If
    End Function

End Class
