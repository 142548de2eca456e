' Runs a background thread that keeps a station logged on to a remote host through ServiceProxy,
' pushes station status to it and forwards tag observations. Other threads call SetStationStatus
' and LogTagObservation, which set a shared event or fill a bounded queue; ThreadMain wakes on
' either of these, on shutdown or on a timeout, then does one pass of work. Observations can be
' sent straight from the queue or moved into a local delivery buffer and sent from there later,
' depending on the connection and the buffer's ObservationsAvailable flag. Part, color and process
' code lookups pass through to a database lookup object, which the same loop refreshes from the
' host on a timer.
Option Explicit On

Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Threading
Imports System.Security.Principal
Imports System.ServiceModel

Imports RenleTro
Imports RenleTro.Logger
Imports RenleTro.Threading
Imports RenleTro.Utility
Imports ServiceConnector

<CLSCompliant(False)> _
Partial Public Class HostControl
    Inherits ThreadManager

    Const READER_CHECK_TIMEOUT As Integer = 1000

    ''' <summary>
    ''' Computed once and kept in a Static local: the shared application data folder, then the
    ''' company name, then the product name. Trim removes invalid path characters only at the ends
    ''' of each name.
    ''' </summary>
    Public Shared Function GetCommonAppDataPath() As String
        Static _commonAppDataPath As String = Nothing
        If _commonAppDataPath Is Nothing Then
            _commonAppDataPath = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            _commonAppDataPath = Path.Combine(_commonAppDataPath, My.Application.Info.CompanyName.Trim(Path.GetInvalidPathChars()))
            _commonAppDataPath = Path.Combine(_commonAppDataPath, My.Application.Info.ProductName.Trim(Path.GetInvalidPathChars()))
        End If
        Return _commonAppDataPath
    End Function

    Private Shared Function BuildEndpointAddress(IPAddress As String, EndPointPort As Integer) As String
        Return "net.tcp://" + IPAddress + ":" + EndPointPort.ToString + "/tcp"
    End Function

    Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
    Public Event TagObservationSent As TagObservationSentDelegate
    Public Event TagObservationStored As TagObservationStoredDelegate

    ''' <summary>
    ''' Milliseconds between logon attempts while the host is unreachable; it also sets how long the
    ''' loop waits when disconnected.
    ''' </summary>
    Private _dbCheckInterval As Integer
    Private _dbCheckEndpointAddress As String

    ''' <summary>
    ''' Bounded queue filled by LogTagObservation on caller threads and drained only by ThreadMain;
    ''' its WaitDequeue handle wakes the loop when content arrives.
    ''' </summary>
    Private m_qTagObservations As BlockingQueue(Of TagObservation)
    Private m_Host As ServiceProxy
    Private _connectionStartTime As DateTime
    Private _lastCallHomeTime As DateTime
    ''' <summary>
    ''' Serves both as the "status changed" signal and as the lock object that guards the three
    ''' station flags below, so they are always read and written as one set.
    ''' </summary>
    Private m_evtStationStatus As ManualResetEvent
    Private m_fStationEnabled As Boolean
    Private m_fStationRunning As Boolean
    Private m_fReaderOnline As Boolean

    ''' <summary>
    ''' Holds observations that are not sent straight from the queue; entries leave it only after
    ''' the host accepts them.
    ''' </summary>
    Private m_TagObservationHostDeliveryBuff As ObservationBuffer
    Private m_databaseLookup As DatabaseLookup

    Public ReadOnly Property IsConnected() As Boolean
        Get
            ' Reports the outcome of the proxy's last call, not a live check of the host.
            Return ((Not (m_Host Is Nothing)) AndAlso (m_Host.GetIsConnected()))
        End Get
    End Property

    Public ReadOnly Property TagObservationCount() As Integer
        Get
            ' Counts the delivery buffer only; observations still waiting in the queue are not
            ' included.
            Return m_TagObservationHostDeliveryBuff.AvailableObservations()
        End Get
    End Property

    Public ReadOnly Property UpTime() As TimeSpan
        Get
            ' Measured from the start of ThreadMain, not from a successful logon.
            Return (Date.Now - _connectionStartTime)
        End Get
    End Property

    Public Sub New(ByVal HostUri As System.Uri)
        Me.New(HostUri, Nothing)
    End Sub  'Sub New

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "GalaxyTRACK.AIM.HostControl"
        End Get
    End Property

    ''' <summary>
    ''' These lookup pass-throughs return False and leave every ByRef argument untouched when no
    ''' database lookup object exists.
    ''' </summary>
    Public Function GetPartDetailRecordsByFromPart(ByVal FromPart As String, ByRef PartDetailList As List(Of PartDetailRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As Date) As Boolean
        If (Not (m_databaseLookup Is Nothing)) Then
            Return m_databaseLookup.GetPartDetailRecordsByFromPart(FromPart, PartDetailList, RetrievedFromHost, LocalCopyTimestamp)
        End If
        Return False
    End Function


    Public Function GetPartDetailRecordByToPart(ByVal ToPart As String, ByRef PartDetailRec As PartDetailRecord, ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As Date) As Boolean
        If (Not (m_databaseLookup Is Nothing)) Then
            Return m_databaseLookup.GetPartDetailRecordByToPart(ToPart, PartDetailRec, RetrievedFromHost, LocalCopyTimestamp)
        End If
        Return False
    End Function


    Public Function GetColorsFromMasterTable(ByRef ColorsList As List(Of ColorsRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As Date) As Boolean
        If (Not (m_databaseLookup Is Nothing)) Then
            Return m_databaseLookup.GetColorsList(ColorsList, RetrievedFromHost, LocalCopyTimestamp)
        End If
        Return False
    End Function

    Public Function GetProcessCodesFromMasterTable(ByRef ProcessCodeList As List(Of ProcessCodesRecord), ByRef RetrievedFromHost As Boolean, ByRef LocalCopyTimestamp As Date) As Boolean
        If (Not (m_databaseLookup Is Nothing)) Then
            Return m_databaseLookup.GetProcessCodeList(ProcessCodeList, RetrievedFromHost, LocalCopyTimestamp)
        End If
        Return False
    End Function

    Public Sub SetStationStatus(ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean)
        ' The flags are written under the lock so ThreadMain never sends a half-updated set, and
        ' the event then wakes the loop to send them.
        SyncLock (m_evtStationStatus)
            m_fStationEnabled = IsEnabled
            m_fStationRunning = IsRunning
            m_fReaderOnline = ReaderOnLine
            m_evtStationStatus.Set()
        End SyncLock
    End Sub  'Sub SetStationStatus

    ''' <summary>
    ''' The clone lets the caller reuse its object. When the queue is full, the observation is
    ''' dropped, a warning is logged and False is returned.
    ''' </summary>
    Public Function LogTagObservation(ByVal TagObs As TagObservation) As Boolean
        If (Not m_qTagObservations.IsFull) Then
            m_qTagObservations.Enqueue(TagObs.Clone)
            Return True
        Else
            AppLogger.LogMsgUncond(LogLevel.Warn, "GalaxyTRACK.AIM.HostControl Host queue overflow, Queue Count=" + m_qTagObservations.Count.ToString)
            Return False
        End If
    End Function  'Function LogTagObservation

    Protected Overrides Sub ThreadMain()
        If thGetAppMode() <> ApplicationMode.Deployed Then
            ' ------------------------------------------------------------------
            ' application will not report to the host while developing.
            ' ------------------------------------------------------------------
            Return
        End If

        _connectionStartTime = Date.Now
        ' Clearing the buffer here means each run starts with no buffered observations.
        _lastCallHomeTime = Date.Now.Subtract(New TimeSpan(0, 0, 10))
        m_TagObservationHostDeliveryBuff.Clear()

        ' The array order must match the Select Case indexes below (0 status, 1 queue, 2
        ' shutdown); reordering it changes which case handles which signal.
        Dim WaitHandles As WaitHandle() = New WaitHandle() {m_evtStationStatus, _
                                                         m_qTagObservations.WaitDequeue, _
                                                         ShutdownEvent}
        Dim WaitResult As Integer = 0
        Dim mLoopFlag As Boolean = False
        Dim IsConnected As Boolean = False
        Dim mLastHostStatus As Boolean = False
        Dim DetectReaderStopwatch As New Stopwatch
        ' Starting true makes the first pass try a logon at once.
        Dim FirstReaderConnect As Boolean = True
        ' Starting at Now means the first table copy runs as soon as a later pass sees the clock
        ' past this moment.
        Dim DBUpdateOkay As DateTime = Date.Now

        Do
            Try
                Dim HostCheckTimeOut As Integer 'milliseconds
                IsConnected = m_Host.GetIsConnected()
                ' Throttles logons to one per _dbCheckInterval. For example, with 5000 ms: a
                ' failed logon restarts the stopwatch at 0, and passes before 5000 ms only keep it
                ' running. Once it passes 5000 ms it is reset and FirstReaderConnect triggers
                ' another attempt.
                If Not IsConnected Then
                    If DetectReaderStopwatch.ElapsedMilliseconds > _dbCheckInterval Then
                        DetectReaderStopwatch.Reset()
                        FirstReaderConnect = True
                    End If
                    If FirstReaderConnect Then
                        ' --- Log on to the host ... reply ignored.
                        m_Host.StationLogOn()
                        IsConnected = m_Host.GetIsConnected()
                        If Not IsConnected Then
                            DetectReaderStopwatch.Reset()
                            DetectReaderStopwatch.Start()
                        End If
                        FirstReaderConnect = False
                    Else
                        DetectReaderStopwatch.Start()
                    End If
                End If

                ' On reconnect the status event is set so the current status reaches the host at
                ' once. On disconnect the stopwatch restarts, so the next logon waits a full
                ' interval.
                If IsConnected <> mLastHostStatus Then
                    If IsConnected Then
                        m_evtStationStatus.Set()
                    Else
                        DetectReaderStopwatch.Reset()
                        DetectReaderStopwatch.Start()

                    End If
                    RaiseEvent ConnectionStatusChanged(Me, IsConnected)
                    mLastHostStatus = IsConnected
                End If

                ' ------------------------------
                ' --- Has our status been changed
                ' ----------------------------------
                If m_evtStationStatus.WaitOne(0, False) Then
                    ' The event is reset even when disconnected, since the reconnect branch above
                    ' sets it again. Resetting inside the lock means a SetStationStatus call made
                    ' during the send waits, then sets the event again, so its change is not lost.
                    If m_Host.GetIsConnected() Then
                        SyncLock (m_evtStationStatus)
                            m_Host.SetStationStatus(UpTime, m_fStationEnabled, m_fStationRunning, m_fReaderOnline)
                            m_evtStationStatus.Reset()
                        End SyncLock
                    Else
                        m_evtStationStatus.Reset()
                    End If
                End If

                ' When ObservationsAvailable is false, at most one buffered observation is sent
                ' per pass. It is cleared by its index only after the host accepts it, so a failed
                ' send leaves it in place for a retry.
                If m_Host.GetIsConnected() And Not m_TagObservationHostDeliveryBuff.ObservationsAvailable Then
                    Dim CurIndex As Integer = 0
                    Dim CurObs As TagObservation = Nothing
                    If ((m_TagObservationHostDeliveryBuff.GetNextObservation(CurIndex, CurObs) AndAlso (m_Host.TryLogTagObservation(CurObs)))) Then
                        m_TagObservationHostDeliveryBuff.ClearObservationQueue(CurIndex)
                        RaiseEvent TagObservationSent(Me, m_TagObservationHostDeliveryBuff.AvailableObservations)
                    End If
                End If
                ' Peek before Dequeue keeps a refused observation at the head of the queue. The
                ' loop stops at the first refusal rather than retrying at once.
                If m_Host.GetIsConnected() And m_TagObservationHostDeliveryBuff.ObservationsAvailable Then
                    Dim mFullFlag As Boolean = False
                    While ((Not m_qTagObservations.IsEmpty) AndAlso (Not mFullFlag))
                        If m_Host.TryLogTagObservation(m_qTagObservations.Peek) Then
                            m_qTagObservations.Dequeue()
                            RaiseEvent TagObservationSent(Me, m_TagObservationHostDeliveryBuff.AvailableObservations)
                        Else
                            mFullFlag = True
                        End If
                    End While
                ElseIf Not m_qTagObservations.IsEmpty Then
                    m_TagObservationHostDeliveryBuff.AddObservationToQueue(m_qTagObservations.Dequeue)
                    RaiseEvent TagObservationStored(Me, m_TagObservationHostDeliveryBuff.AvailableObservations)
                End If

                ' On success the next copy is due an hour later; on failure it is retried after
                ' five minutes.
                If (m_databaseLookup IsNot Nothing) And (Date.Compare(Date.Now, DBUpdateOkay) > 0) Then
                    If m_databaseLookup.CopyHostTable() Then
                        DBUpdateOkay = Date.Now.AddHours(1)
                    Else
                        DBUpdateOkay = Date.Now.AddMinutes(5)
                    End If
                End If

                ' ----------------------------
                ' --- Do we need to abort
                ' ------------------------------
                If (ShutdownEvent.WaitOne(0, False)) Then
                    mLoopFlag = True
                Else
                    ' -------------------------------------------------------------
                    ' --- check for host inactivity, and call home, if necessary
                    ' ----------------------------------------------------------------
                    If m_Host.GetIsConnected() Then
                        If m_TagObservationHostDeliveryBuff.ObservationsAvailable Then
                            HostCheckTimeOut = 30000
                        Else
                            HostCheckTimeOut = 10
                        End If
                    Else
                        HostCheckTimeOut = CInt(_dbCheckInterval - DetectReaderStopwatch.ElapsedMilliseconds)
                        If HostCheckTimeOut <= 0 Then HostCheckTimeOut = 10
                    End If

                    ' Any of the three handles ends the wait early, so new status, a new
                    ' observation or shutdown is handled without waiting out the timeout.
                    WaitResult = WaitHandle.WaitAny(WaitHandles, HostCheckTimeOut, False)
                    Select Case WaitResult
                        Case 0 ' the ManualResetEvent m_evtStationStatus was signaled
                        Case 1 ' the BlockingQueue(Of TagObservation) has content
                        Case 2 ' the ShutdownEvent was signaled
                            mLoopFlag = True
                        Case WaitHandle.WaitTimeout
                            ' A timeout while connected sends the status as a heartbeat. A failure
                            ' marks the proxy unavailable, and the next pass then starts the logon
                            ' throttle.
                            If (IsConnected) Then
                                If (Not m_Host.SetStationStatus(UpTime, m_fStationEnabled, m_fStationRunning, m_fReaderOnline)) Then IsConnected = False
                            End If
                    End Select
                End If
            Catch EXC As Exception
                ' The exception is logged and the loop goes on with its next pass.
                AppLogger.LogMsg(LogLevel.Crash, "HostControl.ThreadMain", EXC)
            End Try
        Loop Until (mLoopFlag)

        ' Logoff is attempted only if the proxy's last call succeeded; the buffer is released
        ' afterwards in either case.
        If m_Host.GetIsConnected() Then
            m_Host.StationLogOff()
        End If

        m_TagObservationHostDeliveryBuff.Release()

    End Sub  'Sub ThreadMain

End Class  ' Class HostControl  
