Partial Class OptionsForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents DoseRuleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseSetupGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DoseSpecificDurationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseLavgCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseTwaCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseLepCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseSelCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseLeqCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseLnCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseDoseCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DosePeakMaxCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseSplMaxCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseSplMinCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents DoseFrequencyWeightPeakComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseCriterionNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DoseThresholdNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DoseExchangeRateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseTimeWeightComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseFrequencyWeightSplComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DoseCriterionLabel As System.Windows.Forms.Label
    Friend WithEvents DoseThresholdLabel As System.Windows.Forms.Label
    Friend WithEvents DoseFrequencyWeightPeakLabel As System.Windows.Forms.Label
    Friend WithEvents DoseExchangeRateLabel As System.Windows.Forms.Label
    Friend WithEvents DoseTimeWeightLabel As System.Windows.Forms.Label
    Friend WithEvents DoseFrequencyWeightSplLabel As System.Windows.Forms.Label
    Friend WithEvents DateTimeTimer As System.Windows.Forms.Timer
    Friend WithEvents MeterAutoLoggingCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents AutoPlayGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AutoPlayStartTimeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents AutoPlayTimeDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents AutoPlayRuleComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MeterAutoLoggingGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MeterAutoRecordIntervalDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents AutoPlayCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MeterTimeDateTimePicker As Mithras.Controls.DateTimePickerUser
    Friend WithEvents MeterDateDateTimePicker As Mithras.Controls.DateTimePickerUser
    Friend WithEvents AutoPlaySpecificDateDateTimePicker As Mithras.Controls.DateTimePickerUser
    Friend WithEvents AlarmGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents PeakAlarmNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PeakAlarmLabel As System.Windows.Forms.Label
    Friend WithEvents DoseRunDurationGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents DoseSpecificDurationRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DoseStandardDurationRadioButton As System.Windows.Forms.RadioButton

End Class
