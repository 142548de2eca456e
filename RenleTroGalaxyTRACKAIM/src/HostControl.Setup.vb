Imports System.Threading
Imports RenleTro.Threading
Imports ServiceConnector

Partial Public Class HostControl

    Const OBSERVATION_QUEUE_SIZE As Integer = 1000

    Public Delegate Sub ConnectionStatusChangedDelegate(ByVal sender As HostControl, ByVal IsConnected As Boolean)
    Public Delegate Sub TagObservationSentDelegate(ByVal sender As HostControl, ByVal ObservationsBuffered As Integer)
    Public Delegate Sub TagObservationStoredDelegate(ByVal sender As HostControl, ByVal ObservationsBuffered As Integer)

    ''' <summary>
    ''' Link to the host service at HostUri. With a host database connection string, the part,
    ''' colour and process-code lookups go through a DatabaseLookup; with Nothing there are none.
    ''' </summary>
    Public Sub New(ByVal HostUri As System.Uri, ByVal HostConnectionString As String)
        MyBase.New()
        _dbCheckInterval = READER_CHECK_TIMEOUT
        m_Host = New ServiceProxy(HostUri)
        m_qTagObservations = New BlockingQueue(Of TagObservation)(OBSERVATION_QUEUE_SIZE)
        m_evtStationStatus = New ManualResetEvent(False)
        m_TagObservationHostDeliveryBuff = New ObservationBuffer()
        If HostConnectionString IsNot Nothing Then m_databaseLookup = New DatabaseLookup(HostConnectionString)
    End Sub

    ''' <summary>
    ''' Observations that the host has not taken yet, oldest first. ObservationsAvailable is True
    ''' while nothing waits here.
    ''' </summary>
    Private Class ObservationBuffer

        Private ReadOnly mObservations As New List(Of TagObservation)

        Public ReadOnly Property ObservationsAvailable As Boolean
            Get
                Return AvailableObservations() = 0
            End Get
        End Property

        Public Function AvailableObservations() As Integer
            SyncLock mObservations
                Return mObservations.Count
            End SyncLock
        End Function

        Public Sub AddObservationToQueue(ByVal Observation As TagObservation)
            SyncLock mObservations
                mObservations.Add(Observation)
            End SyncLock
        End Sub

        ''' <summary>
        ''' The oldest waiting observation and its index; False when none waits.
        ''' </summary>
        Public Function GetNextObservation(ByRef Index As Integer, ByRef Observation As TagObservation) As Boolean
            SyncLock mObservations
                If mObservations.Count = 0 Then Return False
                Index = 0
                Observation = mObservations(0)
                Return True
            End SyncLock
        End Function

        ''' <summary>
        ''' Removes the observations up to and including Index.
        ''' </summary>
        Public Sub ClearObservationQueue(ByVal Index As Integer)
            SyncLock mObservations
                mObservations.RemoveRange(0, Index + 1)
            End SyncLock
        End Sub

        Public Sub Clear()
            SyncLock mObservations
                mObservations.Clear()
            End SyncLock
        End Sub

        Public Sub Release()
            Clear()
        End Sub

    End Class

End Class
