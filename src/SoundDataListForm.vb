' Shows sound level datasets in a virtual ListView, filtered by the record kind, time weight and
' frequency weight chosen in three combo boxes. SetSoundDatasets or a combo box change rebuilds
' SelectedSoundListItems from SoundDatasets, sorts it with the comparison for the current column,
' and resets VirtualListSize so RetrieveVirtualItem formats rows on demand. Initialize runs on
' Load, or earlier if a caller invokes it; it repairs the column settings, builds the list helper
' and binds the combo boxes, and IsInitialized keeps combo events from filtering before then. The
' same filter feeds the graph window, and the Leq(sel) calculator button and window follow the
' current mode and row count.
Imports Mithras.Controls
Imports Selverix.Devices.SoundMeasurement

Imports Selverix.Utilities

Public Class SoundDataListForm
    ''' <summary>
    ''' Compares two numbered datasets by the column in MyBase.SortColumn; enum-valued columns are
    ''' widened to Double and compared numerically.
    ''' </summary>
    Private Class SoundDataListItemSorter
        Inherits ListViewItemSorter(Of KeyValuePair(Of Integer, SoundLevelDataset))
        Public Sub New()
            ' The default sort column is the Item column.
            MyBase.SortColumn = ListColumn.Item
        End Sub
        Public Sub New(ByVal column As ListColumn)
            MyBase.SortColumn = column
        End Sub
        ''' <summary>
        ''' For the Value column, NaN sorts lowest, then negative infinity, then finite values, with
        ''' positive infinity highest. For example, NaN against negative infinity gives -1 and
        ''' positive infinity against 5.0 gives 1, while two NaNs or two equal infinities give 0.
        ''' </summary>
        Protected Overloads Overrides Function CompareTwoObjects(ByVal x As KeyValuePair(Of Integer, SoundLevelDataset), _
            ByVal y As KeyValuePair(Of Integer, SoundLevelDataset)) As Integer
            Dim vx As Double, vy As Double
            Select Case MyBase.SortColumn
                Case ListColumn.Item
                    vx = x.Key
                    vy = y.Key
                Case ListColumn.DateTime
                    Return x.Value.DateTime.CompareTo(y.Value.DateTime)
                Case ListColumn.Value
                    Dim val As Double = x.Value.Value.Value
                    If Double.IsNaN(val) Then
                        If Double.IsNaN(y.Value.Value.Value) Then
                            Return 0
                        Else
                            Return -1
                        End If
                    ElseIf Double.IsNaN(y.Value.Value.Value) Then
                        Return 1
                    ElseIf Double.IsPositiveInfinity(val) Then
                        If Double.IsPositiveInfinity(y.Value.Value.Value) Then
                            Return 0
                        Else
                            Return 1
                        End If
                    ElseIf Double.IsPositiveInfinity(y.Value.Value.Value) Then
                        Return -1
                    ElseIf Double.IsNegativeInfinity(val) Then
                        If Double.IsNegativeInfinity(y.Value.Value.Value) Then
                            Return 0
                        Else
                            Return -1
                        End If
                    ElseIf Double.IsNegativeInfinity(y.Value.Value.Value) Then
                        Return 1
                    End If
                    vx = val
                    vy = y.Value.Value.Value
                Case ListColumn.Mode
                    vx = x.Value.RecordKind
                    vy = y.Value.RecordKind
                Case ListColumn.TimeWeight
                    vx = x.Value.TimeWeight
                    vy = y.Value.TimeWeight
                Case ListColumn.FrequencyWeight
                    vx = x.Value.FrequencyWeight
                    vy = y.Value.FrequencyWeight
            End Select
            ' Shared three-way result for the numeric cases; finite Value readings reach this
            ' point only after the special cases above have returned.
            If vx = vy Then
                Return 0
            ElseIf vx < vy Then
                Return -1
            Else
                Return 1
            End If
        End Function
    End Class
#Region "Fields & Properties & Constructors"
    Public Property DataSource As String
    ''' <summary>
    ''' Column identifiers in data order; ListColumnName, ListItemSorters and the row array in
    ''' RetrieveVirtualItem are all indexed by these values. FinalMember equals Range (6) and
    ''' TotalMember follows at 7, the column count.
    ''' </summary>
    Private Enum ListColumn
        Item
        DateTime
        Value
        Mode
        TimeWeight
        FrequencyWeight
        Range
        FinalMember = Range
        TotalMember
    End Enum
    ''' <summary>
    ''' Shared, so the lists built by Initialize are seen by every instance of the form. Each item's
    ''' value is its position in the text list, and the combo box getters cast that position
    ''' straight to the enum.
    ''' </summary>
    Private Shared RecordKindComboBoxItems As ComboBoxItem()
    Private Shared TimeWeightComboBoxItems As ComboBoxItem()
    Private Shared FrequencyWeightComboBoxItems As ComboBoxItem()
    ''' <summary>
    ''' Header texts in ListColumn order.
    ''' </summary>
    Private ListColumnName As String() = New String() { _
        Selverix.Text.Item, _
        String.Concat(Selverix.Text.Date, "/", Selverix.Text.Time), _
        Selverix.Devices.Text.SoundLevel, _
        Selverix.Devices.Text.Mode, _
        Selverix.Devices.Text.TimeWeight, _
        Selverix.Devices.Text.FrequencyWeight, _
        Selverix.Text.Range _
    }
    ''' <summary>
    ''' One comparison per ListColumn; an upper bound of FinalMember gives 7 slots. All of them sort
    ''' ascending, and descending order comes from mirroring the index in RetrieveVirtualItem rather
    ''' than from re-sorting. The Value column uses Double.CompareTo, which places NaN lowest.
    ''' </summary>
    Private ListItemSorters As Comparison(Of KeyValuePair(Of Integer, SoundLevelDataset))() = _
        New Comparison(Of KeyValuePair(Of Integer, SoundLevelDataset))(ListColumn.FinalMember) { _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Key - y.Key, _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.DateTime.CompareTo(y.Value.DateTime), _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.Value.Value.CompareTo(y.Value.Value.Value), _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.RecordKind - y.Value.RecordKind, _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.TimeWeight - y.Value.TimeWeight, _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.FrequencyWeight - y.Value.FrequencyWeight, _
            Function(x As KeyValuePair(Of Integer, SoundLevelDataset), y As KeyValuePair(Of Integer, SoundLevelDataset)) x.Value.Range - y.Value.Range _
            }
    ''' <summary>
    ''' Builds and relabels the column headers from the three settings collections; created in
    ''' Initialize.
    ''' </summary>
    Private SoundListHelper As DatasetListViewHelper(Of KeyValuePair(Of Integer, SoundLevelDataset))
    ''' <summary>
    ''' Every loaded dataset, unfiltered; Save writes all of these.
    ''' </summary>
    Private SoundDatasets As New List(Of SoundLevelDataset)
    ''' <summary>
    ''' The filtered, sorted rows that the virtual ListView reads by index.
    ''' </summary>
    Private SelectedSoundListItems As New List(Of KeyValuePair(Of Integer, SoundLevelDataset))
    Private ListItemSortColumn As ListColumn = ListColumn.Item
    Private ListItemSortOrder As SortOrder = SortOrder.Ascending
    ''' <summary>
    ''' Set at the end of Initialize; until then combo box events don't refilter, and afterwards
    ''' repeat calls to Initialize return at once.
    ''' </summary>
    Private IsInitialized As Boolean = False
#End Region
#Region " 【SoundDataListForm】 - Constructors"
    ''' <summary>
    ''' The single Leq(sel) calculator window, Nothing while closed.
    ''' </summary>
    Private LeqSelCalculatorForm As LeqSelCalculatorForm
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region
#Region " 【SoundDataListForm】 - UI controls"
    ''' <summary>
    ''' Reads the mode from the bound combo box value, which is the position of the mode text.
    ''' </summary>
    Private Property RecordKind As RecordKind
        Get
            Return CType(ModeComboBox.SelectedValue, RecordKind)
        End Get
        Set(ByVal value As Selverix.Devices.SoundMeasurement.RecordKind)
            ModeComboBox.SelectedValue = value
        End Set
    End Property
    Private Property TimeWeight As TimeWeight
        Get
            If TimeWeightComboBox.Items.Count = 0 Then
                ' With no items (cleared when the Peak mode is selected), SelectedValue is Nothing,
                ' so the Peak time weight is returned for filtering.
                Return Selverix.Devices.SoundMeasurement.TimeWeight.Peak
            Else
                Return CType(TimeWeightComboBox.SelectedValue, TimeWeight)
            End If
        End Get
        Set(ByVal value As Selverix.Devices.SoundMeasurement.TimeWeight)
            TimeWeightComboBox.SelectedValue = value
        End Set
    End Property
    Private Property FrequencyWeight As FrequencyWeight
        Get
            Return CType(FrequencyWeightComboBox.SelectedValue, FrequencyWeight)
        End Get
        Set(ByVal value As Selverix.Devices.SoundMeasurement.FrequencyWeight)
            FrequencyWeightComboBox.SelectedValue = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps datasets matching all three criteria and numbers them by their position among the
    ''' matches, not in SoundDatasets. With [A match, B no match, C match], A gets 0 and C gets 1.
    ''' The key is shown in the Item column and drives the Item sort.
    ''' </summary>
    Private Function GetSoundDataListItem(ByVal rc As Selverix.Devices.SoundMeasurement.RecordKind, _
        ByVal tw As Selverix.Devices.SoundMeasurement.TimeWeight, _
        ByVal fw As Selverix.Devices.SoundMeasurement.FrequencyWeight) As List(Of KeyValuePair(Of Integer, SoundLevelDataset))
        Return SoundDatasets. _
            Where(Function(s) rc = s.RecordKind AndAlso tw = s.TimeWeight AndAlso fw = s.FrequencyWeight). _
            Select(Function(s, index) New KeyValuePair(Of Integer, SoundLevelDataset)(index, s)). _
            ToList()
    End Function
    ''' <summary>
    ''' Filters with the current combo box selections.
    ''' </summary>
    Public Function GetSelectedSoundDataListItem() As List(Of KeyValuePair(Of Integer, SoundLevelDataset))
        Return GetSoundDataListItem(RecordKind, TimeWeight, FrequencyWeight)
    End Function
#End Region
#Region " 【SoundDataListForm】 - Action"
    ''' <summary>
    ''' Stores the given list itself, then refilters and redraws with the current sort.
    ''' </summary>
    Public Sub SetSoundDatasets(ByVal datasets As List(Of SoundLevelDataset))
        SoundDatasets = datasets
        SelectedSoundListItems = GetSelectedSoundDataListItem()
        SortSoundDataList()
    End Sub
    ''' <summary>
    ''' Empties the virtual list before sorting so the ListView requests no rows while
    ''' SelectedSoundListItems is reordered; SelectSoundDataList then restores the row count.
    ''' </summary>
    Private Sub SortSoundDataList()
        SoundDataListView.VirtualListSize = 0 : SoundDataListView.Update()
        SelectedSoundListItems.Sort(ListItemSorters(ListItemSortColumn))
        SelectSoundDataList(RecordKind, TimeWeight, FrequencyWeight)
    End Sub
    ''' <summary>
    ''' Dropping VirtualListSize to 0 and then back to Count makes the ListView request its visible
    ''' rows again, even when the count is unchanged. The Leq(sel) state is then recomputed from the
    ''' new count.
    ''' </summary>
    Private Sub SelectSoundDataList(ByVal recordKind As Selverix.Devices.SoundMeasurement.RecordKind, _
        ByVal timeWeight As Selverix.Devices.SoundMeasurement.TimeWeight, _
        ByVal frequencyWeight As Selverix.Devices.SoundMeasurement.FrequencyWeight)
        SoundDataListView.VirtualListSize = 0 : SoundDataListView.Update()
        SoundDataListView.VirtualListSize = SelectedSoundListItems.Count : SoundDataListView.Update()
        CheckLeqSelEnable()
    End Sub
#End Region
#Region " 【SoundDataListForm】 - Event"
    ''' <summary>
    ''' ResizeEnd is also raised when a move finishes, so both location and size are saved.
    ''' </summary>
    Private Sub SoundDataListForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        My.Settings.SoundDataFormLocation = Me.Location
        My.Settings.SoundDataFormSize = Me.Size
    End Sub
