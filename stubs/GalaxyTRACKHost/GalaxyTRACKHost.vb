' Stand-in for the GalaxyTRACK host server: it keeps which stations are logged on, their last
' status and the tag observations they send, and answers the table calls from the colour, paint
' (part detail) and process-code tables it is given when it starts.

''' <summary>
''' The host service, listening on net.tcp://127.0.0.1:port/tcp while open. A station is known by
''' its caller key (see CallerKey). Calls that report to the host (status, observation, log-off)
''' from a station that is not logged on are refused with a StationReply whose IsError is True.
''' </summary>
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single, UseSynchronizationContext:=False)>
Public Class GalaxyTRACKHost
  Implements IGalaxyTRACKHostContract, IDisposable

  Private ReadOnly mColors As List(Of ColorsRecord)
  Private ReadOnly mPaintRecords As List(Of PartDetailRecord)
  Private ReadOnly mProcessCodes As List(Of ProcessCodesRecord)

  Private ReadOnly mLock As New Object
  Private ReadOnly mLoggedOn As New List(Of String)
  Private ReadOnly mStatus As New Dictionary(Of String, StationStatus)
  Private ReadOnly mObservations As New List(Of ObservationMessage)
  Private mServiceHost As ServiceHost

  ''' <summary>A line of text for each call the host takes, raised on the service's thread.</summary>
  Public Event Received(ByVal Text As String)

  ''' <summary>The tables the host serves; Nothing stands for an empty table.</summary>
  Public Sub New(ByVal Colors As IEnumerable(Of ColorsRecord), ByVal PaintRecords As IEnumerable(Of PartDetailRecord), ByVal ProcessCodes As IEnumerable(Of ProcessCodesRecord))
    mColors = If(Colors, Enumerable.Empty(Of ColorsRecord)).ToList()
    mPaintRecords = If(PaintRecords, Enumerable.Empty(Of PartDetailRecord)).ToList()
    mProcessCodes = If(ProcessCodes, Enumerable.Empty(Of ProcessCodesRecord)).ToList()
  End Sub

  Public Shared ReadOnly Property Version As String
    Get
      Return "GalaxyTRACK host stand-in " & GetType(GalaxyTRACKHost).Assembly.GetName().Version.ToString()
    End Get
  End Property

  ''' <summary>The endpoint a station names to reach a host listening on Port.</summary>
  Public Shared Function AddressFor(ByVal Port As Integer) As Uri
    Return New Uri("net.tcp://127.0.0.1:" & Port.ToString() & "/tcp")
  End Function

  Public ReadOnly Property IsOpen As Boolean
    Get
      Return mServiceHost IsNot Nothing
    End Get
  End Property

  ''' <summary>Starts listening on 127.0.0.1 only. A closed host may be opened again.</summary>
  Public Sub Open(ByVal Port As Integer)
    If mServiceHost IsNot Nothing Then Throw New InvalidOperationException("The host is already open.")
    Dim service As New ServiceHost(Me)
    service.AddServiceEndpoint(GetType(IGalaxyTRACKHostContract), New NetTcpBinding(SecurityMode.None), AddressFor(Port))
    service.Open()
    mServiceHost = service
  End Sub

  ''' <summary>
  ''' Stops listening. Like a restarted server, the host then knows no station as logged on; the
  ''' statuses and observations received so far stay readable. Under Mono 6.8 a connection the
  ''' host accepted but has not yet answered when it closes is left open and unanswered, and its
  ''' caller waits with no timeout: close the host while its stations are idle.
  ''' </summary>
  Public Sub Close()
    If mServiceHost Is Nothing Then Return
    Try
      mServiceHost.Close()
    Catch ex As Exception
      mServiceHost.Abort()
    End Try
    mServiceHost = Nothing
    SyncLock mLock
      mLoggedOn.Clear()
    End SyncLock
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    Close()
  End Sub

  Public ReadOnly Property LoggedOnStations As IReadOnlyList(Of String)
    Get
      SyncLock mLock
        Return mLoggedOn.ToList().AsReadOnly()
      End SyncLock
    End Get
  End Property

  ''' <summary>The last status each station sent, by caller key.</summary>
  Public ReadOnly Property StationStatuses As IReadOnlyDictionary(Of String, StationStatus)
    Get
      SyncLock mLock
        Return New Dictionary(Of String, StationStatus)(mStatus)
      End SyncLock
    End Get
  End Property

  ''' <summary>The observations accepted, in the order they arrived.</summary>
  Public ReadOnly Property Observations As IReadOnlyList(Of ObservationMessage)
    Get
      SyncLock mLock
        Return mObservations.ToList().AsReadOnly()
      End SyncLock
    End Get
  End Property

  ''' <summary>
  ''' The caller's remote IP address when the transport gives one, else LocalStation, and then
  ''' every station counts as one. Mono 6.8's net.tcp sets no RemoteEndpointMessageProperty.
  ''' </summary>
  Public Const LocalStation As String = "local"

  Private Shared Function CallerKey() As String
    Dim context As OperationContext = OperationContext.Current
    Dim value As Object = Nothing
    If context IsNot Nothing AndAlso context.IncomingMessageProperties.TryGetValue(Channels.RemoteEndpointMessageProperty.Name, value) Then
      Dim remote As Channels.RemoteEndpointMessageProperty = TryCast(value, Channels.RemoteEndpointMessageProperty)
      If remote IsNot Nothing AndAlso Not String.IsNullOrEmpty(remote.Address) Then Return remote.Address
    End If
    Return LocalStation
  End Function

  Private Sub Report(ByVal Station As String, ByVal Text As String)
    RaiseEvent Received(String.Format("{0:HH:mm:ss.fff} [{1}] {2}", Date.Now, Station, Text))
  End Sub

  ''' <summary>
  ''' Runs Accept when Station is logged on and returns a plain reply; otherwise refuses.
  ''' </summary>
  Private Function FromLoggedOn(ByVal Station As String, ByVal Accept As Action) As StationReply
    SyncLock mLock
      If Not mLoggedOn.Contains(Station) Then
        Return New StationReply("Station " & Station & " is not logged on.")
      End If
      Accept()
    End SyncLock
    Return New StationReply() With {.StationIPAddress = Station}
  End Function

  Private Function GetVersion() As String Implements IGalaxyTRACKHostContract.GetVersion
    Return Version
  End Function

  Private Function StationLogOn() As StationReply Implements IGalaxyTRACKHostContract.StationLogOn
    Dim station As String = CallerKey()
    SyncLock mLock
      If Not mLoggedOn.Contains(station) Then mLoggedOn.Add(station)
    End SyncLock
    Report(station, "logged on")
    Return New StationReply() With {.StationIPAddress = station}
  End Function

  Private Function StationLogOff() As StationReply Implements IGalaxyTRACKHostContract.StationLogOff
    Dim station As String = CallerKey()
    Dim reply As StationReply = FromLoggedOn(station, Sub() mLoggedOn.Remove(station))
    Report(station, If(reply.IsError, "log-off refused", "logged off"))
    Return reply
  End Function

  Private Function SetStationStatus(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As StationReply Implements IGalaxyTRACKHostContract.SetStationStatus
    Dim station As String = CallerKey()
    Dim status As New StationStatus(UpTime, IsEnabled, IsRunning, ReaderOnLine, Date.Now)
    Dim reply As StationReply = FromLoggedOn(station, Sub() mStatus(station) = status)
    Report(station, If(reply.IsError, "status refused", "status " & status.ToString()))
    Return reply
  End Function

  Private Function LogTagObservation(ByVal TagObs As ObservationMessage) As StationReply Implements IGalaxyTRACKHostContract.LogTagObservation
    Dim station As String = CallerKey()
    If TagObs Is Nothing Then Return New StationReply("No observation was sent.")
    Dim reply As StationReply = FromLoggedOn(station, Sub() mObservations.Add(TagObs))
    Report(station, If(reply.IsError, "observation refused", "observation " & TagObs.ToString()))
    Return reply
  End Function

  Private Function GetColorsRecord(ByVal ColorCode As Integer) As ColorsRecord Implements IGalaxyTRACKHostContract.GetColorsRecord
    Return mColors.FirstOrDefault(Function(c) c.ColorCode = ColorCode)
  End Function

  Private Function GetColorsTable() As ColorsRecord() Implements IGalaxyTRACKHostContract.GetColorsTable
    Return mColors.ToArray()
  End Function

  Private Function GetPaintRecordbyPaintedPart(ByVal PartNbrPainted As String) As PartDetailRecord Implements IGalaxyTRACKHostContract.GetPaintRecordbyPaintedPart
    Return mPaintRecords.FirstOrDefault(Function(p) p.ToPart = PartNbrPainted)
  End Function

  Private Function GetPaintRecordbyToPartColorCode(ByVal ToPart As String, ByVal ColorCode As Integer) As PartDetailRecord Implements IGalaxyTRACKHostContract.GetPaintRecordbyToPartColorCode
    Return mPaintRecords.FirstOrDefault(Function(p) p.ToPart = ToPart AndAlso p.ColorCode = ColorCode)
  End Function

  Private Function GetPaintRecordbyFromPartColorCode(ByVal FromPart As String, ByVal ColorCode As Integer) As PartDetailRecord Implements IGalaxyTRACKHostContract.GetPaintRecordbyFromPartColorCode
    Return mPaintRecords.FirstOrDefault(Function(p) p.FromPart = FromPart AndAlso p.ColorCode = ColorCode)
  End Function

  Private Function GetPaintTable() As PartDetailRecord() Implements IGalaxyTRACKHostContract.GetPaintTable
    Return mPaintRecords.ToArray()
  End Function

  Private Function GetProcessCodesTable() As ProcessCodesRecord() Implements IGalaxyTRACKHostContract.GetProcessCodesTable
    Return mProcessCodes.ToArray()
  End Function

End Class
