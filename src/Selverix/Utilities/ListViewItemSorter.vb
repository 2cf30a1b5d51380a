Namespace Global.Selverix.Utilities

    ''' <summary>
    ''' Compares two list items of type T by the sort column.
    ''' </summary>
    Public MustInherit Class ListViewItemSorter(Of T)

        ''' <summary>The column compared (the list's own column numbers).</summary>
        Public Property SortColumn As Integer

        ''' <summary>
        ''' Compares x and y by the sort column in ascending order.
        ''' </summary>
        Protected MustOverride Function CompareTwoObjects(ByVal x As T, ByVal y As T) As Integer

    End Class

End Namespace
