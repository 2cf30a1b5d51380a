' Shows a live bar chart of statistical noise levels from a connected meter.
' BeginRealTimeNoiseData attaches to a Protocol, and Protocol_ResponseNowSoundData stores each
' useful sound reading as the newest one. RealtimeSoundGraphTimer_Tick takes that reading, adds it
' to a histogram kept in tenths of a decibel, marks it consumed, and redraws the chart through
' DrawChart from percentiles of the histogram. The histogram starts over whenever the record kind
' or a weighting changes between readings. Closing the form stops the timer and detaches the
' handler.
Imports System.ComponentModel
Imports Selverix.Devices.Communication
Imports Selverix.Devices.SoundMeasurement

Partial Public Class NoiseDataGraphForm

#Region "NPlot"
#Region "Constants"

    ''' <summary>
    ''' Levels are binned in tenths of a decibel, so 10.0 to 160.0 become 100 to 1600 here.
    ''' </summary>
    Private Const MinValueX10 As Integer = 100
    Private Const MaxValueX10 As Integer = 1600

    ''' <summary>
    ''' Histogram layout: index 0 counts underloads, 1 to 1501 hold the levels 10.0 to 160.0 in 0.1
    ''' steps, and 1502 counts overloads, so a level v lands at CInt(v*10) - 100 + 1.
    ''' </summary>
    Private Const UnderloadIndex As Integer = 0
    Private Const MinValueIndex As Integer = MinValueX10 - MinValueX10 + 1
    Private Const MaxValueIndex As Integer = MaxValueX10 - MinValueX10 + 1
    Private Const OverloadIndex As Integer = MaxValueIndex + 1

    ''' <summary>
    ''' Declared with upper bound OverloadIndex, so it has OverloadIndex + 1 slots;
    ''' SoundLevelCounterAll is the total of all slots.
    ''' </summary>
    Private SoundLevelCounter(OverloadIndex) As Integer
    Private SoundLevelCounterAll As Integer

#End Region
#Region "Init"

    ''' <summary>
    ''' These are fractions of readings, and the tick finds the level reached for each one counting
    ''' down from the top; the percentile loop depends on the ascending order, because its position
    ''' carries over from one entry to the next.
    ''' </summary>
    Private Shared ReadOnly StatisticalNoiseLevelPercentage() As Double = {0.05, 0.1, 0.5, 0.9, 0.95}

#End Region

#Region "Form"
#Region "Create & Load"

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Sets tick and smoothing options on the plot surface once, before any chart is drawn.
    ''' </summary>
    Private Sub NoiseDataGraphForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim surface As NPlot.PlotSurface2D = Me.NoiseDataPlot.PlotSurface
        surface.TicksIndependentOfPhysicalExtent = True
        DirectCast(surface, NPlot.InteractivePlotSurface2D).TicksInsideOriginalWorld = True
        surface.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        NoiseDataPlot.PlotSurface.ShowCoordinates = False
    End Sub

    ''' <summary>
    ''' Stops the timer and detaches from the protocol so no reading is counted after closing.
    ''' </summary>
    Private Sub NoiseDataGraphForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RealtimeSoundGraphTimer.Stop()
        RemoveHandlerFromProtocol()
    End Sub

