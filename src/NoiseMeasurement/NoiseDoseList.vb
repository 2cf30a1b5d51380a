Namespace NoiseMeasurement

    ''' <summary>
    ''' The noise-dose datasets of one meter (or file) with that meter's configuration.
    ''' </summary>
    Public Class NoiseDoseList
        Inherits List(Of NoiseDoseDataset)

        ''' <summary>The meter's configuration (serial numbers for the report).</summary>
        Public Property MeterConfig As Meter.Configuration

    End Class

End Namespace
