' Shows a list of noise dose datasets in a virtual ListView, lets the user sort it by any column,
' and prints, previews or saves the data. SetNoiseDatasets pairs each dataset with its position in
' the list and sorts those pairs. RetrieveVirtualItem then draws rows on demand from the sorted
' pairs. Sorting is always ascending; descending order is made by reading the pairs from the end,
' both when drawing rows and when picking the selected dataset for a report. Printing runs through
' one shared PrintDocument whose page handlers read the report that the print and preview buttons
' build just before.
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Utilities

Public Class NoiseDataListForm
    ''' <summary>
    ''' Comparer for (position, dataset) pairs that compares by the column held in SortColumn; the
    ''' form's own sorting uses the ListItemSorters table instead.
    ''' </summary>
    Private Class NoiseDataListItemSorter
        Inherits ListViewItemSorter(Of KeyValuePair(Of Integer, NoiseDoseDataset))

        ''' <summary>
        ''' With no column given, pairs are ordered by their list position.
        ''' </summary>
        Sub New()
            SortColumn = ListColumn.Item
        End Sub
        Sub New(ByVal column As ListColumn)
            SortColumn = column
        End Sub

        ''' <summary>
        ''' Times are compared directly; positions and reasons are copied into xi and yi and
        ''' compared as integers. A SortColumn that matches no case, such as TotalMember, leaves
        ''' both at zero, so every pair compares equal.
        ''' </summary>
        Protected Overrides Function CompareTwoObjects(ByVal x As System.Collections.Generic.KeyValuePair(Of Integer, NoiseDoseDataset), ByVal y As System.Collections.Generic.KeyValuePair(Of Integer, NoiseDoseDataset)) As Integer
            Dim xi As Integer
            Dim yi As Integer

            Select Case SortColumn
                Case ListColumn.Item
                    xi = x.Key
                    yi = y.Key
                Case ListColumn.StartTime
                    Return Date.Compare(x.Value.PlayInfo.BeginTime, y.Value.PlayInfo.BeginTime)
                Case ListColumn.EndTime
                    Return Date.Compare(x.Value.PlayInfo.EndTime, y.Value.PlayInfo.EndTime)
                Case ListColumn.StartReason
                    xi = x.Value.PlayInfo.StartReason
                    yi = y.Value.PlayInfo.StartReason
                Case ListColumn.EndReason
                    xi = x.Value.PlayInfo.StopReason
                    yi = y.Value.PlayInfo.StopReason
            End Select

            If xi = yi Then
                Return 0
            ElseIf xi < yi Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class
    ''' <summary>
    ''' Values double as indexes into ListColumnNames, ListItemSorters and the per-cell text array
    ''' built in RetrieveVirtualItem, so the three must stay in this order.
    ''' </summary>
    Private Enum ListColumn
        Item = 0
        StartTime = 1
        EndTime = 2
        StartReason = 3
        EndReason = 4
        ''' <summary>
        ''' Alias of the last real column, used as the upper bound when filling default settings.
        ''' </summary>
        FinalMember = 4
        ''' <summary>
        ''' Count of real columns (5); each saved settings collection must have exactly this many
        ''' entries.
        ''' </summary>
        TotalMember = 5
    End Enum
    ''' <summary>
    ''' Header texts, indexed by ListColumn.
    ''' </summary>
    Private ListColumnNames As String() = {Selverix.Text.Item, Selverix.Devices.Text.StartTime, Selverix.Devices.Text.EndTime, Selverix.Devices.Text.StartReason, Selverix.Devices.Text.EndReason}
    ''' <summary>
    ''' One ascending comparison per column, indexed by ListColumn. The Item comparison returns the
    ''' key difference, so keys 3 and 7 give -4 and key 3 sorts first.
    ''' </summary>
    Private ListItemSorters As Comparison(Of KeyValuePair(Of Integer, NoiseDoseDataset))() = { _
        Function(x, y) x.Key - y.Key, _
        Function(x, y) x.Value.PlayInfo.BeginTime.CompareTo(y.Value.PlayInfo.BeginTime), _
        Function(x, y) x.Value.PlayInfo.EndTime.CompareTo(y.Value.PlayInfo.EndTime), _
        Function(x, y) x.Value.PlayInfo.StartReason.CompareTo(y.Value.PlayInfo.StartReason), _
        Function(x, y) x.Value.PlayInfo.StopReason.CompareTo(y.Value.PlayInfo.StopReason)}

    ''' <summary>
    ''' Builds the columns from the saved widths, display order and visibility; it is created in
    ''' Initialize.
    ''' </summary>
    Private NoiseListHelper As DatasetListViewHelper(Of KeyValuePair(Of Integer, NoiseDoseDataset))
    ''' <summary>
    ''' Pairs of (position in NoiseDoseList, dataset), kept in ascending order of the current sort
    ''' column.
    ''' </summary>
    Private SortedNoiseDataListItems As New List(Of KeyValuePair(Of Integer, NoiseDoseDataset))
    Private NoiseDoseList As New Selverix.Devices.NoiseMeasurement.NoiseDoseList
    ''' <summary>
    ''' Current sort state; ColumnClick changes it and RetrieveVirtualItem and
    ''' GetSelectedNoiseDoseReport read it.
    ''' </summary>
    Private ListItemSortColumn As ListColumn = ListColumn.Item
    Private ListItemSortOrder As SortOrder = SortOrder.Ascending
    ''' <summary>
    ''' Lets Initialize run only once, whether a caller or the Load event reaches it first.
    ''' </summary>
    Private IsInitialized As Boolean

    ''' <summary>
    ''' Replaces the shown data. Emptying the virtual list first stops the view from asking for rows
    ''' while the pair list is rebuilt.
    ''' </summary>
    Public Sub SetNoiseDatasets(ByVal noiseList As Selverix.Devices.NoiseMeasurement.NoiseDoseList)
        NoiseDoseList = noiseList
        NoiseDataListView.VirtualListSize = 0
        NoiseDataListView.Update()

        SortedNoiseDataListItems.Clear()
        ' Keys are the original positions 0 to Count-1, so the report and the row number still
        ' find the right dataset after any sort.
        For i As Integer = 0 To noiseList.Count - 1
            SortedNoiseDataListItems.Add(New KeyValuePair(Of Integer, NoiseDoseDataset)(i, noiseList.Item(i)))
        Next

        SortNoiseDataList()
    End Sub

    ''' <summary>
    ''' Sorts in place with the comparison for the current column and then gives the view the new
    ''' row count. List.Sort is not stable, so rows with equal values may change order between
    ''' sorts.
    ''' </summary>
    Private Sub SortNoiseDataList()
        NoiseDataListView.VirtualListSize = 0
        NoiseDataListView.Update()

        SortedNoiseDataListItems.Sort(ListItemSorters(ListItemSortColumn))
        NoiseDataListView.VirtualListSize = SortedNoiseDataListItems.Count
        NoiseDataListView.Update()
        ' Emptying the view drops the selection without raising SelectedIndexChanged under Mono, so the
        ' print buttons are set from the selection here.
        NoiseDataListView_SelectedIndexChanged(NoiseDataListView, EventArgs.Empty)

    End Sub

    ''' <summary>
    ''' Fills in missing or wrongly sized column settings, creates the list helper and columns, and
    ''' restores the saved window placement.
    ''' </summary>
    Public Sub Initialize()
        If IsInitialized Then Exit Sub

        ' A saved collection whose count is not TotalMember cannot be matched to the columns, so
        ' it is rebuilt with defaults.
        If My.Settings.NoiseListColumnWidth Is Nothing OrElse My.Settings.NoiseListColumnWidth.Count <> ListColumn.TotalMember Then
            My.Settings.NoiseListColumnWidth = New System.Collections.Specialized.StringCollection
            For i As Integer = ListColumn.Item To ListColumn.FinalMember
                ' A ListView column width of -2 sizes the column to fit its header.
                My.Settings.NoiseListColumnWidth.Add((-2).ToString)
            Next i
        End If

        If My.Settings.NoiseListItemDisplayOrder Is Nothing OrElse My.Settings.NoiseListItemDisplayOrder.Count <> ListColumn.TotalMember Then
            My.Settings.NoiseListItemDisplayOrder = New System.Collections.Specialized.StringCollection
            For i As Integer = ListColumn.Item To ListColumn.FinalMember
                My.Settings.NoiseListItemDisplayOrder.Add(i.ToString)
            Next i
        End If

        If My.Settings.NoiseListItemVisible Is Nothing OrElse My.Settings.NoiseListItemVisible.Count <> ListColumn.TotalMember Then
            My.Settings.NoiseListItemVisible = New System.Collections.Specialized.StringCollection
            For i As Integer = ListColumn.Item To ListColumn.FinalMember
                My.Settings.NoiseListItemVisible.Add(True.ToString)
            Next i
        End If

        ' The helper gets the settings collections themselves.
        NoiseListHelper = New DatasetListViewHelper(Of KeyValuePair(Of Integer, NoiseDoseDataset))(NoiseDataListView, ListColumnNames, My.Settings.NoiseListColumnWidth, My.Settings.NoiseListItemDisplayOrder, My.Settings.NoiseListItemVisible)

        NoiseDataListView.VirtualListSize = 0
        NoiseListHelper.MakeListColumns(ListColumn.Item, SortOrder.Ascending)

        ' A negative stored X or Width leaves the designer's location or size in place.
        If My.Settings.NoiseDataFormLocation.X >= 0 Then Me.Location = My.Settings.NoiseDataFormLocation
        If My.Settings.NoiseDataFormSize.Width >= 0 Then Me.Size = My.Settings.NoiseDataFormSize

        IsInitialized = True
    End Sub

    Private Sub NoiseDataListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Initialize()
    End Sub

    ''' <summary>
    ''' ResizeEnd also fires after the user moves the form, so both the location and the size are
    ''' saved.
    ''' </summary>
    Private Sub NoiseDataListForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        My.Settings.NoiseDataFormLocation = Location
        My.Settings.NoiseDataFormSize = Size
    End Sub
    ''' <summary>
    ''' Clicking the current sort column flips its order; clicking another column sorts by it
    ''' ascending. For example, two clicks on the start time header give start time ascending, then
    ''' start time descending.
    ''' </summary>
    Private Sub NoiseDataListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles NoiseDataListView.ColumnClick
        Me.Cursor = Cursors.WaitCursor

        ' The column's Tag, not its on-screen index, names the data column, because the user can
        ' reorder and hide columns.
        Dim newListColumn As ListColumn = CType(CType(sender, ListView).Columns(e.Column).Tag, ListColumn)

        If newListColumn = ListItemSortColumn Then
            If ListItemSortOrder = SortOrder.Ascending Then
                ListItemSortOrder = SortOrder.Descending
            Else
                ListItemSortOrder = SortOrder.Ascending
            End If
        Else
            ListItemSortColumn = newListColumn
            ListItemSortOrder = SortOrder.Ascending
        End If

        SortNoiseDataList()
        ' Passes the new sort state to the helper so the headers match it.
        NoiseListHelper.MakeListColumnNames(ListItemSortColumn, ListItemSortOrder)

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the row the view asks for. For a descending sort with 10 pairs, view row 0 reads pair
    ''' 9.
    ''' </summary>
    Private Sub NoiseDataListView_RetrieveVirtualItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles NoiseDataListView.RetrieveVirtualItem
        Dim index As Integer = e.ItemIndex
        With SortedNoiseDataListItems
            If ListItemSortOrder = SortOrder.Descending Then
                index = .Count - index - 1
            End If
            With .Item(index)
                ' All five cell texts are built; the shown row number is Key + 1, and times show
                ' as the short date plus 24-hour time.
                Dim subItems As String() = {(.Key + 1).ToString, String.Format("{0:d} {0:HH:mm:ss}", .Value.PlayInfo.BeginTime), String.Format("{0:d} {0:HH:mm:ss}", .Value.PlayInfo.EndTime), NoiseDoseDataset.GetStartReasonText(.Value.PlayInfo.StartReason), NoiseDoseDataset.GetEndReasonText(.Value.PlayInfo.StopReason)}
                e.Item = New ListViewItem(subItems(ListColumn.Item))
                For i As Integer = 1 To NoiseDataListView.Columns.Count - 1
                    ' Each column's Tag holds its ListColumn value, so the cells follow the user's
                    ' column order. Column 0 always shows the Item cell.
                    e.Item.SubItems.Add(subItems(CInt(NoiseDataListView.Columns.Item(i).Tag)))
                Next i
            End With
        End With
    End Sub

    ''' <summary>
    ''' The print buttons need a selected row, because GetSelectedNoiseDoseReport reads the first
    ''' selected index.
    ''' </summary>
    Private Sub NoiseDataListView_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NoiseDataListView.SelectedIndexChanged
        Dim hasAnySelected As Boolean = (NoiseDataListView.SelectedIndices.Count > 0)

        PrintToolStripButton.Enabled = hasAnySelected
        PrintPreviewToolStripButton.Enabled = hasAnySelected
        PrintSetupToolStripButton.Enabled = hasAnySelected

    End Sub

    ''' <summary>
    ''' One document serves printing and preview; its PrinterSettings keep the last choice accepted
    ''' in SetUpPrint.
    ''' </summary>
    Private WithEvents NoisePrintDOCs As New Printing.PrintDocument
    ''' <summary>
    ''' Fills the user details dialog from settings and writes the edits back only when the user
    ''' confirms. Returns False on cancel so callers can stop before building a report.
    ''' </summary>
    Friend Shared Function GetUserInformation(ByVal owner As IWin32Window) As Boolean
        Using userForm As New NoiseReportUserForm
            With userForm
                .UserCompanyNameTextBox.Text = My.Settings.UserCompanyName
                .UserWearerNameTextBox.Text = My.Settings.UserWearerName
                .UserLocationTextBox.Text = My.Settings.UserLocation
                .UserDepartmentTextBox.Text = My.Settings.UserDepartment
                .UserJobFunctionTextBox.Text = My.Settings.UserJobFunction
                .UserPayrollNumberTextBox.Text = My.Settings.UserPayrollNumber
                .UserIdNumberTextBox.Text = My.Settings.UserIdNumber
                .UserNoteTextBox.Text = My.Settings.UserNote

                GetUserInformation = (.ShowDialog(owner) = Windows.Forms.DialogResult.OK)
                If GetUserInformation Then
                    My.Settings.UserCompanyName = .UserCompanyNameTextBox.Text
                    My.Settings.UserWearerName = .UserWearerNameTextBox.Text
                    My.Settings.UserLocation = .UserLocationTextBox.Text
                    My.Settings.UserDepartment = .UserDepartmentTextBox.Text
                    My.Settings.UserJobFunction = .UserJobFunctionTextBox.Text
                    My.Settings.UserPayrollNumber = .UserPayrollNumberTextBox.Text
                    My.Settings.UserIdNumber = .UserIdNumberTextBox.Text
                    My.Settings.UserNote = .UserNoteTextBox.Text
                End If
            End With
        End Using
    End Function
    ''' <summary>
    ''' Report that the PrintPage and EndPrint handlers render; each print or preview button sets it
    ''' first.
    ''' </summary>
    Private NoiseDoseReport As Mithras.Controls.RichTextBoxEx
    Private Function GetSelectedNoiseDoseReport() As Mithras.Controls.RichTextBoxEx
        ' Key is the dataset's position in NoiseDoseList, so the report is built from the original
        ' list entry, not from the sorted copy. The row is read as RetrieveVirtualItem shows it
        ' (from the end when descending). At least one row must be selected;
        ' SelectedIndices.Item(0) throws when none is.
        Dim Index = NoiseDataListView.SelectedIndices.Item(0)
        If ListItemSortOrder = SortOrder.Descending Then Index = SortedNoiseDataListItems.Count - Index - 1
        Index = SortedNoiseDataListItems.Item(Index).Key
        ' The user details come from settings, so they include the edits just confirmed in
        ' GetUserInformation.
        Dim userInformation As New Selverix.Devices.NoiseMeasurement.UserInformation(My.Settings.UserCompanyName, My.Settings.UserWearerName, My.Settings.UserLocation, My.Settings.UserDepartment, My.Settings.UserJobFunction, My.Settings.UserPayrollNumber, My.Settings.UserIdNumber, My.Settings.UserNote)
        GetSelectedNoiseDoseReport = NoiseDoseDataset.ToReport(NoiseDoseList(Index), userInformation, NoiseDoseList.MeterConfig.DeviceSerial)
    End Function
    ''' <summary>
    ''' Character offset in NoiseDoseReport where the next page starts.
    ''' </summary>
    Private m_nFirstCharOnPage As Integer

    ''' <summary>
    ''' Each print or preview pass starts again at the first character.
    ''' </summary>
    Private Sub NoisePrintDOCs_BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles NoisePrintDOCs.BeginPrint
        m_nFirstCharOnPage = 0
    End Sub

    ''' <summary>
    ''' Runs once after the last page, after the FormatRange calls of that pass.
    ''' </summary>
    Private Sub NoisePrintDOCs_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles NoisePrintDOCs.EndPrint
        NoiseDoseReport.FormatRangeDone()
    End Sub

    Private Sub NoisePrintDOCs_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles NoisePrintDOCs.PrintPage
        ' make the RichTextBoxEx calculate and render as much text as will
        ' fit on the page and remember the last character printed for the
        ' beginning of the next page
        m_nFirstCharOnPage = NoiseDoseReport.FormatRange(False, e, m_nFirstCharOnPage, NoiseDoseReport.TextLength)

        ' check if there are more pages to print
        If m_nFirstCharOnPage < NoiseDoseReport.TextLength Then
            e.HasMorePages = True
        Else
            e.HasMorePages = False
        End If
    End Sub

    ''' <summary>
    ''' Set after the first confirmed printer setup; after that, printing goes straight to the
    ''' printer with the stored settings.
    ''' </summary>
    Private EverSetupPrint As Boolean
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        If Not GetUserInformation(Me) Then
            Exit Sub
        End If
        NoiseDoseReport = GetSelectedNoiseDoseReport()
        ' The first print shows the printer dialog, and cancelling it cancels the print.
        If Not EverSetupPrint Then
            If Not SetUpPrint() Then Exit Sub
        End If
        ' Mono's print preview leaves its own controller on the document; the printer's goes back first.
        NoisePrintDOCs.PrintController = New Printing.StandardPrintController()
        NoisePrintDOCs.Print()
    End Sub

    Private Sub PrintPreviewToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewToolStripButton.Click
        If Not GetUserInformation(Me) Then
            Exit Sub
        End If
        NoiseDoseReport = GetSelectedNoiseDoseReport()
        Using printPreviewDialog1 As New PrintPreviewDialog
            printPreviewDialog1.Document = NoisePrintDOCs
            ' Mono's preview keeps a status-dialog controller it finds on the document (a print's or
            ' an earlier preview's), so a plain one is put there first.
            NoisePrintDOCs.PrintController = New Printing.StandardPrintController()
            printPreviewDialog1.ShowDialog()
        End Using
    End Sub

    Private Sub PrintSetupToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintSetupToolStripButton.Click
        SetUpPrint()
    End Sub

    ''' <summary>
    ''' Returns True only when the dialog is confirmed. On cancel, the document's printer settings
    ''' and EverSetupPrint stay as they were.
    ''' </summary>
    Private Function SetUpPrint() As Boolean
        Using PrintDialog1 As New PrintDialog
            PrintDialog1.Document = NoisePrintDOCs
            ' Opens the dialog on the printer chosen before, not the default one.
            If NoisePrintDOCs.PrinterSettings IsNot Nothing Then PrintDialog1.PrinterSettings = NoisePrintDOCs.PrinterSettings
            Dim retDS As DialogResult = PrintDialog1.ShowDialog()
            SetUpPrint = (retDS = Windows.Forms.DialogResult.OK)
            If retDS <> Windows.Forms.DialogResult.OK Then Exit Function
            EverSetupPrint = True
            NoisePrintDOCs.PrinterSettings = PrintDialog1.PrinterSettings
        End Using
    End Function

    ''' <summary>
    ''' Writes a header holding the dataset count, then the meter configuration, then each dataset
    ''' in NoiseDoseList order, whatever the view's sort.
    ''' </summary>
    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        Dim fileName As String = NoiseDoseDataset.GetFileNameForSaveNoiseDatasets(My.Settings.NoiseDataSaveFolder)
        ' An empty or null name means no file was chosen, so nothing is written and the main form
        ' is left unchanged.
        If String.IsNullOrEmpty(fileName) Then
            Exit Sub
        End If

        MainForm.Cursor = Cursors.WaitCursor
        MainForm.CheckToolsBAR_ALL()

        Dim file As System.IO.FileStream = Nothing
        Dim binWrite As System.IO.BinaryWriter = Nothing
        Try
            file = New System.IO.FileStream(fileName, System.IO.FileMode.Create)
            binWrite = New System.IO.BinaryWriter(file)

            Selverix.IO.FileHeader.Write(NoiseDoseDataset.FileHeader, binWrite, NoiseDoseList.Count)
            Selverix.Devices.Meter.Configuration.Write(NoiseDoseList.MeterConfig, binWrite)
            ' The pair list has the same count as NoiseDoseList after SetNoiseDatasets, and each
            ' index here reads NoiseDoseList directly.
            For i As Integer = 0 To Me.SortedNoiseDataListItems.Count - 1
                NoiseDoseList.Item(i).Write(binWrite)
            Next

        Catch ex As Exception
            ' Write errors are shown and not rethrown, so the cursor and toolbar below are
            ' restored either way.
            MsgBox(Selverix.Text.GetWriteFileErrorMessage(fileName, ex), MsgBoxStyle.Critical, Selverix.Devices.Text.SaveNoiseDatasetsFile)
        Finally
            If file IsNot Nothing Then file.Dispose()
            If binWrite IsNot Nothing Then binWrite.Close()
        End Try

        MainForm.Cursor = Cursors.Default
        MainForm.CheckToolsBAR_ALL()
    End Sub

    ''' <summary>
    ''' Hands opening to NoiseDatasetsGetter, with this form as owner.
    ''' </summary>
    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        NoiseDatasetsGetter.OpenNoiseDatasets(Me)
    End Sub
End Class
