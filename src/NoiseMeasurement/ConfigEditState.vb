Namespace NoiseMeasurement

    ''' <summary>
    ''' Which settings and results of a noise-dose preset the user may change (True = editable).
    ''' </summary>
    Public Class ConfigEditState
        Private ReadOnly _Range As Boolean
        Private ReadOnly _FrequencyWeightSPL As Boolean
        Private ReadOnly _TimeWeight As Boolean
        Private ReadOnly _ExchangeRate As Boolean
        Private ReadOnly _FrequencyWeightPeak As Boolean
        Private ReadOnly _ThresholdLevel As Boolean
        Private ReadOnly _CriterionLevel As Boolean
        Private ReadOnly _SPLMin As Boolean
        Private ReadOnly _SPLMax As Boolean
        Private ReadOnly _PeakMax As Boolean
        Private ReadOnly _Dose As Boolean
        Private ReadOnly _Ln As Boolean
        Private ReadOnly _LEQ As Boolean
        Private ReadOnly _SEL As Boolean
        Private ReadOnly _LEP As Boolean
        Private ReadOnly _TWA As Boolean
        Private ReadOnly _LAVG As Boolean

        ''' <summary>
        ''' The arguments follow the dialog: the seven settings, the duration choice, the ten results
        ''' (SPLMin … LAVG), the running time. The dialog leaves its duration controls always
        ''' editable, so the two duration arguments are not kept.
        ''' </summary>
        Public Sub New(ByVal range As Boolean,
                       ByVal frequencyWeightSPL As Boolean,
                       ByVal timeWeight As Boolean,
                       ByVal exchangeRate As Boolean,
                       ByVal frequencyWeightPeak As Boolean,
                       ByVal thresholdLevel As Boolean,
                       ByVal criterionLevel As Boolean,
                       ByVal specificRunningTime As Boolean,
                       ByVal splMin As Boolean,
                       ByVal splMax As Boolean,
                       ByVal peakMax As Boolean,
                       ByVal dose As Boolean,
                       ByVal ln As Boolean,
                       ByVal leq As Boolean,
                       ByVal sel As Boolean,
                       ByVal lep As Boolean,
                       ByVal twa As Boolean,
                       ByVal lavg As Boolean,
                       ByVal runningTime As Boolean)
            _Range = range
            _FrequencyWeightSPL = frequencyWeightSPL
            _TimeWeight = timeWeight
            _ExchangeRate = exchangeRate
            _FrequencyWeightPeak = frequencyWeightPeak
            _ThresholdLevel = thresholdLevel
            _CriterionLevel = criterionLevel
            _SPLMin = splMin
            _SPLMax = splMax
            _PeakMax = peakMax
            _Dose = dose
            _Ln = ln
            _LEQ = leq
            _SEL = sel
            _LEP = lep
            _TWA = twa
            _LAVG = lavg
        End Sub

        Public ReadOnly Property Range As Boolean
            Get
                Return _Range
            End Get
        End Property

        Public ReadOnly Property FrequencyWeightSPL As Boolean
            Get
                Return _FrequencyWeightSPL
            End Get
        End Property

        Public ReadOnly Property TimeWeight As Boolean
            Get
                Return _TimeWeight
            End Get
        End Property

        Public ReadOnly Property ExchangeRate As Boolean
            Get
                Return _ExchangeRate
            End Get
        End Property

        Public ReadOnly Property FrequencyWeightPeak As Boolean
            Get
                Return _FrequencyWeightPeak
            End Get
        End Property

        Public ReadOnly Property ThresholdLevel As Boolean
            Get
                Return _ThresholdLevel
            End Get
        End Property

        Public ReadOnly Property CriterionLevel As Boolean
            Get
                Return _CriterionLevel
            End Get
        End Property

        Public ReadOnly Property SPLMin As Boolean
            Get
                Return _SPLMin
            End Get
        End Property

        Public ReadOnly Property SPLMax As Boolean
            Get
                Return _SPLMax
            End Get
        End Property

        Public ReadOnly Property PeakMax As Boolean
            Get
                Return _PeakMax
            End Get
        End Property

        Public ReadOnly Property Dose As Boolean
            Get
                Return _Dose
            End Get
        End Property

        Public ReadOnly Property Ln As Boolean
            Get
                Return _Ln
            End Get
        End Property

        Public ReadOnly Property LEQ As Boolean
            Get
                Return _LEQ
            End Get
        End Property

        Public ReadOnly Property SEL As Boolean
            Get
                Return _SEL
            End Get
        End Property

        Public ReadOnly Property LEP As Boolean
            Get
                Return _LEP
            End Get
        End Property

        Public ReadOnly Property TWA As Boolean
            Get
                Return _TWA
            End Get
        End Property

        Public ReadOnly Property LAVG As Boolean
            Get
                Return _LAVG
            End Get
        End Property

    End Class

End Namespace
