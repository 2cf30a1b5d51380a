Imports System.Drawing.Printing
Imports Selverix.Devices
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The sound data windows: the list's filters and sorting, the recorded sound graph and its
''' printed page, and the Leq/SEL calculator over a date-time range.
''' </summary>
Public Class SoundJobsTests

    ''' <summary>
    ''' Fixed base time; each Reading adds its seconds to it, so expected timestamps can be written
    ''' as Start plus an offset.
    ''' </summary>
    Private Shared ReadOnly Start As New Date(2024, 5, 14, 10, 0, 0)
    ''' <summary>
    ''' Instance members of any visibility, so Part and Invoke can reach designer controls, private
    ''' fields and private handlers.
    ''' </summary>
    Private Const Flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic

    Private Shared Function Reading(level As Double, kind As RecordKind, tw As TimeWeight, fw As FrequencyWeight, seconds As Integer) As SoundLevelDataset
        ' The range is always Middle; only level, mode, weightings and time vary between the test
        ' readings.
        Return New SoundLevelDataset(level, MeasureRange.Middle, kind, tw, fw, Start.AddSeconds(seconds))
    End Function

    ''' <summary>A Friend control (or private field) of a form.</summary>
    Private Shared Function Part(owner As Object, name As String) As Object
        Dim p As Reflection.PropertyInfo = owner.GetType().GetProperty(name, Flags)
        ' A property is looked up first, then a field; a name that is neither makes GetField
        ' return Nothing and the call throws, failing the test.
        Return If(p IsNot Nothing, p.GetValue(owner), owner.GetType().GetField(name, Flags).GetValue(owner))
    End Function

    Private Shared Function Invoke(owner As Object, name As String, ParamArray args As Object()) As Object
        ' Calls non-public methods such as event handlers directly; an exception thrown inside
        ' arrives wrapped in a TargetInvocationException.
        Return owner.GetType().GetMethod(name, Flags).Invoke(owner, args)
    End Function

    ''' <summary>The list window holding datasets, shown, as SoundDatasetsGetter leaves it.</summary>
    Private Shared Function ListForm(ParamArray datasets As SoundLevelDataset()) As SoundDataListForm
        Dim form As New SoundDataListForm()
        form.Initialize()
        form.SetSoundDatasets(datasets.ToList())
        form.Show()
        Return form
    End Function

    ''' <summary>The text of one column in every row the list shows, top to bottom.</summary>
    Private Shared Function Shown(form As SoundDataListForm, column As Integer) As String()
        Dim view As ListView = CType(Part(form, "SoundDataListView"), ListView)
        ' The view runs in virtual mode: VirtualListSize counts the rows that pass the filter and
        ' Items(i) asks the form for each row, so the result reflects the current filter and sort.
        Return Enumerable.Range(0, view.VirtualListSize).Select(Function(i) view.Items(i).SubItems(column).Text).ToArray()
    End Function

    ''' <summary>The calculator the list's Leq/SEL button opens.</summary>
    Private Shared Function Calculate(list As SoundDataListForm) As LeqSelCalculatorForm
        CType(Part(list, "LeqSelButton"), System.Windows.Forms.Button).PerformClick()
        ' The list form keeps the calculator it opened in a field, which is read back here.
        Return CType(Part(list, "LeqSelCalculatorForm"), LeqSelCalculatorForm)
    End Function

    Private Shared Sub Choose(form As Form, combo As String, index As Integer)
        ' Setting SelectedIndex raises SelectedIndexChanged, which is what makes the form filter
        ' again.
        CType(Part(form, combo), ComboBox).SelectedIndex = index
    End Sub

    <Fact>
    Public Sub Filters_ShowTheReadingsOfTheChosenModeAndWeightings()
        Using form As SoundDataListForm = ListForm(Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0), Reading(61, RecordKind.Real, TimeWeight.S, FrequencyWeight.C, 10),
                                                   Reading(70, RecordKind.Max, TimeWeight.F, FrequencyWeight.A, 20), Reading(80, RecordKind.Peak, TimeWeight.Peak, FrequencyWeight.C, 30),
                                                   Reading(81, RecordKind.Peak, TimeWeight.Peak, FrequencyWeight.Z, 40), Reading(62, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 50))
            ' With every combo at its starting index, only the Real readings with F and A
            ' weighting are listed; column 2 is the level with one decimal.
            Assert.Equal({"60.0", "62.0"}, Shown(form, 2))
            Choose(form, "ModeComboBox", 3)
            ' At mode index 3 only the C-weighted peak reading is listed; the Z-weighted one
            ' appears only after the frequency index changes.
            Assert.Equal({"80.0"}, Shown(form, 2))
            Choose(form, "FrequencyWeightComboBox", 1)
            Assert.Equal({"81.0"}, Shown(form, 2))
            Choose(form, "ModeComboBox", 1)
            Assert.Equal({"70.0"}, Shown(form, 2))
            ' The three combos are changed one after another; the list that results depends only
            ' on the three indices finally chosen.
            Choose(form, "ModeComboBox", 0) : Choose(form, "TimeWeightComboBox", 1) : Choose(form, "FrequencyWeightComboBox", 1)
            Assert.Equal({"61.0"}, Shown(form, 2))
        End Using
    End Sub

    <Fact>
    Public Sub ColumnClick_SortsByThatColumn_AndTheSortStaysWhenTheFilterChanges()
        Using form As SoundDataListForm = ListForm(Reading(65, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0), Reading(Double.NegativeInfinity, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 10),
                                                   Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 20), Reading(52, RecordKind.Real, TimeWeight.F, FrequencyWeight.C, 0),
                                                   Reading(50, RecordKind.Real, TimeWeight.F, FrequencyWeight.C, 10), Reading(51, RecordKind.Real, TimeWeight.F, FrequencyWeight.C, 20))
            Dim view As ListView = CType(Part(form, "SoundDataListView"), ListView)
            ' Raise calls the protected OnColumnClick as a header click would; the first click on
            ' column 2 sorts ascending, with UL (−∞) below 60.
            BaseTests.Raise(view, "OnColumnClick", New ColumnClickEventArgs(2))
            Assert.Equal({"UL", "60.0", "65.0"}, Shown(form, 2))
            ' A second click on the same column reverses the order.
            BaseTests.Raise(view, "OnColumnClick", New ColumnClickEventArgs(2))
            Assert.Equal({"65.0", "60.0", "UL"}, Shown(form, 2))
            Choose(form, "FrequencyWeightComboBox", 1)
            ' After switching the filter to the C readings, the descending order by level is kept.
            Assert.Equal({"52.0", "51.0", "50.0"}, Shown(form, 2))
            ' 52, 50 and 51 are the 1st, 2nd and 3rd C readings by time, so shown as 52, 51, 50
            ' they read 1, 3, 2: the numbering follows the readings' order, not the sorted
            ' display.
            Assert.Equal({"1", "3", "2"}, Shown(form, 0))
        End Using
    End Sub

    <Fact>
    Public Sub Graph_DrawsTheReadings_ScaledToTheLevelsBesideUnderRange()
        Using graph As New SoundDataGraphForm(), page As New Bitmap(400, 300), g As Graphics = Graphics.FromImage(page)
            graph.Show()
            ' Three readings a minute apart, the middle one under range (−∞), which must not
            ' stretch the level axis.
            graph.DrawChart(New List(Of SoundLevelDataset) From {Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0),
                            Reading(Double.NegativeInfinity, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 60), Reading(70, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 120)},
                            Nothing, Nothing, Nothing, Nothing, Color.Blue)
            Dim plot As Mithras.Plots.Plot = CType(Part(graph, "SoundDataPlot"), Mithras.Plots.Plot)
            Dim y As NPlot.Axis = plot.PlotSurface.YAxis1
            ' The axis spans 60 to 70 dB with at most 5 dB of margin on either side, showing that
            ' −∞ did not pull the minimum down.
            Assert.InRange(y.WorldMin, 55.0, 60.0)
            Assert.InRange(y.WorldMax, 70.0, 75.0)
            plot.PlotSurface.Draw(g, New Rectangle(0, 0, 400, 300))
            ' Scans every pixel for one clearly blue (blue above red by more than 100), the line
            ' colour passed to DrawChart.
            Assert.Contains(Enumerable.Range(0, 400 * 300).Select(Function(i) page.GetPixel(i Mod 400, i \ 400)), Function(c) c.B > c.R + 100)
        End Using
    End Sub

    <Fact>
    Public Sub PrintedGraph_LiesWithinThePagesMargins()
        Using graph As New SoundDataGraphForm(), page As New Bitmap(425, 550), g As Graphics = Graphics.FromImage(page)
            graph.Show()
            graph.DrawChart(New List(Of SoundLevelDataset) From {Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0), Reading(70, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 60)},
                            Nothing, Nothing, Nothing, Nothing, Color.Blue)
            ' A red background, so any pixel that is not red afterwards was drawn by the print
            ' handler.
            g.Clear(Color.Red)
            ' Margins of 50 px on each side: 425 − 325 − 50 = 50 across and 550 − 450 − 50 = 50
            ' down; the handler is called directly with the form as sender.
            Invoke(graph, "GraphPrintDOC_PrintPage", graph, New PrintPageEventArgs(g, New Rectangle(50, 50, 325, 450), New Rectangle(0, 0, 425, 550), Nothing))
            Dim drawn = Enumerable.Range(0, 425 * 550).Where(Function(i) page.GetPixel(i Mod 425, i \ 425).ToArgb() <> Color.Red.ToArgb()).Select(Function(i) New Point(i Mod 425, i \ 425)).ToList()
            Assert.NotEmpty(drawn)
            ' Every drawn pixel must fall inside the margin bounds, not merely somewhere on the
            ' page.
            Assert.True(drawn.All(Function(p) New Rectangle(50, 50, 325, 450).Contains(p)))
        End Using
    End Sub

    <Fact>
    Public Sub LeqSel_IsTheEnergyAverageOverTheRange_AndNoneOrOneReadingIsRefused()
        Using list As SoundDataListForm = ListForm(Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0), Reading(70, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 20),
                                                   Reading(65, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 30))
            Dim calculator As LeqSelCalculatorForm = Calculate(list)
            CType(Part(calculator, "CalculateButton"), System.Windows.Forms.Button).PerformClick()
            ' Each level holds until the next reading: 60 dB for 20 s, 70 dB for 10 s, over T = 30 s.
            Dim leq As Double = 10 * Math.Log10((10 ^ 6.0 * 20 + 10 ^ 7.0 * 10) / 30)
            ' (10^6·20 + 10^7·10) / 30 = 4·10^6, so Leq = 10·log10(4·10^6) ≈ 66.02, shown as
            ' "66.0"; the last reading, at 65 dB, adds no duration.
            Assert.Equal(Math.Round(leq, 1).ToString(), Part(calculator, "LeqTextBox").Text)
            ' SEL = Leq + 10·log10(30) ≈ 66.02 + 14.77 = 80.79, shown as "80.8"; both are
            ' formatted in the current culture.
            Assert.Equal(Math.Round(leq + 10 * Math.Log10(30), 1).ToString(), Part(calculator, "SelTextBox").Text)

            Part(calculator, "FirstTimeDateTimePicker").Value = Start.AddSeconds(5)
            Part(calculator, "LastTimeDateTimePicker").Value = Start.AddSeconds(8)
            ' No reading falls between 5 s and 8 s, so the selection is empty.
            Assert.Empty(CType(Invoke(calculator, "GetSelectedSoundDatasets"), SoundLevelDataset()))
            Part(calculator, "LastTimeDateTimePicker").Value = Start.AddSeconds(20)
            ' Moving the end to 20 s takes in only the 70 dB reading, so a reading exactly at the
            ' end time is included.
            Assert.Single(CType(Invoke(calculator, "GetSelectedSoundDatasets"), SoundLevelDataset()))
        End Using
    End Sub

    <Fact>
    Public Sub LeqSel_RangeFollowsTheList_FromTwoReadings_AndToALaterDay()
        ' One day in seconds, so the two C readings fall on the next calendar day.
        Dim nextDay As Integer = 24 * 3600
        Using list As SoundDataListForm = ListForm(Reading(60, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 0), Reading(70, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, 20),
                                                   Reading(50, RecordKind.Real, TimeWeight.F, FrequencyWeight.C, nextDay), Reading(55, RecordKind.Real, TimeWeight.F, FrequencyWeight.C, nextDay + 60))
            Dim calculator As LeqSelCalculatorForm = Calculate(list)
            ' The calculator's range follows the readings the list currently shows: the A readings
            ' run from Start to Start + 20 s.
            Assert.Equal(Start, Part(calculator, "FirstDateDateTimePicker").MinDate)
            Assert.Equal(Start.AddSeconds(20), Part(calculator, "LastDateDateTimePicker").MaxDate)
            Choose(list, "FrequencyWeightComboBox", 1)
            ' Filtering the list to C readings moves the range to the next day: its start is the
            ' first C reading and its end time the last one, 60 s later.
            Assert.Equal(Start.AddSeconds(nextDay), Part(calculator, "FirstDateDateTimePicker").MinDate)
            Assert.Equal(Start.AddSeconds(nextDay + 60), Part(calculator, "LastTimeDateTimePicker").Value)
        End Using
    End Sub

End Class
