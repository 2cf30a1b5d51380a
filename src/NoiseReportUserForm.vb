''' <summary>
''' Asks for the information about the wearer printed on the noise-dose report. The caller
''' fills the text boxes and reads them back after OK.
''' </summary>
Public Class NoiseReportUserForm

End Class
