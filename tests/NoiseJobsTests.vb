Imports System.Drawing.Printing
Imports System.Reflection
Imports Selverix.Devices
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The noise data list window: datasets opened into it, its sorting, and the report printed from it
''' (the file and user-information dialogs are modal: the paths behind them are taken; ModelTests reads the file).
''' </summary>
Public Class NoiseJobsTests

    <Fact>
    Public Sub OpenedDatasets_AreListedUnderTheirSource_SortedByTheClickedColumn()
        ' The program's settings object is reached by reflection and written through its name
        ' indexer; the stored location must be used when the list window opens.
        Dim settings As Object = GetType(Meter).Assembly.GetType("Selverix.Devices.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("NoiseDataFormLocation") = New Point(10, 20)
        ' The three datasets differ only in start reason, so any reordering by a column click
        ' comes from that reason.
        Using form As NoiseDataListForm = Shown("doses.ndd", {StartReason.PC, StartReason.Key, StartReason.Schedule})
            Assert.True(form.Visible)
            Assert.Equal(New Point(10, 20), form.Location)
            Assert.StartsWith("doses.ndd - ", form.Text)
            Assert.Equal({"1", "2", "3"}, Rows(form))
            Dim list As ListView = CType(form.Controls.Find("NoiseDataListView", True)(0), ListView)
            Dim print As ToolStripItem = CType(form.Controls.Find("ToolStrip1", True)(0), ToolStrip).Items("PrintToolStripButton")
            Assert.False(print.Enabled)
            ' The first click on column 3 gives one order and a second click on the same column
            ' reverses it: 2, 3, 1 then 1, 3, 2.
            BaseTests.Raise(list, "OnColumnClick", New ColumnClickEventArgs(3))
            Assert.Equal({"2", "3", "1"}, Rows(form))
            BaseTests.Raise(list, "OnColumnClick", New ColumnClickEventArgs(3))
            Assert.Equal({"1", "3", "2"}, Rows(form))
            ' Print is enabled only while a row is selected; sorting again drops the selection and
            ' disables it.
            list.SelectedIndices.Add(0)
            Assert.True(print.Enabled)
            BaseTests.Raise(list, "OnColumnClick", New ColumnClickEventArgs(1))
            Assert.False(print.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub Report_OfTheSelectedRow_HoldsTheUserInformation_AndPrints()
        Dim settings As Object = GetType(Meter).Assembly.GetType("Selverix.Devices.My.MySettings").GetProperty("Default").GetValue(Nothing)
        settings("UserCompanyName") = "Acme Works"
        Using form As NoiseDataListForm = Shown("Meter", {StartReason.Key, StartReason.PC, StartReason.Schedule})
            ' The top row of a descending sort (by item number: record 3, Schedule).
            Dim list As ListView = CType(form.Controls.Find("NoiseDataListView", True)(0), ListView)
            BaseTests.Raise(list, "OnColumnClick", New ColumnClickEventArgs(0))
            Assert.Equal({"3", "2", "1"}, Rows(form))
            list.SelectedIndices.Add(0)
            ' The report comes from a private method via reflection. MIC-7 can only come from the
            ' list's meter configuration, as each dataset's own serial is empty.
            Dim report As RichTextBox = CType(CType(Member(form, "GetSelectedNoiseDoseReport"), MethodInfo).Invoke(form, Nothing), RichTextBox)
            Assert.Contains("Acme Works", report.Text)
            Assert.Contains("MIC-7", report.Text)
            Assert.Contains(Selverix.Devices.Text.StartReason & ": " & NoiseDoseDataset.GetStartReasonText(StartReason.Schedule), report.Text)
            ' The report is stored in the private field printing reads, and the job goes to a
            ' PreviewPrintController, so no printer is needed and the pages can be checked.
            CType(Member(form, "NoiseDoseReport"), FieldInfo).SetValue(form, report)
            Dim doc As PrintDocument = CType(CType(Member(form, "NoisePrintDOCs"), PropertyInfo).GetValue(form), PrintDocument)
            Dim preview As New PreviewPrintController()
            doc.PrintController = preview
            doc.Print()
            Assert.NotEmpty(preview.GetPreviewPageInfo())
        End Using
    End Sub

    ''' <summary>The list window showing datasets of these start reasons, opened as a file's or a download's are.</summary>
    Private Shared Function Shown(source As String, reasons As StartReason()) As NoiseDataListForm
        ' Builds a list with a fixed meter configuration and one dataset per reason, all else
        ' equal, including nine zero dose values (New Integer(8) {} has upper bound 8).
        Dim datasets As New NoiseDoseList With {.MeterConfig = New Meter.Configuration(New Meter.AutoRecord(False, 10), New Meter.AutoPlay(), New Meter.DeviceSerial("M-7", "MIC-7", "D-7"), True, True)}
        Dim time As New Date(2024, 5, 13, 8, 0, 0)
        Dim level As New SoundLevel(85.0)
        Dim max As New SoundLevelDataset(95.0, MeasureRange.High, RecordKind.Max, TimeWeight.Slow, FrequencyWeight.A, time)
        Dim config As New Configuration(5, Rule.OSHA, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, level, level, False, 28800, True, True, True, True, True, True, True, True, True, True)
        datasets.AddRange(reasons.Select(Function(r) New NoiseDoseDataset(config, New PlayInformation(time, time.AddHours(1), 3600, DeviceClass.ST130, r, StopReason.Key),
                                                                           New Integer(8) {}, max, max, max, 1.0, {level, level, level, level, level}, level, level, level, level, level,
                                                                           New UserInformation("", "", "", "", "", "", "", ""), New Meter.DeviceSerial("", "", ""))))
        ' Hands the list and its source name to the private static NoiseDatasetsGot, then returns
        ' the window it leaves in NoiseDatasetsGetter.NoiseDataForm.
        GetType(NoiseDatasetsGetter).GetMethod("NoiseDatasetsGot", BindingFlags.Static Or BindingFlags.NonPublic).Invoke(Nothing, {source, datasets})
        Return NoiseDatasetsGetter.NoiseDataForm
    End Function

    ''' <summary>The item numbers of the rows as shown.</summary>
    Private Shared Function Rows(form As Form) As String()
        Dim list As ListView = CType(form.Controls.Find("NoiseDataListView", True)(0), ListView)
        ' The list view is virtual, so rows are counted by VirtualListSize and each item is
        ' fetched by index in display order.
        Return Enumerable.Range(0, list.VirtualListSize).Select(Function(i) list.Items(i).Text).ToArray()
    End Function

    Private Shared Function Member(form As Form, name As String) As MemberInfo
        ' Looks up a non-public instance member of NoiseDataListForm by name and returns the first
        ' match; callers cast it to a method, field or property.
        Return GetType(NoiseDataListForm).GetMember(name, BindingFlags.Instance Or BindingFlags.NonPublic)(0)
    End Function

End Class