#End Region
#Region " 【SoundDataListForm】 - Initialization"
    ''' <summary>
    ''' Returns at once after the first run, so both the Load handler and outside callers can invoke
    ''' it.
    ''' </summary>
    Public Sub Initialize()
        If IsInitialized Then Return
        ' A missing collection, or one whose count isn't 7 (TotalMember), is replaced by defaults;
        ' here each column gets a width of -2.
        If My.Settings.SoundListColumnWidth Is Nothing OrElse _
            My.Settings.SoundListColumnWidth.Count <> ListColumn.TotalMember Then
            My.Settings.SoundListColumnWidth = New System.Collections.Specialized.StringCollection()
            For i As Integer = 0 To ListColumn.FinalMember
                My.Settings.SoundListColumnWidth.Add((-2).ToString())
            Next i
        End If
        ' The default display order is the identity, 0 to 6.
        If My.Settings.SoundListItemDisplayOrder Is Nothing OrElse _
            My.Settings.SoundListItemDisplayOrder.Count <> ListColumn.TotalMember Then
            My.Settings.SoundListItemDisplayOrder = New System.Collections.Specialized.StringCollection()
            For i As Integer = 0 To ListColumn.FinalMember
                My.Settings.SoundListItemDisplayOrder.Add((i).ToString())
            Next i
        End If
        ' By default every column is visible.
        If My.Settings.SoundListItemVisible Is Nothing OrElse _
            My.Settings.SoundListItemVisible.Count <> ListColumn.TotalMember Then
            My.Settings.SoundListItemVisible = New System.Collections.Specialized.StringCollection()
            For i As Integer = 0 To ListColumn.FinalMember
                My.Settings.SoundListItemVisible.Add(True.ToString())
            Next i
        End If
        SoundListHelper = New DatasetListViewHelper(Of KeyValuePair(Of Integer, SoundLevelDataset))( _
            Me.SoundDataListView, Me.ListColumnName, My.Settings.SoundListColumnWidth, _
            My.Settings.SoundListItemDisplayOrder, My.Settings.SoundListItemVisible)
        ' Headers start sorted by Item ascending, matching the initial sort fields.
        SoundDataListView.VirtualListSize = 0 : SoundListHelper.MakeListColumns(ListColumn.Item, SortOrder.Ascending)
        ' Assigning DataSource raises SelectedIndexChanged; with IsInitialized still False, the
        ' handler only resets the dependent combo boxes.
        RecordKindComboBoxItems = SoundLevelDataset.GetRecordKindText( _
            ).Select(Function(x, index) New ComboBoxItem(x, index) _
            ).ToArray()
        With ModeComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = RecordKindComboBoxItems
        End With
        ' Only the first three time weights are offered in the normal mode.
        TimeWeightComboBoxItems = SoundLevelDataset.GetTimeWeightText().Take(3 _
            ).Select(Function(x, index) New ComboBoxItem(x, index) _
            ).ToArray()
        With TimeWeightComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = TimeWeightComboBoxItems
        End With
        FrequencyWeightComboBoxItems = SoundLevelDataset.GetFrequencyWeightText(
            ).Select(Function(x, index) New ComboBoxItem(x, index) _
            ).ToArray()
        With FrequencyWeightComboBox
            .ValueMember = "Value"
            .DisplayMember = "Text"
            .DataSource = FrequencyWeightComboBoxItems
        End With
        ' A negative stored X or width leaves the designer's location or size in place.
        If My.Settings.SoundDataFormLocation.X >= 0 Then _
            Me.Location = My.Settings.SoundDataFormLocation
        If My.Settings.SoundDataFormSize.Width >= 0 Then _
            Me.Size = My.Settings.SoundDataFormSize
        IsInitialized = True
    End Sub
    Private Sub SoundDataListForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Initialize()
    End Sub
