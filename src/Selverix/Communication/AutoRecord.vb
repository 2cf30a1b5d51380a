Imports System.Threading
Imports Selverix.Devices.SoundMeasurement

Namespace Global.Selverix.Communication

    ''' <summary>
    ''' Arguments of AutoRecord.Recording: the dataset just written.
    ''' </summary>
    Public Class RecordEventArgs
        Inherits EventArgs

        Private ReadOnly privateDataset As SoundLevelDataset

        Public Sub New(ByVal dataset As SoundLevelDataset)
            privateDataset = dataset
        End Sub

        ''' <summary>
        ''' The dataset written to the file.
        ''' </summary>
        Public ReadOnly Property Dataset() As SoundLevelDataset
            Get
                Return privateDataset
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Records live readings: keeps the newest now-dataset and appends it to a sound datasets
    ''' text file every Interval seconds. Events are raised on the thread that called Start (its
    ''' SynchronizationContext), else on a timer thread.
    ''' </summary>
    Public MustInherit Class AutoRecord
        Implements IDisposable

        ''' <summary>Raised after each dataset written.</summary>
        Public Event Recording(ByVal sender As Object, ByVal e As RecordEventArgs)
        ''' <summary>Raised when Start cannot open the file.</summary>
        Public Event OpenFileError(ByVal sender As Object, ByVal e As Global.Selverix.Errors.ErrorEventArgs)
        ''' <summary>Raised when a dataset cannot be written (recording stops).</summary>
        Public Event WriteFileError(ByVal sender As Object, ByVal e As Global.Selverix.Errors.ErrorEventArgs)

        Private ReadOnly privateProtocol As Protocol
        Private ReadOnly FileName As String
        Private ReadOnly SyncRoot As New Object
        Private privateInterval As Double
        Private privateIndex As Integer
        Private privateEnabled As Boolean
        Private Newest As SoundLevelDataset
        Private Writer As System.IO.StreamWriter
        Private RecordTimer As Timer
        Private Context As SynchronizationContext

        ''' <summary>
        ''' Creates a recorder of <paramref name="protocol"/>'s readings into <paramref name="fileName"/>,
        ''' one every <paramref name="recordSeconds"/> seconds.
        ''' </summary>
        Protected Sub New(ByVal protocol As Protocol, ByVal fileName As String, ByVal recordSeconds As Integer)
            privateProtocol = protocol
            Me.FileName = fileName
            Interval = recordSeconds
        End Sub

#Region "Properties"

        ''' <summary>The protocol whose readings are recorded.</summary>
        Protected ReadOnly Property Protocol() As Protocol
            Get
                Return privateProtocol
            End Get
        End Property

        ''' <summary>Seconds between two records (at least 0.1).</summary>
        Public Property Interval() As Double
            Get
                Return privateInterval
            End Get
            Set(ByVal value As Double)
                If Double.IsNaN(value) OrElse value < 0.1 Then value = 0.1
                privateInterval = value
                SyncLock SyncRoot
                    If RecordTimer IsNot Nothing Then RecordTimer.Change(Period, Period)
                End SyncLock
            End Set
        End Property

        Private ReadOnly Property Period() As Integer
            Get
                Return CInt(Math.Min(privateInterval * 1000, Integer.MaxValue))
            End Get
        End Property

        ''' <summary>Number of datasets written since Start.</summary>
        Public ReadOnly Property Index() As Integer
            Get
                Return privateIndex
            End Get
        End Property

        ''' <summary>True from Start until Stop.</summary>
        Public ReadOnly Property Enabled() As Boolean
            Get
                Return privateEnabled
            End Get
        End Property

#End Region

#Region "Start, Stop"

        ''' <summary>
        ''' Opens the file (replacing it) and starts recording; OpenFileError when it cannot be opened.
        ''' </summary>
        Public Sub Start()
            If privateEnabled Then Return
            Context = SynchronizationContext.Current
            Try
                Writer = New System.IO.StreamWriter(FileName, False, System.Text.Encoding.Default)
            Catch ex As Exception
                Dim args As New Global.Selverix.Errors.ErrorEventArgs(Selverix.Text.GetOpenFileErrorMessage(FileName, ex))
                Post(Sub() RaiseEvent OpenFileError(Me, args))
                Return
            End Try
            privateIndex = 0
            Newest = Nothing
            privateEnabled = True
            AddHandlerToNowDatasetResponse()
            SyncLock SyncRoot
                RecordTimer = New Timer(AddressOf RecordTimer_Tick, Nothing, Period, Period)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Stops recording and closes the file.
        ''' </summary>
        Public Sub [Stop]()
            privateEnabled = False
            RemoveHandlerFromNowDatasetResponse()
            SyncLock SyncRoot
                If RecordTimer IsNot Nothing Then
                    RecordTimer.Dispose()
                    RecordTimer = Nothing
                End If
                If Writer IsNot Nothing Then
                    Try
                        Writer.Close()
                    Catch ex As Exception
                    End Try
                    Writer = Nothing
                End If
                Newest = Nothing
            End SyncLock
        End Sub

#End Region

#Region "Recording"

        ''' <summary>Attaches Protocol_ResponseNowDataset to the protocol's now-dataset events.</summary>
        Protected MustOverride Sub AddHandlerToNowDatasetResponse()
        ''' <summary>Detaches Protocol_ResponseNowDataset.</summary>
        Protected MustOverride Sub RemoveHandlerFromNowDatasetResponse()

        ''' <summary>
        ''' Keeps the newest now-dataset (ResponseData: SoundLevelDataset).
        ''' </summary>
        Protected Sub Protocol_ResponseNowDataset(ByVal sender As Object, ByVal e As Responses.ResponseEventArgs)
            Dim dataset As SoundLevelDataset = TryCast(e.ResponseData, SoundLevelDataset)
            If dataset Is Nothing Then Return
            SyncLock SyncRoot
                If privateEnabled Then Newest = dataset
            End SyncLock
        End Sub

        ''' <summary>
        ''' Writes the dataset that arrived since the last record, if any.
        ''' </summary>
        Private Sub RecordTimer_Tick(ByVal state As Object)
            Dim dataset As SoundLevelDataset
            SyncLock SyncRoot
                dataset = Newest
                Newest = Nothing
                If dataset Is Nothing OrElse Writer Is Nothing OrElse Not privateEnabled Then Return
                Try
                    dataset.Write(Writer)
                    Writer.Flush()
                Catch ex As Exception
                    Dim args As New Global.Selverix.Errors.ErrorEventArgs(Selverix.Text.GetWriteFileErrorMessage(FileName, ex))
                    privateEnabled = False
                    Post(Sub() RaiseEvent WriteFileError(Me, args))
                    Return
                End Try
                privateIndex += 1
            End SyncLock
            Dim recorded As New RecordEventArgs(dataset)
            Post(Sub() RaiseEvent Recording(Me, recorded))
        End Sub

        ''' <summary>
        ''' Runs <paramref name="action"/> through the starting thread's context (or here).
        ''' </summary>
        Private Sub Post(ByVal action As System.Action)
            If Context Is Nothing Then
                action()
            Else
                Context.Post(Sub(state) action(), Nothing)
            End If
        End Sub

#End Region

#Region "IDisposable"

        ''' <summary>
        ''' Stops recording.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            [Stop]()
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
