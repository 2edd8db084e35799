Namespace ListViewSort

    ''' <summary>Compare deux lignes d'une ListView sur une colonne : en nombres, en dates si les deux textes en sont, sinon en texte.</summary>
    Public Class ListViewItemComparer
        Implements IComparer

        Private ReadOnly col As Integer

        Public Sub New(column As Integer)
            col = column
        End Sub

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            Dim a As String = CType(x, ListViewItem).SubItems(col).Text
            Dim b As String = CType(y, ListViewItem).SubItems(col).Text
            Dim da, db As Date, na, nb As Double
            If Double.TryParse(a, na) AndAlso Double.TryParse(b, nb) Then Return na.CompareTo(nb)
            If Date.TryParse(a, da) AndAlso Date.TryParse(b, db) Then Return Date.Compare(da, db)
            Return String.Compare(a, b, StringComparison.CurrentCultureIgnoreCase)
        End Function
    End Class

    ''' <summary>Tri d'une ListView sur la colonne cliquée, dans l'ordre choisi (par défaut : colonne 0, croissant).</summary>
    Public Class ListViewColumnSorter
        Implements IComparer

        Public Property SortColumn As Integer = 0
        Public Property Order As SortOrder = SortOrder.Ascending

        Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
            If Order = SortOrder.None Then Return 0
            Dim r As Integer = New ListViewItemComparer(SortColumn).Compare(x, y)
            Return If(Order = SortOrder.Descending, -r, r)
        End Function
    End Class

End Namespace
