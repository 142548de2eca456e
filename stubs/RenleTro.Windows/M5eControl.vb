' Stand-in for the ThingMagic M5e (RG900 UHF) RFID reader control. There is no reader hardware:
' the tags in the reader's field are the lines of the text file named by the environment
' variable RG900_FIELD, one full EPC hex (PC word + EPC words) per non-blank line. The reader is
' connected while that file exists; it is re-read on every read cycle. A worker thread does the
' checking and reading and raises every event.
Namespace RenleTro.RFID.ThingMagic

    Public Enum Antennas
        RG900_Antenna = 1
    End Enum

    Public Class M5eControl

        Public Enum CtrlState
            Idle
            Faulted
            Stopped
            ReadingTag
            WritingTag
        End Enum

        Public Delegate Sub ConnectionStatusChangedDelegate(ByVal bIsConnected As Boolean)
        Public Delegate Sub RFIDTagsReadDelegate(ByVal sender As M5eControl, ByVal rfidtags As List(Of C1G2.RFIDTag))
        Public Delegate Sub StatusChangeDelegate(ByVal sender As M5eControl, ByVal eState As CtrlState)

        ''' <summary>Raised on the worker thread when the reader appears or goes away (and at start).</summary>
        Public Event ConnectionStatusChanged As ConnectionStatusChangedDelegate
        ''' <summary>Raised on the worker thread every read cycle in which the field holds a tag.</summary>
        Public Event RFIDTagsRead As RFIDTagsReadDelegate
        ''' <summary>Raised on the worker thread when the state changes.</summary>
        Public Event StatusChange As StatusChangeDelegate

        Private Const FieldVariable As String = "RG900_FIELD"
        Private Const ReadCycleMs As Integer = 250
        Private Const CheckMs As Integer = 1000

        Private ReadOnly mLock As New Object()
        Private ReadOnly mWake As New AutoResetEvent(False)
        Private mWorker As Thread
        Private mStopRequested As Boolean
        Private mReadWanted As Boolean
        Private mReadRequest As Integer
        Private mReadDeadline As DateTime = DateTime.MaxValue
        Private mStopPending As Boolean
        Private mConnected As Boolean
        Private mState As CtrlState = CtrlState.Stopped

        Public Sub New()
        End Sub

        ''' <summary>Serial number of the reader's USB port (informational here).</summary>
        Public Property SerialNumber As String = ""
        Public Property Antenna As Antennas = Antennas.RG900_Antenna
        ''' <summary>Transmit power in dBm (informational here; taken at Start).</summary>
        Public Property TxPower As Double

        ''' <summary>True while the worker runs and the field file exists.</summary>
        Public ReadOnly Property IsConnected As Boolean
            Get
                SyncLock mLock
                    Return mConnected AndAlso Not mStopRequested
                End SyncLock
            End Get
        End Property

        ''' <summary>True while the worker thread is alive.</summary>
        Public ReadOnly Property IsRunning As Boolean
            Get
                Dim worker As Thread = mWorker
                Return worker IsNot Nothing AndAlso worker.IsAlive
            End Get
        End Property

        ''' <summary>True while the reader runs in the Idle state: connected, not yet reading.</summary>
        Public ReadOnly Property IsIdle As Boolean
            Get
                Return IsRunning AndAlso mState = CtrlState.Idle
            End Get
        End Property

        ''' <summary>Starts the worker thread unless it is already running.</summary>
        Public Sub Start()
            Dim old As Thread = mWorker
            If old IsNot Nothing AndAlso old.IsAlive Then
                SyncLock mLock
                    If Not mStopRequested Then Return
                End SyncLock
                ' A shutdown is still finishing: let it end before starting again.
                If old Is Thread.CurrentThread OrElse Not old.Join(5000) Then Return
            End If

            SyncLock mLock
                mStopRequested = False
                mReadWanted = False
                mStopPending = False
                mConnected = False
            End SyncLock
            Dim worker As New Thread(AddressOf Run)
            worker.IsBackground = True
            worker.Name = String.Format("M5eControl {0} ({1} dBm)", SerialNumber, TxPower)
            mWorker = worker
            worker.Start()
        End Sub

        ''' <summary>
        ''' Starts reading: Timeout -1 (any negative) reads until StopReadTag, a positive value stops
        ''' after that many milliseconds. A request made before the reader connects starts when it does.
        ''' </summary>
        Public Sub StartReadTag(ByVal Timeout As Integer)
            SyncLock mLock
                mReadWanted = True
                mReadRequest += 1
                mReadDeadline = If(Timeout < 0, DateTime.MaxValue, DateTime.UtcNow.AddMilliseconds(Timeout))
            End SyncLock
            mWake.Set()
        End Sub

        ''' <summary>Stops reading; the state becomes Stopped. Does nothing when the worker is not running.</summary>
        Public Sub StopReadTag()
            SyncLock mLock
                mReadWanted = False
                mStopPending = IsRunning
            End SyncLock
            mWake.Set()
        End Sub

        ''' <summary>Asks the worker to stop and returns at once.</summary>
        Public Sub Shutdown()
            SyncLock mLock
                mStopRequested = True
            End SyncLock
            mWake.Set()
        End Sub

        ''' <summary>Asks the worker to stop and waits up to Milliseconds (-1 = forever); True when it has stopped.</summary>
        Public Function ShutdownWithWait(ByVal Milliseconds As Integer) As Boolean
            Shutdown()
            Dim worker As Thread = mWorker
            If worker Is Nothing OrElse Not worker.IsAlive Then Return True
            If worker Is Thread.CurrentThread Then Return False
            Return worker.Join(If(Milliseconds < 0, Threading.Timeout.Infinite, Milliseconds))
        End Function

        Private Sub Run()
            Dim connected As Boolean = False
            Dim first As Boolean = True
            Try
                Do
                    SyncLock mLock
                        If mStopRequested Then Exit Do
                    End SyncLock

                    Dim fieldPath As String = Environment.GetEnvironmentVariable(FieldVariable)
                    Dim present As Boolean = Not String.IsNullOrEmpty(fieldPath) AndAlso File.Exists(fieldPath)
                    If first OrElse present <> connected Then
                        first = False
                        connected = present
                        SyncLock mLock
                            mConnected = present
                            If Not present Then mReadWanted = False
                        End SyncLock
                        RaiseConnectionStatusChanged(present)
                        SetState(If(present, CtrlState.Idle, CtrlState.Faulted))
                    End If

                    Dim wait As Integer = CheckMs
                    If present Then
                        wait = ReadCycle(fieldPath)
                    Else
                        SyncLock mLock
                            mStopPending = False
                        End SyncLock
                    End If
                    mWake.WaitOne(wait)
                Loop
            Finally
                SyncLock mLock
                    mConnected = False
                    mReadWanted = False
                    mStopPending = False
                End SyncLock
                If connected Then RaiseConnectionStatusChanged(False)
                If mState <> CtrlState.Stopped Then SetState(CtrlState.Stopped)
            End Try
        End Sub

        ''' <summary>One pass while connected: reads the field when a read is wanted. Returns the wait before the next pass.</summary>
        Private Function ReadCycle(fieldPath As String) As Integer
            Dim wanted, stopPending As Boolean
            Dim request As Integer
            Dim deadline As DateTime
            SyncLock mLock
                wanted = mReadWanted
                stopPending = mStopPending
                mStopPending = False
                request = mReadRequest
                deadline = mReadDeadline
            End SyncLock

            If Not wanted Then
                If (stopPending OrElse mState = CtrlState.ReadingTag) AndAlso mState <> CtrlState.Stopped Then
                    SetState(CtrlState.Stopped)
                End If
                Return CheckMs
            End If

            If mState <> CtrlState.ReadingTag Then SetState(CtrlState.ReadingTag)
            Dim tags As List(Of C1G2.RFIDTag) = ReadField(fieldPath)
            If tags IsNot Nothing AndAlso tags.Count > 0 Then RaiseTagsRead(tags)

            If DateTime.UtcNow >= deadline Then
                ' The timed read is over (unless a newer request came in meanwhile).
                SyncLock mLock
                    If mReadRequest = request Then mReadWanted = False
                End SyncLock
                Return 0
            End If
            Return CInt(Math.Max(0, Math.Min(ReadCycleMs, (deadline - DateTime.UtcNow).TotalMilliseconds)))
        End Function

        ''' <summary>The tags in the field file, one per valid line; Nothing when the file cannot be read.</summary>
        Private Shared Function ReadField(fieldPath As String) As List(Of C1G2.RFIDTag)
            Dim lines As String()
            Try
                lines = File.ReadAllLines(fieldPath)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return Nothing
            End Try

            Dim tags As New List(Of C1G2.RFIDTag)
            For Each line As String In lines
                Dim hex As String = line.Replace(" ", "").Replace(vbTab, "").ToUpperInvariant()
                If IsTagHex(hex) Then tags.Add(New C1G2.RFIDTag(hex))
            Next
            Return tags
        End Function

        ''' <summary>A PC word plus at least one EPC word, all hex digits.</summary>
        Private Shared Function IsTagHex(hex As String) As Boolean
            If hex.Length < 8 OrElse hex.Length Mod 4 <> 0 Then Return False
            For Each c As Char In hex
                If Not ((c >= "0"c AndAlso c <= "9"c) OrElse (c >= "A"c AndAlso c <= "F"c)) Then Return False
            Next
            Return True
        End Function

        Private Sub SetState(state As CtrlState)
            mState = state
            Try
                RaiseEvent StatusChange(Me, state)
            Catch ex As Exception
                Trace.WriteLine("M5eControl StatusChange handler failed: " & ex.ToString())
            End Try
        End Sub

        Private Sub RaiseConnectionStatusChanged(isConnected As Boolean)
            Try
                RaiseEvent ConnectionStatusChanged(isConnected)
            Catch ex As Exception
                Trace.WriteLine("M5eControl ConnectionStatusChanged handler failed: " & ex.ToString())
            End Try
        End Sub

        Private Sub RaiseTagsRead(tags As List(Of C1G2.RFIDTag))
            Try
                RaiseEvent RFIDTagsRead(Me, tags)
            Catch ex As Exception
                Trace.WriteLine("M5eControl RFIDTagsRead handler failed: " & ex.ToString())
            End Try
        End Sub

    End Class

End Namespace