#End Region
#Region "NPlot"

    ''' <summary>
    ''' Draws one bar per entry of StatisticalNoiseLevelPercentage, so ln needs at least that many
    ''' values; negative entries of ln are changed in place.
    ''' </summary>
    Private Sub DrawChart(ByVal ln() As Double)
        DirectCast(Me.NoiseDataPlot.PlotSurface, NPlot.InteractivePlotSurface2D).Clear()

        Dim barPlot As New NPlot.Plots.BarPlot
        Dim xx(StatisticalNoiseLevelPercentage.Length - 1) As Double
        For i As Integer = 0 To StatisticalNoiseLevelPercentage.Length - 1 Step 1
            xx(i) = i
        Next

        ' Bottoms start at zero. For a negative level, the exchange moves the value into the
        ' bottom and leaves zero on top, so that bar hangs down from the zero line; for example,
        ' -100 becomes a bar from 0 to -100.
        Dim yy() As Double = Array.CreateInstance(GetType(Double), StatisticalNoiseLevelPercentage.Length)
        For i As Integer = 0 To StatisticalNoiseLevelPercentage.Length - 1 Step 1
            If (ln(i) < 0) Then yy(i) = Threading.Interlocked.Exchange(ln(i), yy(i))
        Next

        barPlot.AbscissaData = xx
        barPlot.OrdinateDataTop = ln
        barPlot.OrdinateDataBottom = yy

        barPlot.FillBrush = New NPlot.RectangleBrushes.Solid(Color.Blue)

        With DirectCast(Me.NoiseDataPlot.PlotSurface, NPlot.Swf.InteractivePlotSurface2D)
            .Add(barPlot, NPlot.XAxisPosition.Bottom, NPlot.YAxisPosition.Left, True, True, Nothing, Nothing, -20.0, 200.0, 0)

            .XAxis1(0).TicksIndependentOfPhysicalExtent = True
            .XAxis1(0).TickTextNextToAxis = False

            ' Replaces the numeric x axis with text labels at positions 0, 1, and so on, matching
            ' the abscissa values set above.
            Dim labelAxis As New NPlot.Axes.LabelAxis(.XAxis1(0))
            For i As Integer = 0 To StatisticalNoiseLevelPercentage.Length - 1 Step 1
                labelAxis.AddLabel(Selverix.Devices.NoiseMeasurement.NoiseDoseDataset.GetStatisticalNoiseLevelText(i), i)
            Next i
            labelAxis.TicksBetweenText = True

            .XAxis1(0) = labelAxis

            ' The top axis mirrors the labelled one but has no tick text and no large ticks.
            .XAxis2(0) = .XAxis1(0).Clone
            .XAxis2(0).HideTickText = True
            .XAxis2(0).LargeTickSize = 0

            ' Marks the zero line from which bars for negative levels hang.
            Dim hl As New NPlot.HorizontalLine(0, Color.DarkGray)
            .Add(hl)

            .Refresh()
        End With
    End Sub

#End Region
#End Region

#End Region

