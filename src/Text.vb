''' <summary>
''' The texts this program shows for the meter and its measurements (plain English).
''' </summary>
Public Class Text

#Region "Titles"
    Public Const DownloadSoundDatasets As String = "Download Sound Datasets"
    Public Const DownloadNoiseDatasets As String = "Download Noise Dose Datasets"
    Public Const SoundDataFormTitle As String = "Sound Datasets"
    Public Const NoiseDataFormTitle As String = "Noise Dose Datasets"
    Public Const OpenSoundDatasetsFile As String = "Open Sound Datasets File"
    Public Const SaveSoundDatasetsFile As String = "Save Sound Datasets File"
    Public Const OpenNoiseDatasetsFile As String = "Open Noise Dose Datasets File"
    Public Const SaveNoiseDatasetsFile As String = "Save Noise Dose Datasets File"
    Public Const ImportNoiseUserInformation As String = "Import User Information"
    Public Const ImportNoiseConfig As String = "Import Noise Dose Setup"
    Public Const ExportNoiseConfig As String = "Export Noise Dose Setup"
    Public Const MeterMemory As String = "Meter Memory"
    Public Const SoundLogsGraph As String = "Sound Level Graph"
#End Region

#Region "List columns"
    Public Const SoundLevel As String = "Sound Level (dB)"
    Public Const Mode As String = "Mode"
    Public Const TimeWeight As String = "Time Weighting"
    Public Const FrequencyWeight As String = "Frequency Weighting"
    Public Const StartTime As String = "Start Time"
    Public Const EndTime As String = "End Time"
    Public Const StartReason As String = "Start Reason"
    Public Const EndReason As String = "End Reason"
#End Region

#Region "Messages"
    Public Const GetLeqSel_NoValidDataFound As String = "No valid reading lies in the chosen period."
    Public Const GetLeqSel_OnlyOneDataFound As String = "Only one valid reading lies in the chosen period; Leq and SEL need at least two."
#End Region

#Region "File dialog filters"
    ''' <summary>
    ''' Each filter is made of description|pattern pairs, as file dialogs expect, so every filter
    ''' needs an odd number of pipes; the first pair is the one selected at first.
    ''' </summary>
    Public Const SoundDatasetsFilter As String = "Sound datasets (*.txt)|*.txt|All files|*.*"
    Public Const NoiseDatasetsFilter As String = "Noise dose datasets (*.ndd)|*.ndd|All files|*.*"
    Public Const NoiseConfigFilter As String = "Noise dose setup (*.nds)|*.nds|All files|*.*"
#End Region

#Region "Names of the measurement values"
    ''' <summary>Indexed by RecordKind.</summary>
    Public Shared ReadOnly RecordKindTexts As String() = {"Real Time", "Max", "Min", "Peak"}
    ''' <summary>Indexed by TimeWeight.</summary>
    Public Shared ReadOnly TimeWeightTexts As String() = {"Fast", "Slow", "Impulse", "Peak"}
    ''' <summary>Indexed by FrequencyWeight.</summary>
    Public Shared ReadOnly FrequencyWeightTexts As String() = {"A", "C", "Z"}
    ''' <summary>Indexed by MeasureRange.</summary>
    Public Shared ReadOnly MeasureRangeTexts As String() = {"30 - 100 dB", "40 - 130 dB", "60 - 130 dB"}
    ''' <summary>Indexed by NoiseMeasurement.StartReason.</summary>
    Public Shared ReadOnly StartReasonTexts As String() = {"Key", "Auto play", "PC"}
    ''' <summary>Indexed by NoiseMeasurement.StopReason.</summary>
    Public Shared ReadOnly StopReasonTexts As String() = {"Key", "Running time reached", "Battery low", "Memory full", "PC"}
    ''' <summary>Indexed by NoiseMeasurement.Rule.</summary>
    Public Shared ReadOnly RuleTexts As String() = {"OSHA", "MSHA", "DOD", "ACGIH", "ISO 1999:2005", "ISO 1999:1990", "User"}
    ''' <summary>The statistical levels in the order of NoiseDoseDataset.Ln.</summary>
    Public Shared ReadOnly StatisticalNoiseLevelTexts As String() = {"L5", "L10", "L50", "L90", "L95"}
#End Region

#Region "Noise dose report"
    Public Const ReportTitle As String = "Noise Dose Report"
    Public Const ReportUser As String = "User Information"
    Public Const ReportDevice As String = "Device"
    Public Const ReportRun As String = "Measurement"
    Public Const ReportSetup As String = "Setup"
    Public Const ReportResults As String = "Results"
    ''' <summary>UserInformation's fields in order.</summary>
    Public Shared ReadOnly ReportUserFields As String() = {"Company", "Wearer", "Location", "Department", "Job function", "Payroll number", "ID number", "Note"}
    Public Const MeterSerial As String = "Meter serial number"
    Public Const MicrophoneSerial As String = "Microphone serial number"
    Public Const DoseSerial As String = "Dosimeter serial number"
    Public Const DeviceClass As String = "Device class"
    Public Const RunTime As String = "Run time"
    Public Const Rule As String = "Rule"
    Public Const ExchangeRate As String = "Exchange rate"
    Public Const MeasureRange As String = "Range"
    Public Const FrequencyWeightSPL As String = "Frequency weighting (SPL)"
    Public Const FrequencyWeightPeak As String = "Frequency weighting (Peak)"
    Public Const ThresholdLevel As String = "Threshold level"
    Public Const CriterionLevel As String = "Criterion level"
    Public Const RunningTime As String = "Running time"
    Public Const StandardRunningTime As String = "Standard (8 h)"
    Public Const SPLMin As String = "SPL min"
    Public Const SPLMax As String = "SPL max"
    Public Const PeakMax As String = "Peak max"
    Public Const Dose As String = "Dose"
    Public Const ProjectedDose As String = "Projected dose (8 h)"
    Public Const ExposureTime As String = "Exposure time"
    Public Const LEQ As String = "LEQ"
    Public Const SEL As String = "SEL"
    Public Const LEP As String = "LEP,d"
    Public Const TWA As String = "TWA"
    Public Const LAVG As String = "LAVG"
#End Region

End Class
