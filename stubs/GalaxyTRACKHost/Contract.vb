' Stand-in for the GalaxyTRACK host's side of the WCF contract IGalaxyTRACKData. The library's own
' interface uses its TagObservation, whose shared constructor demands an AIM licence that a host
' process does not have, so the host declares the same contract (name, namespace, operations and
' parameter names, hence the same wire messages) over its own observation class.

''' <summary>
''' The host's view of the contract that RenleTro.GalaxyTRACK.AIM.IGalaxyTRACKData describes for
''' the stations. The library declares it with the default contract namespace.
''' </summary>
<ServiceContract(Name:="IGalaxyTRACKData", Namespace:="http://tempuri.org/")>
Public Interface IGalaxyTRACKHostContract

  <OperationContract()> Function GetVersion() As String
  <OperationContract()> Function SetStationStatus(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As StationReply
  <OperationContract()> Function LogTagObservation(ByVal TagObs As ObservationMessage) As StationReply
  <OperationContract()> Function StationLogOn() As StationReply
  <OperationContract()> Function StationLogOff() As StationReply
  <OperationContract()> Function GetColorsRecord(ByVal ColorCode As Integer) As ColorsRecord
  <OperationContract()> Function GetColorsTable() As ColorsRecord()
  <OperationContract()> Function GetPaintRecordbyPaintedPart(ByVal PartNbrPainted As String) As PartDetailRecord
  <OperationContract()> Function GetPaintRecordbyToPartColorCode(ByVal ToPart As String, ByVal ColorCode As Integer) As PartDetailRecord
  <OperationContract()> Function GetPaintRecordbyFromPartColorCode(ByVal FromPart As String, ByVal ColorCode As Integer) As PartDetailRecord
  <OperationContract()> Function GetPaintTable() As PartDetailRecord()
  <OperationContract()> Function GetProcessCodesTable() As ProcessCodesRecord()

End Interface

''' <summary>
''' One tag observation as a station sends it: the data contract of the library's TagObservation,
''' member for member. ObsType holds the name of the library's ObservationType value.
''' </summary>
<DataContract(Name:="TagObservation", Namespace:="urn:RenleTro/GalaxyTRACK/AIM")>
Public Class ObservationMessage

  <DataMember(IsRequired:=True, Order:=0)> Public Timestamp As DateTime
  <DataMember(IsRequired:=True, Order:=1)> Public EPCData As String
  <DataMember(IsRequired:=True, Order:=2)> Public StationName As String
  <DataMember(IsRequired:=True, Order:=3)> Public ReaderId As Integer
  <DataMember(IsRequired:=True, Order:=4)> Public Antenna As Integer
  <DataMember(IsRequired:=True, Order:=5)> Public ObsType As String
  <DataMember(IsRequired:=True, Order:=6)> Public ErrorCode As Integer
  <DataMember(IsRequired:=True, Order:=7)> Public Code1 As String

  Public Overrides Function ToString() As String
    Return String.Format("{0:yyyy-MM-dd HH:mm:ss} {1} @{2}:{3}:{4} {5} {6} {7}", Timestamp, EPCData, StationName, ReaderId, Antenna, ObsType, ErrorCode, Code1)
  End Function

End Class

''' <summary>The last status a station sent, and when the host received it.</summary>
Public Class StationStatus

  Public Sub New(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean, ByVal Received As DateTime)
    Me.UpTime = UpTime
    Me.IsEnabled = IsEnabled
    Me.IsRunning = IsRunning
    Me.ReaderOnLine = ReaderOnLine
    Me.Received = Received
  End Sub

  Public ReadOnly Property UpTime As TimeSpan
  Public ReadOnly Property IsEnabled As Boolean
  Public ReadOnly Property IsRunning As Boolean
  Public ReadOnly Property ReaderOnLine As Boolean
  Public ReadOnly Property Received As DateTime

  Public Overrides Function ToString() As String
    Return String.Format("up {0} enabled={1} running={2} reader={3}", UpTime, IsEnabled, IsRunning, ReaderOnLine)
  End Function

End Class
