Namespace Communication.Responses

    ''' <summary>
    ''' A now-dataset: the reply to QueryInstantSoundData or the unsolicited report 0x70.
    ''' </summary>
    Public Class NowSoundDatasetResponse
        Inherits Selverix.Communication.Responses.Response

        Public Sub New(ByVal command As Integer, ByVal payload As Byte(), ByVal dataset As SoundMeasurement.SoundLevelDataset)
            MyBase.New(command, payload, dataset)
        End Sub

        ''' <summary>
        ''' The live reading.
        ''' </summary>
        Public ReadOnly Property NowSoundDataset() As SoundMeasurement.SoundLevelDataset
            Get
                Return CType(ParsedData, SoundMeasurement.SoundLevelDataset)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The reply to QueryDeviceInformation.
    ''' </summary>
    Public Class DeviceInformationResponse
        Inherits Selverix.Communication.Responses.Response
        Implements IDisposable

        Public Sub New(ByVal command As Integer, ByVal payload As Byte(), ByVal information As DeviceInformation)
            MyBase.New(command, payload, information)
        End Sub

        ''' <summary>
        ''' The device information (kept after Dispose: every subscriber gets the same response).
        ''' </summary>
        Public ReadOnly Property DeviceInformation() As DeviceInformation
            Get
                Return CType(ParsedData, DeviceInformation)
            End Get
        End Property

        ''' <summary>
        ''' Holds no resources; present for the callers that release the response.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    ''' <summary>
    ''' The reply to GetMeterConfig.
    ''' </summary>
    Public Class MeterConfigResponse
        Inherits Selverix.Communication.Responses.Response

        Public Sub New(ByVal command As Integer, ByVal payload As Byte(), ByVal config As Meter.Configuration)
            MyBase.New(command, payload, config)
        End Sub

        ''' <summary>
        ''' The meter configuration.
        ''' </summary>
        Public ReadOnly Property MeterConfig() As Meter.Configuration
            Get
                Return CType(ParsedData, Meter.Configuration)
            End Get
        End Property
    End Class

End Namespace
