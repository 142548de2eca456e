Imports System.Collections.Concurrent
Imports System.Data.SqlServerCe
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports RenleTro.GalaxyTRACK.AIM
Imports Xunit

''' <summary>
''' HostControl against the host stand-in on 127.0.0.1, on a port free at run time.
''' </summary>
Public Class HostLinkTests

  ''' <summary>A host SQL Server that is not there: the port refuses at once.</summary>
  Private Const NoHostDatabase As String = "Data Source=127.0.0.1,1;Initial Catalog=GalaxyTRACK;Connect Timeout=1;User ID=x;Password=x"

  ''' <summary>
  ''' xUnit builds a new instance of the class for each test, so these two calls run before every
  ''' test.
  ''' </summary>
  Public Sub New()
    Licence.UseDesignTimeContext()
    AIM96Factory.Register()
  End Sub

  ''' <summary>
  ''' Port 0 makes the operating system pick an unused loopback port. The listener is stopped at
  ''' once so that GalaxyTRACKHost.Open can bind the same port later in the test.
  ''' </summary>
  Private Shared Function FreePort() As Integer
    Dim listener As New TcpListener(IPAddress.Loopback, 0)
    listener.Start()
    Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
    listener.Stop()
    Return port
  End Function

  ''' <summary>
  ''' Every field but Serial is fixed, so the tests tell observations apart by serial and compare
  ''' the received EPCData with TagHex of the same serial.
  ''' </summary>
  Private Shared Function TagHex(ByVal Serial As Integer) As String
    Return New AIM96(AIM96.FilterValues.Pallet, AIM96.ProcessCodes.Painted, 1, 123456, 7, 12, "2015-3-7", Serial).GetHexStringFull()
  End Function

  ''' <summary>
  ''' The station name and the Visibility type given here are what the first test expects to read
  ''' back from the host's ObservationMessage.
  ''' </summary>
  Private Shared Function Observation(ByVal Serial As Integer) As TagObservation
    Return New TagObservation(Date.Now, TagHex(Serial), "Station 7", 1, 2, TagObservation.ObservationType.Visibility)
  End Function

  Private Shared Function EmptyHost() As GalaxyTRACKHost
    Return New GalaxyTRACKHost(Nothing, Nothing, Nothing)
  End Function

  <Fact>
  Public Sub ObservationAndStatusReachTheHostAndShutdownLogsOff()
    ' The host listens before the link starts, so the link should connect once and raise
    ' ConnectionStatusChanged only with True.
    Dim port As Integer = FreePort()
    Using host As GalaxyTRACKHost = EmptyHost()
      host.Open(port)
      Dim link As New HostControl(GalaxyTRACKHost.AddressFor(port), Nothing)
      Dim changes As New ConcurrentQueue(Of Boolean)
      AddHandler link.ConnectionStatusChanged, Sub(sender, isConnected) changes.Enqueue(isConnected)
      link.Start()
      Try
        ' The three arguments match, in order, the IsEnabled, IsRunning and Not ReaderOnLine test
        ' that the wait below makes on the host's stored status.
        link.SetStationStatus(True, True, False)
        Assert.True(link.LogTagObservation(Observation(4242)))

        ' Delivery happens on the link's own thread, so the test polls with Station.WaitFor
        ' instead of checking straight after the calls; the assert fails if the condition never
        ' comes true.
        Assert.True(Station.WaitFor(Function() host.Observations.Count = 1 AndAlso
                              host.StationStatuses.Values.Any(Function(s) s.IsEnabled AndAlso s.IsRunning AndAlso Not s.ReaderOnLine)))
        Dim received As ObservationMessage = host.Observations(0)
        Assert.Equal(TagHex(4242), received.EPCData)
        Assert.Equal("Station 7", received.StationName)
        Assert.Equal("Visibility", received.ObsType)
        Assert.Equal({True}, changes.ToArray())
        Assert.Equal(1, host.LoggedOnStations.Count)
      Finally
        ' Shutdown is in Finally so the link's thread is stopped even when an assertion fails. The
        ' check after it expects shutdown to have logged the station off the host.
        link.Shutdown()
      End Try
      Assert.Empty(host.LoggedOnStations)
    End Using
  End Sub

  <Fact>
  Public Sub ObservationsLoggedWhileTheHostIsAwayAreStoredThenSentInOrder()
    Dim port As Integer = FreePort()
    Using host As GalaxyTRACKHost = EmptyHost()
      ' The link is built and started before the host listens, so the first three observations
      ' cannot be sent.
      Dim link As New HostControl(GalaxyTRACKHost.AddressFor(port), Nothing)
      Dim stored As Integer = 0
      Dim sent As Integer = 0
      Dim changes As New ConcurrentQueue(Of Boolean)
      AddHandler link.TagObservationStored, Sub(sender, buffered) Interlocked.Increment(stored)
      AddHandler link.TagObservationSent, Sub(sender, buffered) Interlocked.Increment(sent)
      AddHandler link.ConnectionStatusChanged, Sub(sender, isConnected) changes.Enqueue(isConnected)
      link.Start()
      Try
        ' Not started yet.
        For serial As Integer = 1 To 3
          link.LogTagObservation(Observation(serial))
        Next
        ' All three are held locally: TagObservationCount counts them and TagObservationStored
        ' fires once for each, while TagObservationSent has not fired yet.
        Assert.True(Station.WaitFor(Function() link.TagObservationCount = 3 AndAlso stored = 3))
        Assert.Equal(0, sent)

        host.Open(port)
        ' Once the host listens, the link should connect, send the stored three and bring its
        ' count back to 0, with sent reaching 3.
        Assert.True(Station.WaitFor(Function() host.Observations.Count = 3 AndAlso link.TagObservationCount = 0 AndAlso sent = 3))

        ' Closed while the station is logged on.
        host.Close()
        ' Serials 4 and 5 arrive while the host is closed, so stored goes from 3 to 5 and the
        ' local count is 2.
        For serial As Integer = 4 To 5
          link.LogTagObservation(Observation(serial))
        Next
        Assert.True(Station.WaitFor(Function() link.TagObservationCount = 2 AndAlso stored = 5))

        host.Open(port)
        Assert.True(Station.WaitFor(Function() host.Observations.Count = 5 AndAlso link.TagObservationCount = 0 AndAlso sent = 5))
        ' Serials 1 to 5 must arrive in logging order across both outages, with the stored rows
        ' sent oldest first.
        Assert.Equal(Enumerable.Range(1, 5).Select(Function(s) TagHex(s)), host.Observations.Select(Function(o) o.EPCData))
        ' One True for the first connection, False when the host closes, True after it reopens; no
        ' event is expected while the link starts out with no host.
        Assert.Equal({True, False, True}, changes.ToArray())
      Finally
        link.Shutdown()
      End Try
    End Using
  End Sub

  ''' <summary>
  ''' A host restarted between two calls no longer knows the station and refuses its observation
  ''' with IsError: the station keeps it, logs on again and then delivers it.
  ''' </summary>
  <Fact>
  Public Sub AnObservationTheHostRefusesIsKeptAndSentAfterLoggingOnAgain()
    Dim port As Integer = FreePort()
    Using host As GalaxyTRACKHost = EmptyHost()
      host.Open(port)
      Dim link As New HostControl(GalaxyTRACKHost.AddressFor(port), Nothing)
      Dim stored As Integer = 0
      AddHandler link.TagObservationStored, Sub(sender, buffered) Interlocked.Increment(stored)
      link.Start()
      Try
        ' Closed once the station is idle: logged on and its status sent (see GalaxyTRACKHost.Close).
        Assert.True(Station.WaitFor(Function() link.IsConnected AndAlso host.StationStatuses.Count = 1))
        host.Close()
        host.Open(port)

        link.LogTagObservation(Observation(7))
        Assert.True(Station.WaitFor(Function() host.Observations.Count = 1 AndAlso link.TagObservationCount = 0))
        ' The refused observation should be stored once and then sent, not lost or sent twice,
        ' leaving one logon on the restarted host.
        Assert.Equal(1, stored)
        Assert.Equal(1, host.LoggedOnStations.Count)
      Finally
        link.Shutdown()
      End Try
    End Using
  End Sub

  <Fact>
  Public Sub LookupsAnswerFromTheLocalCacheWhenTheHostDatabaseFails()
    Dim cache As String = Path.Combine(HostControl.GetCommonAppDataPath(), "HostCache.sdf")
    ' File.Delete does not throw when the file is missing. Removing any old cache makes the link's
    ' thread create a fresh one with empty tables.
    File.Delete(cache)
    Dim port As Integer = FreePort()
    Using host As GalaxyTRACKHost = EmptyHost()
      host.Open(port)
      ' NoHostDatabase points at port 1, which refuses at once, so every host database query fails
      ' and the link has to answer from the cache.
      Dim link As New HostControl(GalaxyTRACKHost.AddressFor(port), NoHostDatabase)
      link.Start()
      Try
        ' The worker's first CopyHostTable creates the cache with its tables.
        Assert.True(Station.WaitFor(Function() CacheHasTables(cache)))
        FillCache(cache)

        Dim fromHost As Boolean = True
        Dim stamp As Date
        Dim part As PartDetailRecord = Nothing
        ' fromHost starts as True so that the False asserted next proves the call set it.
        Assert.True(link.GetPartDetailRecordByToPart("2001", part, fromHost, stamp))
        Assert.False(fromHost)
        Assert.Equal({"1000", "2001", "Bumper red"}, {part.FromPart, part.ToPart, part.Description})
        ' These are the values of the first PartDetail row that FillCache inserts, the one with
        ' ToPart 2001.
        Assert.Equal({10001, 1, 0}, {part.ProcessCode, part.ColorCode, part.Status})

        Dim parts As List(Of PartDetailRecord) = Nothing
        fromHost = True
        Assert.True(link.GetPartDetailRecordsByFromPart("1000", parts, fromHost, stamp))
        Assert.False(fromHost)
        ' FillCache gives FromPart 1000 to ToPart 2001 and 2002 and gives FromPart 1100 to 2101,
        ' so only the first two should come back. OrderBy makes the check independent of row
        ' order.
        Assert.Equal({"2001", "2002"}, parts.Select(Function(p) p.ToPart).OrderBy(Function(p) p))

        Dim colours As List(Of ColorsRecord) = Nothing
        fromHost = True
        Assert.True(link.GetColorsFromMasterTable(colours, fromHost, stamp))
        Assert.False(fromHost)
        Assert.Equal({"1|Red|RED", "2|Blue|BLU"}, colours.Select(Function(c) c.ToString()).OrderBy(Function(c) c))

        Dim codes As List(Of ProcessCodesRecord) = Nothing
        fromHost = True
        Assert.True(link.GetProcessCodesFromMasterTable(codes, fromHost, stamp))
        Assert.False(fromHost)
        ' FillCache also inserts process code 42, but the test expects only the 10001 row to come
        ' back.
        Assert.Equal({"10001|Paint line 1|PL1"}, codes.Select(Function(c) c.ToString()))

        ' A ToPart with no cached row should give False and leave part as Nothing.
        Assert.False(link.GetPartDetailRecordByToPart("2999", part, fromHost, stamp))
        Assert.Null(part)

        ' A refresh without the host fails and keeps the cache's rows.
        Assert.False(New DatabaseLookup(NoHostDatabase).CopyHostTable())
        Assert.True(link.GetColorsFromMasterTable(colours, fromHost, stamp))
        Assert.Equal(2, colours.Count)
        Assert.True(link.GetPartDetailRecordByToPart("2002", part, fromHost, stamp))

        ' A refresh puts back a table that the cache has lost.
        Using connection As New SqlCeConnection("Data Source=" & cache)
          connection.Open()
          ' The table is dropped directly through the SQL CE connection, behind the link's back.
          Call New SqlCeCommand("DROP TABLE Colors", connection).ExecuteNonQuery()
        End Using
        ' The result is ignored: with no host the refresh fails, yet the cache is expected to
        ' regain its three tables.
        Call New DatabaseLookup(NoHostDatabase).CopyHostTable()
        Assert.True(CacheHasTables(cache))
      Finally
        link.Shutdown()
      End Try
    End Using
  End Sub

  Private Shared Function CacheHasTables(ByVal Cache As String) As Boolean
    ' The file can exist before its tables do, so each table is probed with COUNT(*). Any
    ' exception, including one from a table that is missing or still being created, gives False
    ' and WaitFor polls again.
    If Not File.Exists(Cache) Then Return False
    Try
      Using connection As New SqlCeConnection("Data Source=" & Cache)
        connection.Open()
        For Each table As String In {"Colors", "PartDetail", "ProcessCodes"}
          Dim count As New SqlCeCommand("SELECT COUNT(*) FROM " & table, connection)
          count.ExecuteScalar()
        Next
      End Using
      Return True
    Catch ex As Exception
      Return False
    End Try
  End Function

  Private Shared Sub FillCache(ByVal Cache As String)
    Using connection As New SqlCeConnection("Data Source=" & Cache)
      connection.Open()
      Dim Run As Action(Of String, Object()) =
        Sub(sql, values)
          ' Run binds values by position as @p0, @p1 and so on, matching the placeholders in each
          ' INSERT; each value's .NET type sets the parameter's DbType.
          Dim command As New SqlCeCommand(sql, connection)
          For i As Integer = 0 To values.Length - 1
            command.Parameters.Add("@p" & i, values(i))
          Next
          command.ExecuteNonQuery()
        End Sub
      Const Part As String = "INSERT INTO PartDetail (Timestamp, FromPart, ToPart, Description, ProcessCode, ColorCode, Status) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)"
      ' Rows one and two share FromPart 1000 and row three has 1100; the FromPart lookup above
      ' relies on this split.
      Run(Part, {Date.Now, 1000, 2001, "Bumper red", 10001, 1, 0})
      Run(Part, {Date.Now, 1000, 2002, "Bumper blue", 10001, 2, 0})
      Run(Part, {Date.Now, 1100, 2101, "Mirror red", 10001, 1, 0})
      Const Colour As String = "INSERT INTO Colors (ColorCode, ColorDesc, ColorShortDesc) VALUES (@p0, @p1, @p2)"
      Run(Colour, {1, "Red", "RED"})
      Run(Colour, {2, "Blue", "BLU"})
      Const Code As String = "INSERT INTO ProcessCodes (ProcessCode, ProcessDesc, ProcessDescShort) VALUES (@p0, @p1, @p2)"
      Run(Code, {42, "Wash", "W"})
      Run(Code, {10001, "Paint line 1", "PL1"})
    End Using
  End Sub

End Class
