' Wire protocol of the meter (the PC's side). Little-endian, as System.IO.BinaryWriter writes.
'
' Frame:  STX 0x02 | CMD (1 byte) | LEN (UInt16, payload length <= 8192) | PAYLOAD | SUM | ETX 0x03
'         SUM = (CMD + both LEN bytes + every payload byte) And &HFF. A receiver scans for STX and
'         drops a frame with a wrong SUM or ETX (re-scanning from the byte after that STX).
' The PC sends requests; the meter answers each with one frame of the same CMD (empty payload for
' an acknowledgement), or with 0x7F [the unknown command byte]. While the PC has sent nothing for
' 2 s the meter reports 0x70 (now dataset) and 0x71 (display data) once a second; the PC answers
' each report with SetQuietMode None.
'
'   code  request                    request payload           reply payload
'   0x01  QueryDeviceInformation     -                         DeviceInformation
'   0x02  QueryInstantSoundData      -                         SoundDataset
'   0x03  QueryMeterStatus           -                         DisplayData (32 bytes)
'   0x04  SendKeyStatus              Int16 key bits            -
'   0x05  SetQuietMode               Byte QuietMode            -
'   0x06  EraseMeter                 -                         -
'   0x10  ReadSoundDatasets          Int32 index, Int32 count  Int32 index, Int32 count, count x SoundDataset
'   0x11  ReadNoiseDataset           Int16 index               Int16 index, NoiseDoseDataset (0x7F if out of range)
'   0x20/0x21  Get/SetMeterConfig    (set: MeterConfiguration) (get: MeterConfiguration)
'   0x22/0x23  Get/SetAlarmSetting   (set: Alarm)              (get: Alarm = Level SPL, Level Peak)
'   0x24/0x25  Get/SetOffsetSettings (set: Offsets)            (get: 9 x Double [range, weight] row-major)
'   0x26/0x27  Get/SetDateTime       (set: Date)               (get: Date)
'   0x28/0x29  Get/SetNoiseConfig    (set: 7 x NoiseConfig)    (get: 7 x NoiseConfiguration, OSHA ... User)
'
' Records: Level = Double dB (+Inf over range, -Inf under range, NaN no value); Date = Int16 year,
' Byte month, day, hour, minute, second; SoundDataset = Level, Byte range, kind, time weight,
' frequency weight, Date (19 bytes); DeviceInformation = Boolean SLMEnabled, NDMEnabled, Int32
' SlmCount, SlmCapacity, NdmCount, NdmCapacity. The other records are read and written by the
' model classes (Meter.Configuration, Alarm, NoiseMeasurement.Configuration, NoiseDoseDataset).

Imports Selverix.Communication.Responses

