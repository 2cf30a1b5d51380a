Imports System.Collections.Specialized

Namespace Global.Selverix.Utilities

    ''' <summary>
    ''' Builds the columns of a list view of items of type T from their names and from the
    ''' widths, display order and visibility kept in settings, marks the sort column in the
    ''' header texts, and keeps in those settings the widths and order the user gives the columns.
    ''' Each column's Tag holds its index in the names.
    ''' </summary>
    Public Class DatasetListViewHelper(Of T)

#Region "Fields"

        Private Const Ascending As String = " " & ChrW(&H25B2)
        Private Const Descending As String = " " & ChrW(&H25BC)
        Private ReadOnly ListView As ListView
        Private ReadOnly ColumnNames As String()
        Private ReadOnly Widths As StringCollection
        Private ReadOnly DisplayOrder As StringCollection
        Private ReadOnly Visible As StringCollection
        Private IsMaking As Boolean

#End Region

#Region "Constructors"

        ''' <summary>
        ''' A helper for listView with the columns columnNames. widths (pixels, -2 = fit the
        ''' header), displayOrder (the place of each column) and visible (True/False) hold one entry
        ''' a column; missing entries are added with those defaults.
        ''' </summary>
        Public Sub New(ByVal listView As ListView, ByVal columnNames As String(), ByVal widths As StringCollection, ByVal displayOrder As StringCollection, ByVal visible As StringCollection)
            Me.ListView = listView
            Me.ColumnNames = columnNames
            Me.Widths = Fill(widths, Function(i) (-2).ToString())
            Me.DisplayOrder = Fill(displayOrder, Function(i) i.ToString())
            Me.Visible = Fill(visible, Function(i) True.ToString())
            AddHandlerToListView()
        End Sub

#End Region

#Region "Methods"

        ''' <summary>
        ''' Makes the columns again: the first and every visible one, in their width and
        ''' display order, the header of sortColumn marked with sortOrder.
        ''' </summary>
        Public Sub MakeListColumns(ByVal sortColumn As Integer, ByVal sortOrder As SortOrder)
            IsMaking = True
            ListView.BeginUpdate()
            Try
                ListView.Columns.Clear()
                For i As Integer = 0 To ColumnNames.Length - 1
                    If i = 0 OrElse ToBoolean(Visible(i), True) Then
                        Dim header As New ColumnHeader()
                        header.Text = MakeColumnName(i, sortColumn, sortOrder)
                        header.Tag = i
                        header.Width = ToInteger(Widths(i), -2)
                        ListView.Columns.Add(header)
                    End If
                Next
                Dim ordered As List(Of ColumnHeader) = ListView.Columns.Cast(Of ColumnHeader)().OrderBy(Function(c) ToInteger(DisplayOrder(CInt(c.Tag)), CInt(c.Tag))).ThenBy(Function(c) CInt(c.Tag)).ToList()
                For k As Integer = 0 To ordered.Count - 1
                    ordered(k).DisplayIndex = k
                Next
            Finally
                ListView.EndUpdate()
                IsMaking = False
            End Try
        End Sub

        ''' <summary>
        ''' Writes the header texts again, the one of sortColumn marked with sortOrder.
        ''' </summary>
        Public Sub MakeListColumnNames(ByVal sortColumn As Integer, ByVal sortOrder As SortOrder)
            For Each header As ColumnHeader In ListView.Columns
                header.Text = MakeColumnName(CInt(header.Tag), sortColumn, sortOrder)
            Next
        End Sub

        Private Function MakeColumnName(ByVal column As Integer, ByVal sortColumn As Integer, ByVal sortOrder As SortOrder) As String
            If column <> sortColumn Then Return ColumnNames(column)
            Select Case sortOrder
                Case SortOrder.Ascending : Return ColumnNames(column) & Ascending
                Case SortOrder.Descending : Return ColumnNames(column) & Descending
                Case Else : Return ColumnNames(column)
            End Select
        End Function

        ''' <summary>
        ''' values with one entry a column, missing ones added from makeDefault.
        ''' </summary>
        Private Function Fill(ByVal values As StringCollection, ByVal makeDefault As Func(Of Integer, String)) As StringCollection
            For i As Integer = values.Count To ColumnNames.Length - 1
                values.Add(makeDefault(i))
            Next
            Return values
        End Function

        Private Shared Function ToInteger(ByVal text As String, ByVal defaultValue As Integer) As Integer
            Dim value As Integer
            Return If(Integer.TryParse(text, value), value, defaultValue)
        End Function

        Private Shared Function ToBoolean(ByVal text As String, ByVal defaultValue As Boolean) As Boolean
            Dim value As Boolean
            Return If(Boolean.TryParse(text, value), value, defaultValue)
        End Function

#End Region

#Region "List view"

        Private Sub AddHandlerToListView()
            RemoveHandlerFromListView()
            AddHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
            AddHandler ListView.ColumnReordered, AddressOf ListView_ColumnReordered
        End Sub

        Private Sub RemoveHandlerFromListView()
            RemoveHandler ListView.ColumnWidthChanged, AddressOf ListView_ColumnWidthChanged
            RemoveHandler ListView.ColumnReordered, AddressOf ListView_ColumnReordered
        End Sub

        ''' <summary>
        ''' Keeps the width the user gives a column.
        ''' </summary>
        Private Sub ListView_ColumnWidthChanged(ByVal sender As Object, ByVal e As ColumnWidthChangedEventArgs)
            If IsMaking OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= ListView.Columns.Count Then Return
            Dim header As ColumnHeader = ListView.Columns(e.ColumnIndex)
            Widths(CInt(header.Tag)) = header.Width.ToString()
        End Sub

        ''' <summary>
        ''' Keeps the order the user gives the columns (raised before the move is made).
        ''' </summary>
        Private Sub ListView_ColumnReordered(ByVal sender As Object, ByVal e As ColumnReorderedEventArgs)
            If IsMaking OrElse e.Cancel Then Return
            Dim ordered As List(Of ColumnHeader) = ListView.Columns.Cast(Of ColumnHeader)().OrderBy(Function(c) c.DisplayIndex).ToList()
            ordered.Remove(e.Header)
            ordered.Insert(Math.Min(Math.Max(e.NewDisplayIndex, 0), ordered.Count), e.Header)
            For k As Integer = 0 To ordered.Count - 1
                DisplayOrder(CInt(ordered(k).Tag)) = k.ToString()
            Next
        End Sub

#End Region

    End Class

End Namespace