#Region "Init"

    ''' <summary>
    ''' Empties every histogram bin and the total so percentiles start over.
    ''' </summary>
    Private Sub ClearStatisticalCounter()
        Array.Clear(SoundLevelCounter, 0, SoundLevelCounter.Length)
        SoundLevelCounterAll = 0
    End Sub

#End Region

#Region "Start"

    ''' <summary>
    ''' Because the datasets start empty, each tick exits until a useful reading arrives, and the
    ''' chart starts with all bars at zero.
    ''' </summary>
    Public Sub BeginRealTimeNoiseData(ByVal protocol As Protocol)
        ' Detached from the protocol it had, so starting again with another leaves none behind.
        RemoveHandlerFromProtocol()
        Me.Protocol = protocol
        Me.NewRealtimeSoundDataset = New SoundLevelDataset
        Me.LastValidSoundDataset = New SoundLevelDataset
        DrawChart(Array.CreateInstance(GetType(Double), StatisticalNoiseLevelPercentage.Length))
        AddHandlerToProtocol()
        RealtimeSoundGraphTimer.Start()
    End Sub

#End Region

#Region "Watching Realtime Data Timer"

    Private Protocol As Protocol
    Private NewRealtimeSoundDataset, LastValidSoundDataset As SoundLevelDataset

    ''' <summary>
    ''' Removes first, so calling this twice never subscribes the handler twice.
    ''' </summary>
    Private Sub AddHandlerToProtocol()
        RemoveHandlerFromProtocol()
        If Protocol Is Nothing Then Return
        AddHandler Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
    End Sub

    Private Sub RemoveHandlerFromProtocol()
        If Protocol Is Nothing Then Exit Sub
        RemoveHandler Protocol.ResponseNowSoundDataset, AddressOf Protocol_ResponseNowSoundData
    End Sub

    ''' <summary>
    ''' While the timer runs, keeps a clone of each useful reading as the newest one; a later
    ''' reading overwrites one that no tick has taken yet.
    ''' </summary>
    Private Sub Protocol_ResponseNowSoundData(ByVal sender As Object, ByVal e As Selverix.Communication.Responses.ResponseEventArgs)
        Dim soundDataset As SoundLevelDataset = DirectCast(DirectCast(e.Response, Responses.NowSoundDatasetResponse).NowSoundDataset.Clone, SoundLevelDataset)

        If (soundDataset.IsUseful AndAlso RealtimeSoundGraphTimer.Enabled) Then
            NewRealtimeSoundDataset = soundDataset
            ' Stamped with the local time of arrival.
            NewRealtimeSoundDataset.DateTime = Now()
        End If
    End Sub

    ''' <summary>
    ''' Counts at most one new reading per tick, then recomputes every percentile level and redraws.
    ''' </summary>
    Private Sub RealtimeSoundGraphTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles RealtimeSoundGraphTimer.Tick
        ' Nothing new has arrived since the last tick, because ToUseless below marks each reading
        ' once it is taken.
        If (NewRealtimeSoundDataset.IsUseful = False) Then Exit Sub

        ' A change of record kind, time weighting or frequency weighting clears the histogram; the
        ' first reading never clears it, because LastValidSoundDataset starts out not useful.
        If (LastValidSoundDataset.IsUseful) AndAlso _
            (
                (NewRealtimeSoundDataset.RecordKind <> LastValidSoundDataset.RecordKind) OrElse _
                (NewRealtimeSoundDataset.TimeWeight <> LastValidSoundDataset.TimeWeight) OrElse _
                (NewRealtimeSoundDataset.FrequencyWeight <> LastValidSoundDataset.FrequencyWeight) _
            ) Then

            LastValidSoundDataset = NewRealtimeSoundDataset
            ClearStatisticalCounter()

        End If

        LastValidSoundDataset = DirectCast(NewRealtimeSoundDataset.Clone, SoundLevelDataset)

        SoundLevelCounterAll += 1
        If (NewRealtimeSoundDataset.IsUnderload) Then
            SoundLevelCounter(UnderloadIndex) += 1
        ElseIf (NewRealtimeSoundDataset.IsOverload) Then
            SoundLevelCounter(OverloadIndex) += 1
        Else
            ' Maps the level to its bin; for example, 45.3 gives 453 - 100 + 1 = 354.
            SoundLevelCounter(CInt(NewRealtimeSoundDataset.Value.Value * 10) - MinValueX10 + MinValueIndex) += 1
        End If
        ' Marks the reading consumed so the next tick does not count it again.
        NewRealtimeSoundDataset.ToUseless()

        Dim levels(StatisticalNoiseLevelPercentage.Length - 1) As Double

        ' Walks the bins from overload downward and sums the counts until the sum reaches the
        ' needed share; m and counter carry across the fractions, so each larger fraction
        ' continues from where the previous one stopped.
        Dim counter As Integer = SoundLevelCounter(OverloadIndex)
        Dim m As Integer = OverloadIndex
        For i As Integer = 0 To StatisticalNoiseLevelPercentage.Length - 1 Step 1
            ' For example, with 20 readings 0.05 needs 1 and 0.5 needs 10. CInt rounds halves to
            ' even, so with 10 readings 0.05 gives 0.5, which becomes 0; that is met at once and
            ' reports the overload value.
            Dim needed As Integer = CInt(SoundLevelCounterAll * StatisticalNoiseLevelPercentage(i))
            Do
                If (counter >= needed) Then Exit Do
                m -= 1
                counter += SoundLevelCounter(m)
            Loop While (m <> UnderloadIndex)
            ' Converts the bin back to decibels, so m = 354 gives (353 + 100) / 10 = 45.3;
            ' overload shows as 300, and underload shows as -100, which DrawChart draws below
            ' zero.
            If (m = OverloadIndex) Then
                levels(i) = 300
            ElseIf (m = UnderloadIndex) Then
                levels(i) = -100
            Else
                levels(i) = (m - 1 + MinValueX10) / 10
            End If
        Next i
        DrawChart(levels)
    End Sub

#End Region
End Class