#End Region
#Region " 【SoundDataListForm】 - ListView"
    ''' <summary>
    ''' The column's Tag holds its ListColumn. Clicking the sorted column flips the order, and
    ''' clicking any other column sorts it ascending.
    ''' </summary>
    Private Sub SoundDataListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles SoundDataListView.ColumnClick
        Me.Cursor = Cursors.WaitCursor
        Dim column As ListColumn = DirectCast(DirectCast(sender, ListView).Columns(e.Column).Tag, ListColumn)
        If column = ListItemSortColumn Then
            If ListItemSortOrder = SortOrder.Ascending Then
                ListItemSortOrder = SortOrder.Descending
            Else
                ListItemSortOrder = SortOrder.Ascending
            End If
        Else
            ListItemSortColumn = column
            ListItemSortOrder = SortOrder.Ascending
        End If
        SortSoundDataList()
        ' Relabels the headers so the sort indicator follows the new column and order.
        SoundListHelper.MakeListColumnNames(ListItemSortColumn, ListItemSortOrder)
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Builds a row on demand. In descending order the index is mirrored, so with 5 items row 0
    ''' reads item 4.
    ''' </summary>
    Private Sub SoundDataListView_RetrieveVirtualItem(ByVal sender As Object, ByVal e As System.Windows.Forms.RetrieveVirtualItemEventArgs) Handles SoundDataListView.RetrieveVirtualItem
        Dim index As Integer = e.ItemIndex
        With SelectedSoundListItems
            If ListItemSortOrder = SortOrder.Descending Then index = .Count - index - 1
            With .Item(index)
                ' Cell texts in ListColumn order. Key + 1 gives a 1-based item number, and the
                ' date shows as a short date plus 24-hour time.
                Dim item As String() = New String() { _
                    CStr(.Key + 1), _
                    String.Format("{0:d} {0:HH:mm:ss}", .Value.DateTime), _
                    .Value.Value.ToString(), _
                    SoundLevelDataset.GetRecordKindText(.Value.RecordKind), _
                    SoundLevelDataset.GetTimeWeightText(.Value.TimeWeight), _
                    SoundLevelDataset.GetFrequencyWeightText(.Value.FrequencyWeight), _
                    SoundLevelDataset.GetMeasureRangeText(.Value.Range) _
                    }
                e.Item = New ListViewItem(item(ListColumn.Item))
                ' The main text is always the item number, while each further column's text is
                ' chosen by its Tag, so the cells follow the column layout set up by the helper.
                For i As Integer = 1 To SoundDataListView.Columns.Count - 1 : e.Item.SubItems.Add(item(SoundDataListView.Columns(i).Tag)) : Next
            End With
        End With
    End Sub
