Namespace NoiseMeasurement

    ''' <summary>
    ''' Which settings and results of a noise-dose preset the user may change (True = editable).
    ''' </summary>
    Public Class ConfigEditState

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
            ' Each argument is stored in the hidden backing field of the matching read-only
            ' auto-property below, so a ConfigEditState cannot change after construction. The two
            ' duration arguments have no field here.
            _Range = range
            _FrequencyWeightSPL = frequencyWeightSPL
            _TimeWeight = timeWeight
            _ExchangeRate = exchangeRate
            _FrequencyWeightPeak = frequencyWeightPeak
            _ThresholdLevel = thresholdLevel
            _CriterionLevel = criterionLevel
            ' The ten result flags run from here to _LAVG. They follow the same order as the
            ' *Selected arguments of NoiseMeasurement.Configuration and the ten Booleans its Read
            ' and Write handle.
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

        ''' <summary>
        ''' Each property has only a getter, so a different set of editable fields needs a new
        ''' instance. A True value means the dialog lets the user change that setting.
        ''' </summary>
        Public ReadOnly Property Range As Boolean
        Public ReadOnly Property FrequencyWeightSPL As Boolean
        Public ReadOnly Property TimeWeight As Boolean
        Public ReadOnly Property ExchangeRate As Boolean
        Public ReadOnly Property FrequencyWeightPeak As Boolean
        Public ReadOnly Property ThresholdLevel As Boolean
        Public ReadOnly Property CriterionLevel As Boolean
        ''' <summary>
        ''' SPLMin through LAVG mark which result checkboxes are editable. They match
        ''' Configuration's SPLMinSelected through LAVGSelected one for one.
        ''' </summary>
        Public ReadOnly Property SPLMin As Boolean
        Public ReadOnly Property SPLMax As Boolean
        Public ReadOnly Property PeakMax As Boolean
        Public ReadOnly Property Dose As Boolean
        Public ReadOnly Property Ln As Boolean
        Public ReadOnly Property LEQ As Boolean
        Public ReadOnly Property SEL As Boolean
        Public ReadOnly Property LEP As Boolean
        Public ReadOnly Property TWA As Boolean
        Public ReadOnly Property LAVG As Boolean

    End Class

End Namespace