Namespace Communication

    ''' <summary>
    ''' The meter's protocol: decodes each reply or report and raises its event (on the reader thread).
    ''' </summary>
    Public Class Protocol
        Inherits Selverix.Communication.Protocol

        Private Const ReportNowSoundDatasetCode As Integer = &H70
        Private Const ReportDisplayDataCode As Integer = &H71
        Private Const DisplayDataLength As Integer = 32

#Region "Events"

        ''' <summary>Unsolicited now-dataset report (ResponseData: SoundLevelDataset).</summary>
        Public Event ReportNowSoundDataset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Unsolicited display report (ResponseData: Byte() 32).</summary>
        Public Event ReportDisplayData(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to QueryInstantSoundData (ResponseData: SoundLevelDataset).</summary>
        Public Event ResponseNowSoundDataset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to QueryMeterStatus (ResponseData: Byte() 32).</summary>
        Public Event ResponseMeterStatus(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to EraseMeter.</summary>
        Public Event ResponseEraseMeterData(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to ReadSoundDatasets (ResponseData: List(Of SoundLevelDataset)).</summary>
        Public Event ResponseReadSoundDatasets(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to ReadNoiseDataset (ResponseData: NoiseDoseDataset).</summary>
        Public Event ResponseReadNoiseDataset(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to GetMeterConfig (ResponseData: Meter.Configuration).</summary>
        Public Event ResponseGetMeterConfig(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to SetMeterConfig.</summary>
        Public Event ResponseSetMeterConfig(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to GetAlarmSetting (ResponseData: Alarm).</summary>
        Public Event ResponseGetAlarmSetting(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to SetAlarmSetting.</summary>
        Public Event ResponseSetAlarmSetting(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to GetOffsetSettings (ResponseData: Double(2, 2)).</summary>
        Public Event ResponseGetOffsetSettings(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to SetOffsetSettings.</summary>
        Public Event ResponseSetOffsetSettings(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to GetDateTime (ResponseData: Date).</summary>
        Public Event ResponseGetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to SetDateTime.</summary>
        Public Event ResponseSetDateTime(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to GetNoiseConfig (ResponseData: NoiseMeasurement.Configuration(6), index = Rule).</summary>
        Public Event ResponseGetNoiseConfig(ByVal sender As Object, ByVal e As ResponseEventArgs)
        ''' <summary>Reply to SetNoiseConfig.</summary>
        Public Event ResponseSetNoiseConfig(ByVal sender As Object, ByVal e As ResponseEventArgs)

#End Region

        ''' <summary>
        ''' Decodes a reply or report and raises its event.
        ''' </summary>
        Protected Overrides Sub ProcessResponse(ByVal command As Integer, ByVal payload As Byte())
            Using r As New System.IO.BinaryReader(New System.IO.MemoryStream(payload, False))
                Select Case command
                    Case RequestCommand.QueryDeviceInformation
                        OnResponseDeviceInformation(New ResponseEventArgs(New Responses.DeviceInformationResponse(command, payload, DeviceInformation.Read(r))))
                    Case RequestCommand.QueryInstantSoundData
                        RaiseEvent ResponseNowSoundDataset(Me, New ResponseEventArgs(New Responses.NowSoundDatasetResponse(command, payload, SoundMeasurement.SoundLevelDataset.Read(r))))
                    Case ReportNowSoundDatasetCode
                        RaiseEvent ReportNowSoundDataset(Me, New ResponseEventArgs(New Responses.NowSoundDatasetResponse(command, payload, SoundMeasurement.SoundLevelDataset.Read(r))))
                    Case RequestCommand.QueryMeterStatus
                        RaiseEvent ResponseMeterStatus(Me, Plain(command, payload, r.ReadBytes(DisplayDataLength)))
                    Case ReportDisplayDataCode
                        RaiseEvent ReportDisplayData(Me, Plain(command, payload, r.ReadBytes(DisplayDataLength)))
                    Case RequestCommand.EraseMeter
                        RaiseEvent ResponseEraseMeterData(Me, Plain(command, payload, Nothing))
                    Case RequestCommand.ReadSoundDatasets
                        r.ReadInt32()
                        Dim count As Integer = r.ReadInt32()
                        Dim datasets As New List(Of SoundMeasurement.SoundLevelDataset)(Math.Max(count, 0))
                        For i As Integer = 1 To count
                            datasets.Add(SoundMeasurement.SoundLevelDataset.Read(r))
                        Next
                        RaiseEvent ResponseReadSoundDatasets(Me, Plain(command, payload, datasets))
                    Case RequestCommand.ReadNoiseDataset
                        r.ReadInt16()
                        RaiseEvent ResponseReadNoiseDataset(Me, Plain(command, payload, NoiseMeasurement.NoiseDoseDataset.Read(r)))
                    Case RequestCommand.GetMeterConfig
                        RaiseEvent ResponseGetMeterConfig(Me, New ResponseEventArgs(New Responses.MeterConfigResponse(command, payload, Meter.Configuration.Read(r))))
                    Case RequestCommand.SetMeterConfig
                        RaiseEvent ResponseSetMeterConfig(Me, Plain(command, payload, Nothing))
                    Case RequestCommand.GetAlarmSetting
                        RaiseEvent ResponseGetAlarmSetting(Me, Plain(command, payload, Alarm.Read(r)))
                    Case RequestCommand.SetAlarmSetting
                        RaiseEvent ResponseSetAlarmSetting(Me, Plain(command, payload, Nothing))
                    Case RequestCommand.GetOffsetSettings
                        Dim offsets(2, 2) As Double
                        For range As Integer = 0 To 2
                            For weight As Integer = 0 To 2
                                offsets(range, weight) = r.ReadDouble()
                            Next
                        Next
                        RaiseEvent ResponseGetOffsetSettings(Me, Plain(command, payload, offsets))
                    Case RequestCommand.SetOffsetSettings
                        RaiseEvent ResponseSetOffsetSettings(Me, Plain(command, payload, Nothing))
                    Case RequestCommand.GetDateTime
                        RaiseEvent ResponseGetDateTime(Me, Plain(command, payload, BinaryRecord.ReadDate(r)))
                    Case RequestCommand.SetDateTime
                        RaiseEvent ResponseSetDateTime(Me, Plain(command, payload, Nothing))
                    Case RequestCommand.GetNoiseConfig
                        Dim configs(6) As NoiseMeasurement.Configuration
                        For i As Integer = 0 To configs.Length - 1
                            configs(i) = NoiseMeasurement.Configuration.Read(r)
                        Next
                        RaiseEvent ResponseGetNoiseConfig(Me, Plain(command, payload, configs))
                    Case RequestCommand.SetNoiseConfig
                        RaiseEvent ResponseSetNoiseConfig(Me, Plain(command, payload, Nothing))
                End Select
            End Using
        End Sub

        ''' <summary>
        ''' Arguments holding a plain response.
        ''' </summary>
        Private Shared Function Plain(ByVal command As Integer, ByVal payload As Byte(), ByVal data As Object) As ResponseEventArgs
            Return New ResponseEventArgs(New Selverix.Communication.Responses.Response(command, payload, data))
        End Function

    End Class

End Namespace