#End Region
#Region " 【SoundDataListForm】 - Action"
    Private Sub OpenToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        SoundDatasetsGetter.OpenSoundDatasets(Me)
    End Sub
    Private Sub SaveToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click
        ' An empty or Nothing name ends the save without writing.
        Dim fileName As String = SoundLevelDataset.GetFileNameForSaveSoundDatasets(My.Settings.SoundDataSaveFolder)
        If String.IsNullOrEmpty(fileName) Then Return
        Dim writer As System.IO.StreamWriter = Nothing
        ' The outer Try reports failures to open the file and the inner one failures while
        ' writing; Finally closes the writer in both cases.
        Try
            ' Overwrites any existing file and uses the system default encoding.
            writer = New System.IO.StreamWriter(fileName, False, System.Text.Encoding.Default)
            Try
                Dim i As Integer
                ' Writes every loaded dataset, not only the rows currently shown.
                For i = 0 To SoundDatasets.Count - 1
                    SoundDatasets.Item(i).Write(writer)
                Next
                Me.Text = System.IO.Path.GetFileName(fileName)
                My.Settings.SoundDataSaveFolder = System.IO.Path.GetDirectoryName(fileName)
                ' GetDirectoryName returns Nothing for a root path, so in that case the root
                ' itself is remembered.
                If String.IsNullOrEmpty(My.Settings.SoundDataSaveFolder) Then
                    My.Settings.SoundDataSaveFolder = System.IO.Path.GetPathRoot(fileName)
                End If
            Catch ex As Exception
                MsgBox(Selverix.Text.GetWriteFileErrorMessage(fileName, ex), MsgBoxStyle.Critical, Selverix.Text.SaveFile)
            End Try
        Catch ex As Exception
            MsgBox(Selverix.Text.GetOpenFileErrorMessage(fileName, ex), MsgBoxStyle.Critical, Selverix.Text.SaveFile)
        Finally
            If writer IsNot Nothing Then writer.Close()
        End Try
    End Sub
    Private Sub OptionsToolStripButton_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    ''' <summary>
    ''' One handler serves all three combo boxes. Changing a DataSource below raises this event
    ''' again for that box, and the static flag makes those nested calls return without refiltering.
    ''' </summary>
    Private Sub SoundDataComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimeWeightComboBox.SelectedIndexChanged, ModeComboBox.SelectedIndexChanged, FrequencyWeightComboBox.SelectedIndexChanged
        Static UpdatingCombobox As Boolean = False
        If UpdatingCombobox Then
            Return
        End If
        UpdatingCombobox = True
        ' Only a mode change rebuilds the other two lists. Mode 0 restores the full lists. Mode 3
        ' empties the time weight box and offers every frequency weight except the first, valued
        ' index + 1 so each value still equals its text position. Modes 1 and 2 offer just the F
        ' time weight, with value 0.
        If sender Is ModeComboBox Then
            Select Case DirectCast(sender, ComboBox).SelectedIndex
                Case 0
                    TimeWeightComboBox.DataSource = TimeWeightComboBoxItems
                    FrequencyWeightComboBox.DataSource = FrequencyWeightComboBoxItems
                    LeqSelButton.Enabled = True
                Case 3
                    TimeWeightComboBox.DataSource = Nothing
                    FrequencyWeightComboBox.DataSource = SoundLevelDataset.GetFrequencyWeightText().Skip(1 _
                        ).Select(Function(x, index) New ComboBoxItem(x, index + 1) _
                        ).ToArray()
                    LeqSelButton.Enabled = False
                Case 1, 2
                    TimeWeightComboBox.DataSource = New ComboBoxItem() {New ComboBoxItem(SoundLevelDataset.GetTimeWeightText(Selverix.Devices.SoundMeasurement.TimeWeight.F), 0)}
                    FrequencyWeightComboBox.DataSource = FrequencyWeightComboBoxItems
                    LeqSelButton.Enabled = False
            End Select
        End If
        ' Once initialized, refilters with the new selection; SortSoundDataList then recomputes
        ' LeqSelButton through CheckLeqSelEnable, replacing the value set above.
        If IsInitialized Then
            SelectedSoundListItems = GetSelectedSoundDataListItem()
            SortSoundDataList()
        End If
        UpdatingCombobox = False
    End Sub
