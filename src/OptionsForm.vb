' Holds the options form's controls and working state, plus fixed lists of labeled choices for the
' dose setup, each pairing the text a user sees with the value it stands for. Fields keep earlier
' alarm, offset and meter configuration values, and the offsets have a second array beside the
' earlier one.
Imports System.IO.Ports
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Threading
Imports Mithras.Controls

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class OptionsForm
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declared WithEvents so that methods with a Handles clause can respond to these controls'
    ''' events.
    ''' </summary>
    Friend WithEvents AutoPlaySpecificDateRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AutoPlayEveryDayRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DoseMeasureRangeLabel As System.Windows.Forms.Label
    Friend WithEvents DoseMeasureRangeComboBox As System.Windows.Forms.ComboBox

#Region "Private Variable"
    Private IsExitingApp As Boolean

    Private MeterSetupStep As MeterSetup

    'Alarm
    Private OldAlarm As Alarm

    'Offset
    Private OldOffset(,) As Double
    ''' <summary>
    ''' Two-dimensional array of Double, declared the same way as OldOffset; neither is sized here,
    ''' so both stay Nothing until an array is assigned.
    ''' </summary>
    Private NowOffset(,) As Double


    ''' <summary>
    ''' Date and time changes are tracked by separate flags, each False until set.
    ''' </summary>
    Private _IsMeterDateChanged As Boolean
    Private _IsMeterTimeChanged As Boolean

    ' Dose Setup
    ' ==========================================================================================
    Private Shared ReadOnly DoseFrequencyWeightPeakItem As ComboBoxItem() = New ComboBoxItem() {New ComboBoxItem("C", SoundMeasurement.FrequencyWeight.C), _
                                                                         New ComboBoxItem("Z", SoundMeasurement.FrequencyWeight.Z)}
    ''' <summary>
    ''' Each item's value is a count of minutes, so "1 hours" carries 60 and "24 hours" carries
    ''' 1440. Being Shared ReadOnly, one array serves every form instance and the field can't be
    ''' reassigned, though its items still could be.
    ''' </summary>
    Private Shared ReadOnly DoseSpecificDurationItem As ComboBoxItem() = New ComboBoxItem() {New ComboBoxItem("5 minutes", 5), _
                                                                             New ComboBoxItem("10 minutes", 10), _
                                                                             New ComboBoxItem("15 minutes", 15), _
                                                                             New ComboBoxItem("30 minutes", 30), _
                                                                             New ComboBoxItem("1 hours", 60), _
                                                                             New ComboBoxItem("2 hours", 120), _
                                                                             New ComboBoxItem("4 hours", 240), _
                                                                             New ComboBoxItem("8 hours", 480), _
                                                                             New ComboBoxItem("10 hours", 600), _
                                                                             New ComboBoxItem("12 hours", 720), _
                                                                             New ComboBoxItem("24 hours", 1440)}
    ''' <summary>
    ''' Each value equals the dB figure in its text, from 3 through 6.
    ''' </summary>
    Private Shared ReadOnly DoseExchangeRateItem As ComboBoxItem() = New ComboBoxItem() {New ComboBoxItem("3 dB", 3), _
                                                                         New ComboBoxItem("4 dB", 4), _
                                                                         New ComboBoxItem("5 dB", 5), _
                                                                         New ComboBoxItem("6 dB", 6)}

    ' old configuration
    ' ==========================================================================================
    Private OldMeterConfiguration As Meter.Configuration 'store the old configuration if there is changed on meter setting
#End Region
End Class
