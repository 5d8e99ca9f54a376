''' <summary>
''' Sorts ListView1 by one column. Two whole numbers (quantities, prices) compare as numbers, other
''' text as text. descending False sorts ascending.
''' </summary>
Public Class ListViewItemComparer
    Implements IComparer

    Private ReadOnly SortColumn As Integer
    Private ReadOnly SortDescending As Boolean

    Public Sub New(ByVal column As Integer, ByVal descending As Boolean)
        SortColumn = column
        SortDescending = descending
    End Sub

    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim textX As String = CType(x, ListViewItem).SubItems(SortColumn).Text
        Dim textY As String = CType(y, ListViewItem).SubItems(SortColumn).Text
        Dim numberX, numberY As Long
        Dim result As Integer
        If Long.TryParse(textX, numberX) AndAlso Long.TryParse(textY, numberY) Then
            result = numberX.CompareTo(numberY)
        Else
            result = String.Compare(textX, textY)
        End If
        Return If(SortDescending, -result, result)
    End Function
End Class