#End Region
#Region " 【SoundDataListForm】 - Menu *** Leq(sel) calculator"
    ''' <summary>
    ''' Creates the calculator window on first use and shows it owned by this form; later clicks
    ''' reuse it while it stays open.
    ''' </summary>
    Private Sub LeqSelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LeqSelButton.Click
        If Me.LeqSelCalculatorForm Is Nothing Then
            Me.LeqSelCalculatorForm = New LeqSelCalculatorForm()
            AddHandler Me.LeqSelCalculatorForm.FormClosed, AddressOf LeqSelCalculatorForm_FormClosed
        End If
        Me.LeqSelCalculatorForm.Show(Me)
    End Sub
    ''' <summary>
    ''' Drops the reference so the next click creates a new window.
    ''' </summary>
    Private Sub LeqSelCalculatorForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        RemoveHandler Me.LeqSelCalculatorForm.FormClosed, AddressOf LeqSelCalculatorForm_FormClosed
        LeqSelCalculatorForm = Nothing
    End Sub
    ''' <summary>
    ''' Leq(sel) needs mode 0 and at least two rows. An open calculator window takes the same
    ''' enabled state and is reinitialised whenever it is enabled.
    ''' </summary>
    Public Sub CheckLeqSelEnable()
        LeqSelButton.Enabled = ModeComboBox.SelectedIndex = 0 AndAlso SelectedSoundListItems.Count > 1
        If Me.LeqSelCalculatorForm IsNot Nothing Then
            With Me.LeqSelCalculatorForm
                .DateTimeRangeGroupBox.Enabled = LeqSelButton.Enabled
                .CalculateButton.Enabled = LeqSelButton.Enabled
                If LeqSelButton.Enabled Then .InitialForm()
            End With
        End If
    End Sub
#End Region
#Region " Another Data 1"
    ''' <summary>
    ''' Shows or hides the label together with its combo box.
    ''' </summary>
    Private Property TimeWeightComboBox_Visible As Boolean
        Get
            Return TimeWeightComboBox.Visible
        End Get
        Set(ByVal value As Boolean)
            TimeWeightLabel.Visible = value
            TimeWeightComboBox.Visible = value
        End Set
    End Property
    Private Property FrequencyWeightComboBox_Visible As Boolean
        Get
            Return FrequencyWeightComboBox.Visible
        End Get
        Set(ByVal value As Boolean)
            FrequencyWeightLabel.Visible = value
            FrequencyWeightComboBox.Visible = value
        End Set
    End Property
