Imports Selverix.Devices
Imports Selverix.Devices.NoiseMeasurement
Imports Selverix.Devices.SoundMeasurement

''' <summary>
''' The program's files of sound and noise-dose datasets and noise-dose presets, and the report.
''' </summary>
Public Class ModelTests

    ''' <summary>
    ''' Serializes through the given write action into memory and returns the bytes; the tests
    ''' compare datasets by these bytes. Flush comes before ToArray so nothing still buffered in the
    ''' writer is lost.
    ''' </summary>
    Private Shared Function Bytes(write As Action(Of System.IO.BinaryWriter)) As Byte()
        Using stream As New System.IO.MemoryStream(), w As New System.IO.BinaryWriter(stream)
            write(w)
            w.Flush()
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>A preset of the standard like the dialog's: 28800 s running time, SEL and LEP not selected.</summary>
    Private Shared Function Preset(standard As Rule) As Configuration
        ' The first argument is the exchange rate, 5 dB here. The flag after the two levels is set
        ' only for Rule.User, and the last flag is cleared only for ACGIH.
        Return New Configuration(5, standard, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, New SoundLevel(80.0), New SoundLevel(90.0),
                                 standard = Rule.User, 28800, True, True, True, True, True, True, False, False, True, standard <> Rule.ACGIH)
    End Function

    Private Shared Function Dataset(standard As Rule, wearer As String) As NoiseDoseDataset
        Dim time As New Date(2024, 5, 13, 7, 58, 12)
        ' Fixture with a known report: the first dose value 6245 appears as 62.45 %, the minimum
        ' of negative infinity as UL, the fifth statistical level "OL" as L95: OL, and of the five
        ' trailing levels only 87.9 (LEQ) and 86.1 (TWA) reach the ACGIH report.
        Return New NoiseDoseDataset(Preset(standard),
                                    New PlayInformation(time, time.AddSeconds(29068), 29068, DeviceClass.ST130, StartReason.Schedule, StopReason.RunningTimeReached),
                                    {6245, 7810, 720, 890, 960, 610, 1040, 1100, 930},
                                    New SoundLevelDataset(104.6, MeasureRange.High, RecordKind.Max, TimeWeight.Slow, FrequencyWeight.A, time.AddHours(6)),
                                    New SoundLevelDataset(Double.NegativeInfinity, MeasureRange.High, RecordKind.Min, TimeWeight.Slow, FrequencyWeight.A, time.AddHours(4)),
                                    New SoundLevelDataset(128.9, MeasureRange.High, RecordKind.Peak, TimeWeight.Peak, FrequencyWeight.Z, time.AddHours(6)),
                                    8.07, {New SoundLevel(96.2), New SoundLevel(93.8), New SoundLevel(86.4), New SoundLevel(71.5), New SoundLevel("OL")},
                                    New SoundLevel(87.9), New SoundLevel(132.5), New SoundLevel(86.6), New SoundLevel(86.1), New SoundLevel(86.3),
                                    New UserInformation("Company", wearer, "Plant", "Production", "Operator", "P-1", "ID-1", ""),
                                    New Meter.DeviceSerial("M1", "MIC1", "D1"))
    End Function

    <Fact>
    Public Sub SoundDatasetsFileReadsBackEqual()
        Dim time As New Date(2024, 5, 13, 7, 58, 12)
        ' The datasets cover both infinities, three measure ranges and the default dataset, so the
        ' round trip includes values that are not plain numbers.
        Dim datasets = {New SoundLevelDataset(85.3, MeasureRange.Range40_130, RecordKind.Real, TimeWeight.F, FrequencyWeight.A, time),
                        New SoundLevelDataset(Double.PositiveInfinity, MeasureRange.LowRange, RecordKind.Max, TimeWeight.Slow, FrequencyWeight.C, time.AddSeconds(1)),
                        New SoundLevelDataset(Double.NegativeInfinity, MeasureRange.HighRange, RecordKind.Peak, TimeWeight.Peak, FrequencyWeight.Z, time.AddSeconds(2)),
                        New SoundLevelDataset()}
        Dim fileName As String = System.IO.Path.GetTempFileName()
        Using writer As New System.IO.StreamWriter(fileName)
            For Each d In datasets
                d.Write(writer)
            Next
        End Using
        Using reader As New SoundDatasetsReader(Nothing, fileName, "Test", "Reading", 0)
            Dim read As IList = reader.Read()
            ' Comparing the re-serialized bytes of each read dataset with the originals checks
            ' every written field and the order of the datasets.
            Assert.Equal(datasets.Select(Function(d) Bytes(AddressOf d.Write)),
                         read.Cast(Of SoundLevelDataset)().Select(Function(d) Bytes(AddressOf d.Write)))
        End Using
    End Sub

    <Fact>
    Public Sub MalformedSoundDatasetLineIsRefused()
        Using reader As New System.IO.StreamReader(New System.IO.MemoryStream(System.Text.Encoding.ASCII.GetBytes("2024-05-13 07:58:12" & vbTab & "85.3" & vbTab & "1" & vbTab & "7" & vbTab & "0" & vbTab & "0" & vbLf)))
            ' A tab-separated line of six fields must be refused with FormatException rather than
            ' read as a dataset.
            Assert.Throws(Of FormatException)(Function() SoundLevelDataset.Read(reader))
        End Using
    End Sub

    <Fact>
    Public Sub NoiseDatasetsFileReadsBackEqual()
        Dim config As New Meter.Configuration(New Meter.AutoRecord(True, 90.0), New Meter.AutoPlay With {.Enabled = True, .Rule = Rule.DOD, .Year = &HFF, .Month = &HFF, .Day = &HFF, .Week = &HFF, .Hour = 6},
                                              New Meter.DeviceSerial("M1", "MIC1", "D1"), True, True)
        Dim datasets = {Dataset(Rule.OSHA, "Wearer 1"), Dataset(Rule.ACGIH, "Wearer 2")}
        Dim fileName As String = System.IO.Path.GetTempFileName()
        ' The layout the reader expects: the header with the dataset count, then the meter
        ' configuration, then each dataset in order.
        Using w As New System.IO.BinaryWriter(System.IO.File.Create(fileName))
            Selverix.IO.FileHeader.Write(NoiseDoseDataset.FileHeader, w, datasets.Length)
            Meter.Configuration.Write(config, w)
            For Each d In datasets
                d.Write(w)
            Next
        End Using
        Using reader As New NoiseDatasetsReader(Nothing, fileName, "Test", "Reading", 0)
            Dim read As NoiseDoseList = CType(reader.Read(), NoiseDoseList)
            ' The meter configuration written after the header must come back as the list's
            ' MeterConfig.
            Assert.True(read.MeterConfig = config)
            Assert.Equal(datasets.Select(Function(d) Bytes(AddressOf d.Write)), read.Select(Function(d) Bytes(AddressOf d.Write)))
        End Using
    End Sub

    <Fact>
    Public Sub SevenPresetsSurviveExportAndImport()
        ' One preset for each Rule value 0 to 6; the 28800 s given to Preset come back as
        ' RunningTime 480, that is 28800 / 60 minutes.
        Dim presets As Configuration() = Enumerable.Range(0, 7).Select(Function(i) Preset(CType(i, Rule))).ToArray()
        Assert.Equal(480, presets(0).RunningTime)
        Dim data As Byte() = Bytes(Sub(w)
                                       Selverix.IO.FileHeader.Write(Configuration.FileHeader, w, 7)
                                       For Each p In presets
                                           Configuration.Write(p, w)
                                       Next
                                   End Sub)
        Using r As New System.IO.BinaryReader(New System.IO.MemoryStream(data))
            ' Configuration.Read follows directly, so IdentifyHeader must accept the header and
            ' leave the reader at the first preset.
            Assert.True(Selverix.Reader.IdentifyHeader(Configuration.FileHeader, 10, 0, Nothing, r, data.Length))
            For Each p In presets
                Dim imported As Configuration = Configuration.Read(r)
                ' Both operators are checked, so = and <> must agree for each imported preset.
                Assert.True(imported = p)
                Assert.False(imported <> p)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReportHoldsTheSelectedResultsOnly()
        ' The wearer, microphone serial and selected levels must appear, while SEL, LEP,d, LAVG
        ' and the values 132.5, 86.6 and 86.3 must not.
        Using report As RichTextBox = NoiseDoseDataset.ToReport(Dataset(Rule.ACGIH, "Wearer 2"))
            Dim text As String = report.Text
            For Each shown In {"Wearer 2", "MIC1", "62.45 %", "L95: OL", "LEQ: 87.9 dB", "TWA: 86.1 dB", "SPL min: UL"}
                Assert.Contains(shown, text)
            Next
            For Each hidden In {"SEL:", "LEP,d:", "LAVG:", "132.5", "86.6", "86.3"}
                Assert.DoesNotContain(hidden, text)
            Next
        End Using
    End Sub

End Class
