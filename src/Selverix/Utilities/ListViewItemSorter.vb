Namespace Global.Selverix.Utilities

    ''' <summary>
    ''' Compares two list items of type T by the sort column, in the sort order.
    ''' </summary>
    Public MustInherit Class ListViewItemSorter(Of T)
        Implements IComparer

        ''' <summary>The column compared (the list's own column numbers).</summary>
        Public Property SortColumn As Integer

        ''' <summary>Ascending, Descending (reversed) or None (all equal).</summary>
        Public Property SortOrder As SortOrder = SortOrder.Ascending

        ''' <summary>
        ''' Compares x and y by the sort column, reversed for a descending order.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Select Case SortOrder
                Case SortOrder.Ascending
                    Return CompareTwoObjects(CType(x, T), CType(y, T))
                Case SortOrder.Descending
                    Return -CompareTwoObjects(CType(x, T), CType(y, T))
                Case Else
                    Return 0
            End Select
        End Function

        ''' <summary>
        ''' Compares x and y by the sort column in ascending order.
        ''' </summary>
        Protected MustOverride Function CompareTwoObjects(ByVal x As T, ByVal y As T) As Integer

    End Class

End Namespace