#End Region
#Region " graph"
    ''' <summary>
    ''' Declared WithEvents so GraphForm_FormClosed can uncheck the toolbar button.
    ''' </summary>
    Private WithEvents GraphForm As SoundDataGraphForm
    ''' <summary>
    ''' False when no graph window has been created or when it has been disposed after closing.
    ''' </summary>
    Public ReadOnly Property IsViewingGraph As Boolean
        Get
            Return Me.GraphForm IsNot Nothing AndAlso Not Me.GraphForm.IsDisposed
        End Get
    End Property
    ''' <summary>
    ''' Disables this form while drawing and reuses an open graph window or creates a new one. It
    ''' plots the same filtered datasets as the list, always in DateTime order whatever the list
    ''' sort.
    ''' </summary>
    Public Sub ViewMeterValueGraph()
        Me.Enabled = False : Me.Cursor = Cursors.WaitCursor
        If Not Me.IsViewingGraph Then Me.GraphForm = New SoundDataGraphForm()
        Me.GraphForm.Text = String.Format("{0} - {1}", DataSource, Selverix.Devices.Text.SoundLogsGraph)
        Dim datasets As List(Of SoundLevelDataset) = Me.SoundDatasets.Where( _
            Function(s) Me.RecordKind = s.RecordKind AndAlso Me.TimeWeight = s.TimeWeight AndAlso Me.FrequencyWeight = s.FrequencyWeight _
            ).OrderBy(Function(s) s.DateTime).ToList()

        Dim yscaleMin As Object, yscaleMax As Object
        ' Both bounds are Nothing when automatic scaling is on; otherwise the stored limits are
        ' used.
        If My.Settings.RecordedSoundGraphYScaleAuto Then
            yscaleMin = Nothing : yscaleMax = Nothing
        Else
            yscaleMin = My.Settings.RecordedSoundGraphYScaleMin : yscaleMax = My.Settings.RecordedSoundGraphYScaleMax
        End If

        With Me.GraphForm
            .Cursor = Cursors.WaitCursor : .Enabled = False
            .DrawChart(datasets, yscaleMin, yscaleMax, Nothing, Nothing, My.Settings.RecordedSoundGraphColor)
            Me.GraphForm.SoundDataPlot.ZoomByMouseWheel = True
            Me.GraphForm.SoundDataPlot.KeyWorkable = True
            .Cursor = Cursors.Default : .Enabled = True
            ' An already visible window is brought to the front instead of being shown again.
            If .Visible Then
                .Activate()
            Else
                .Show(Me)
            End If
        End With
        Me.Cursor = Cursors.Default : Me.Enabled = True
    End Sub
    ''' <summary>
    ''' Checking opens the graph if none is open; unchecking closes it.
    ''' </summary>
    Private Sub GraphToolStripButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GraphToolStripButton.CheckedChanged
        If Me.GraphToolStripButton.Checked Then
            If Not Me.IsViewingGraph Then ViewMeterValueGraph()
        Else
            If Me.IsViewingGraph Then Me.GraphForm.Close()
        End If
    End Sub
    ''' <summary>
    ''' Keeps the toolbar button in step when the graph window is closed some other way.
    ''' </summary>
    Private Sub GraphForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles GraphForm.FormClosed
        Me.GraphToolStripButton.Checked = False
    End Sub
#End Region
End Class
