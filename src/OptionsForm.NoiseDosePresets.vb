' Holds the noise dose presets for the options form: seven fixed Configuration objects, one per
' rule, and one ConfigEditState of flags for each, gathered into arrays that share one index
' order. Two further seven-slot Configuration arrays start with every slot Nothing. Field
' initializers run before the constructor calls InitializeComponent, so every preset exists before
' the form's controls are built.
Imports Selverix.Devices.SoundMeasurement
Imports Selverix.Devices.NoiseMeasurement

Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    Private _Status As MyStatus = MyStatus.Initialize

    'Noise dose configuration
    Private OshaNoiseDoseConfiguration As New Configuration(5, Rule.OSHA, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, New SoundLevel(80.0), New SoundLevel(90.0), False, 28800, True, True, True, True, True, True, False, False, True, True)
    ''' <summary>
    ''' MSHA matches OSHA argument for argument except for the rule.
    ''' </summary>
    Private MshaNoiseDoseConfiguration As New Configuration(5, Rule.MSHA, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, New SoundLevel(80.0), New SoundLevel(90.0), False, 28800, True, True, True, True, True, True, False, False, True, True)
    ''' <summary>
    ''' DoD differs from OSHA only in its first argument, 4 instead of 5, and its second SoundLevel,
    ''' 85 instead of 90.
    ''' </summary>
    Private DodNoiseDoseConfiguration As New Configuration(4, Rule.DOD, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, New SoundLevel(80.0), New SoundLevel(85.0), False, 28800, True, True, True, True, True, True, False, False, True, True)
    ''' <summary>
    ''' ACGIH matches DoD except for a first argument of 3 and a last flag of False.
    ''' </summary>
    Private AcgihNoiseDoseConfiguration As New Configuration(3, Rule.ACGIH, MeasureRange.High, TimeWeight.Slow, FrequencyWeight.A, FrequencyWeight.Z, New SoundLevel(80.0), New SoundLevel(85.0), False, 28800, True, True, True, True, True, True, False, False, True, False)
    ''' <summary>
    ''' Both ISO presets switch to Fast time weighting, C as the second frequency weighting and a
    ''' first SoundLevel of 70, and differ from each other only in the rule.
    ''' </summary>
    Private ISO1999_2005NoiseDoseConfiguration As New Configuration(3, Rule.ISO1999_2005, MeasureRange.High, TimeWeight.Fast, FrequencyWeight.A, FrequencyWeight.C, New SoundLevel(70.0), New SoundLevel(90.0), False, 28800, True, True, True, True, True, True, False, False, True, False)
    Private ISO1999_1990NoiseDoseConfiguration As New Configuration(3, Rule.ISO1999_1990, MeasureRange.High, TimeWeight.Fast, FrequencyWeight.A, FrequencyWeight.C, New SoundLevel(70.0), New SoundLevel(90.0), False, 28800, True, True, True, True, True, True, False, False, True, False)
    ''' <summary>
    ''' User copies the ISO values but sets the seventeenth, eighteenth and twentieth arguments to
    ''' True.
    ''' </summary>
    Private UserNoiseDoseConfiguration As New Configuration(3, Rule.User, MeasureRange.High, TimeWeight.Fast, FrequencyWeight.A, FrequencyWeight.C, New SoundLevel(70.0), New SoundLevel(90.0), False, 28800, True, True, True, True, True, True, True, True, True, True)


    ''' <summary>
    ''' The order here (OSHA, MSHA, DoD, ACGIH, ISO 1999:2005, ISO 1999:1990, User) is the index
    ''' shared by all four arrays. The array must stay below the fields it lists, because field
    ''' initializers run in declaration order and moving it higher would fill it with Nothing.
    ''' </summary>
    Private DefaultNoiseDoseConfiguration() As Configuration = {OshaNoiseDoseConfiguration, MshaNoiseDoseConfiguration, DodNoiseDoseConfiguration, AcgihNoiseDoseConfiguration, ISO1999_2005NoiseDoseConfiguration, ISO1999_1990NoiseDoseConfiguration, UserNoiseDoseConfiguration}

    'Noise dose configuration edit state
    Private OshaNoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, False, True)
    ''' <summary>
    ''' MSHA and DoD reuse OSHA's flags, which set only the fifteenth, sixteenth and nineteenth to
    ''' True.
    ''' </summary>
    Private MshaNoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, False, True)
    Private DodNoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, False, True)
    ''' <summary>
    ''' ACGIH and both ISO rows also set the eighteenth flag to True.
    ''' </summary>
    Private AcgihNoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, True, True)
    Private ISO1999_2005NoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, True, True)
    Private ISO1999_1990NoiseDoseConfigEditState As New ConfigEditState(False, False, False, False, False, False, False, False, False, False, False, False, False, False, True, True, False, True, True)
    ''' <summary>
    ''' Only the User row sets any of the first eight flags, and it sets all of them, while the
    ''' ninth through twelfth stay False.
    ''' </summary>
    Private UserNoiseDoseConfigEditState As New ConfigEditState(True, True, True, True, True, True, True, True, False, False, False, False, True, True, True, True, True, True, True)

    ''' <summary>
    ''' Index 6 here is the User edit state, matching index 6 of DefaultNoiseDoseConfiguration.
    ''' </summary>
    Private NoiseDoseConfigEditState() As ConfigEditState = {OshaNoiseDoseConfigEditState, MshaNoiseDoseConfigEditState, DodNoiseDoseConfigEditState, AcgihNoiseDoseConfigEditState, ISO1999_2005NoiseDoseConfigEditState, ISO1999_1990NoiseDoseConfigEditState, UserNoiseDoseConfigEditState}

    ''' <summary>
    ''' An upper bound of 6 gives seven slots, one per preset, each Nothing until assigned.
    ''' </summary>
    Private OldNoiseDoseConfiguration(6) As Configuration

    ''' <summary>
    ''' Also seven slots, each Nothing until assigned.
    ''' </summary>
    Private NoiseDoseConfiguration(6) As Configuration

    ''' <summary>
    ''' By the time this body runs, all preset fields above are already initialized.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False no managed components are touched, and components is Nothing
            ' if the designer created none.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally so base disposal still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
