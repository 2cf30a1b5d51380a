' Downloads stored sound datasets from a device through the Downloader base, which is given an
' empty list of SoundLevelDataset to fill and a dialog title. The overrides supply the
' device-information request and build each read request for the next block of datasets. They also
' attach and detach the handler for read-dataset replies on the protocol.
Imports Selverix.Devices.Communication
Imports Selverix.Devices.Communication.Responses

Namespace SoundMeasurement
    Public Class SoundDatasetsDownloader
        Inherits Selverix.Communication.Downloader

#Region "Constructor, Overrides Properties, Create Protocol"
#Region "Constructor"

        ''' <summary>
        ''' Creates a new Object of SoundDatasetsDownloader.
        ''' </summary>
        ''' <param name="owner">The owner of the new SoundDatasetsDownloader.</param>
        ''' <param name="protocol">The Protocol that will be attached to the new SoundDatasetsDownloader.</param>
        Public Sub New(ByVal owner As Windows.Forms.Form, ByVal protocol As Protocol)
            MyBase.New(owner, protocol, New Generic.List(Of SoundLevelDataset), Text.DownloadSoundDatasets)
        End Sub

#End Region
#Region "Overrides Properties, ProtocolRange"

        Private _DeviceInformationRequest As New Requests.Request(RequestCommand.QueryDeviceInformation)
        Protected Overrides ReadOnly Property DeviceInformationRequest() As Selverix.Communication.Requests.Request
            Get
                Return _DeviceInformationRequest
            End Get
        End Property

        Protected Overrides ReadOnly Property ReadDatasetsRequest() As Selverix.Communication.Requests.IDatasetsRequest
            Get
                ' Asks for the items remaining from Index, capped at the protocol's per-request
                ' maximum; for example, with 500 items and Index at 450 it asks for 50, unless the
                ' cap is lower.
                Dim count As Integer = ItemCount - Index
                If (count > SoundLevelDataset.ProtocolIndexRange.Max) Then count = SoundLevelDataset.ProtocolIndexRange.Max
                Return New Communication.Requests.ReadSoundDatasetRequest(Index, count)
            End Get
        End Property

#End Region
#Region "Create Protocol"

        ''' <summary>
        ''' Returns the base protocol typed as this library's Protocol, whose
        ''' ResponseReadSoundDatasets event the handlers below use.
        ''' </summary>
        Private ReadOnly Property Protocol() As Protocol
            Get
                Return MyBase.Protocol
            End Get
        End Property

#End Region
#End Region

#Region "Handler datasets response"

        ''' <summary>
        ''' Add a handler to response of read datasets.
        ''' </summary>
        Protected Overrides Sub AddHandlerToDatasetsResponse()
            ' Detaches first, so a repeat call never leaves two subscriptions.
            RemoveHandlerFromDatasetsResponse()
            If Protocol Is Nothing Then Exit Sub
            AddHandler Protocol.ResponseReadSoundDatasets, AddressOf Protocol_ResponseDatasets
        End Sub

        ''' <summary>
        ''' Remove a handler from response of read datasets.
        ''' </summary>
        Protected Overrides Sub RemoveHandlerFromDatasetsResponse()
            If Protocol Is Nothing Then Exit Sub
            RemoveHandler Protocol.ResponseReadSoundDatasets, AddressOf Protocol_ResponseDatasets
        End Sub

#End Region

    End Class
End Namespace
