Namespace Communication

    ''' <summary>
    ''' Command codes of the meter's wire protocol (see Protocol.vb).
    ''' </summary>
    Public Enum RequestCommand
        QueryDeviceInformation = &H1
        GetNdmInformation = &H1
        QueryInstantSoundData = &H2
        QueryMeterStatus = &H3
        SendKeyStatus = &H4
        SetQuietMode = &H5
        EraseMeter = &H6
        ReadSoundDatasets = &H10
        ReadNoiseDataset = &H11
        GetMeterConfig = &H20
        SetMeterConfig = &H21
        GetAlarmSetting = &H22
        SetAlarmSetting = &H23
        GetOffsetSettings = &H24
        SetOffsetSettings = &H25
        GetDateTime = &H26
        SetDateTime = &H27
        GetNoiseConfig = &H28
        SetNoiseConfig = &H29
    End Enum

    ''' <summary>
    ''' Report mode sent with SetQuietMode (the answer to every unsolicited report).
    ''' </summary>
    Public Enum QuietMode As Byte
        None = 0
    End Enum

End Namespace

Namespace Communication.Requests

    ''' <summary>
    ''' A request to the meter.
    ''' </summary>
    Public Class Request
        Inherits Selverix.Communication.Requests.Request

        ''' <summary>
        ''' Creates a request without payload.
        ''' </summary>
        Public Sub New(ByVal command As RequestCommand)
            MyBase.New(command)
        End Sub

        ''' <summary>
        ''' Creates a request carrying <paramref name="payload"/>.
        ''' </summary>
        Protected Sub New(ByVal command As RequestCommand, ByVal payload As Byte())
            MyBase.New(command, payload)
        End Sub

        ''' <summary>
        ''' Returns the bytes that <paramref name="write"/> writes with a BinaryWriter.
        ''' </summary>
        Protected Shared Function MakePayload(ByVal write As System.Action(Of System.IO.BinaryWriter)) As Byte()
            Using stream As New System.IO.MemoryStream
                Using writer As New System.IO.BinaryWriter(stream)
                    write(writer)
                    writer.Flush()
                    Return stream.ToArray()
                End Using
            End Using
        End Function

    End Class

    ''' <summary>
    ''' Sends the state of the meter keys: bit n of the Int16 = key n.
    ''' </summary>
    Public Class SendKeyStatusRequest
        Inherits Request

        Public Sub New(ByVal keyStatus As Byte())
            MyBase.New(RequestCommand.SendKeyStatus, New Byte() {keyStatus(0), keyStatus(1)})
        End Sub
    End Class

    ''' <summary>
    ''' Sets the meter's report mode.
    ''' </summary>
    Public Class SetQuietModeRequest
        Inherits Request

        Public Sub New(ByVal mode As QuietMode)
            MyBase.New(RequestCommand.SetQuietMode, New Byte() {CByte(mode)})
        End Sub
    End Class

    ''' <summary>
    ''' Reads <c>count</c> stored sound datasets from <c>index</c>.
    ''' </summary>
    Public Class ReadSoundDatasetRequest
        Inherits Request
        Implements Selverix.Communication.Requests.IDatasetsRequest

        Private ReadOnly privateIndex As Integer
        Private ReadOnly privateCount As Integer

        Public Sub New(ByVal index As Integer, ByVal count As Integer)
            MyBase.New(RequestCommand.ReadSoundDatasets, MakePayload(Sub(w)
                                                                         w.Write(index)
                                                                         w.Write(count)
                                                                     End Sub))
            privateIndex = index
            privateCount = count
        End Sub

        Public ReadOnly Property Index() As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Index
            Get
                Return privateIndex
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Count
            Get
                Return privateCount
            End Get
        End Property

        ''' <summary>
        ''' The reply starts with the Int32 index asked for.
        ''' </summary>
        Public Function IsAnsweredBy(ByVal response As Selverix.Communication.Responses.Response) As Boolean Implements Selverix.Communication.Requests.IDatasetsRequest.IsAnsweredBy
            Return response.Command = Command AndAlso response.Payload.Length >= 4 _
                AndAlso BitConverter.ToInt32(response.Payload, 0) = privateIndex
        End Function
    End Class

    ''' <summary>
    ''' Reads the stored noise-dose dataset at <c>index</c>.
    ''' </summary>
    Public Class ReadNoiseDatasetRequest
        Inherits Request
        Implements Selverix.Communication.Requests.IDatasetsRequest

        Private ReadOnly privateIndex As Short

        Public Sub New(ByVal index As Short)
            MyBase.New(RequestCommand.ReadNoiseDataset, BitConverter.GetBytes(index))
            privateIndex = index
        End Sub

        Public ReadOnly Property Index() As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Index
            Get
                Return privateIndex
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements Selverix.Communication.Requests.IDatasetsRequest.Count
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' The reply starts with the Int16 index asked for.
        ''' </summary>
        Public Function IsAnsweredBy(ByVal response As Selverix.Communication.Responses.Response) As Boolean Implements Selverix.Communication.Requests.IDatasetsRequest.IsAnsweredBy
            Return response.Command = Command AndAlso response.Payload.Length >= 2 _
                AndAlso BitConverter.ToInt16(response.Payload, 0) = privateIndex
        End Function
    End Class

    ''' <summary>
    ''' Writes the alarm levels.
    ''' </summary>
    Public Class SetAlarmSettingRequest
        Inherits Request

        Public Sub New(ByVal alarm As Alarm)
            MyBase.New(RequestCommand.SetAlarmSetting, MakePayload(Sub(w) alarm.Write(w)))
        End Sub
    End Class

    ''' <summary>
    ''' Writes the 3 × 3 offsets [range, weight], row-major.
    ''' </summary>
    Public Class SetOffsetSettingRequest
        Inherits Request

        Public Sub New(ByVal offsets As Double(,))
            MyBase.New(RequestCommand.SetOffsetSettings, MakePayload(Sub(w)
                                                                         For range As Integer = 0 To 2
                                                                             For weight As Integer = 0 To 2
                                                                                 w.Write(offsets(range, weight))
                                                                             Next
                                                                         Next
                                                                     End Sub))
        End Sub
    End Class

    ''' <summary>
    ''' Sets the meter clock.
    ''' </summary>
    Public Class SetDateTimeRequest
        Inherits Request

        Public Sub New(ByVal dateTime As Date)
            MyBase.New(RequestCommand.SetDateTime, MakePayload(Sub(w) BinaryRecord.WriteDate(w, dateTime)))
        End Sub
    End Class

    ''' <summary>
    ''' Writes the meter configuration.
    ''' </summary>
    Public Class SetMeterConfigRequest
        Inherits Request

        Public Sub New(ByVal config As Meter.Configuration)
            MyBase.New(RequestCommand.SetMeterConfig, MakePayload(Sub(w) Meter.Configuration.Write(config, w)))
        End Sub
    End Class

    ''' <summary>
    ''' Writes the seven noise-dose configurations (rules OSHA … User in order).
    ''' </summary>
    Public Class SetNoiseConfigRequest
        Inherits Request

        Public Sub New(ByVal configs As NoiseMeasurement.Configuration())
            MyBase.New(RequestCommand.SetNoiseConfig, MakePayload(Sub(w)
                                                                      For Each config As NoiseMeasurement.Configuration In configs
                                                                          NoiseMeasurement.Configuration.Write(config, w)
                                                                      Next
                                                                  End Sub))
        End Sub
    End Class

End Namespace
