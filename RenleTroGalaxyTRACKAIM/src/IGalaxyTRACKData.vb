Imports System.ServiceModel

''' <summary>
''' Service contract of the GalaxyTRACK host. The client endpoint "NetTcpBinding_IGalaxyTRACKData"
''' is configured in this library's app.config.
''' </summary>
<ServiceContract()> _
Public Interface IGalaxyTRACKData

    ''' <summary>
    ''' Operation and parameter names make up the wire messages, and the host's contract repeats
    ''' them, so renaming either side breaks the calls.
    ''' </summary>
    <OperationContract()> Function GetVersion() As String
    ''' <summary>
    ''' ServiceProxy counts only an exception here as a failure and ignores the IsError flag on a
    ''' refused reply.
    ''' </summary>
    <OperationContract()> Function SetStationStatus(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As StationReply
    <OperationContract()> Function LogTagObservation(ByVal TagObs As TagObservation) As StationReply
    ''' <summary>
    ''' The host refuses status, observation and log-off calls from any station that has not logged
    ''' on.
    ''' </summary>
    <OperationContract()> Function StationLogOn() As StationReply
    <OperationContract()> Function StationLogOff() As StationReply
    <OperationContract()> Function GetColorsRecord(ByVal ColorCode As Integer) As ColorsRecord
    <OperationContract()> Function GetColorsTable() As ColorsRecord()
    ''' <summary>
    ''' The host matches PartNbrPainted against each record's ToPart.
    ''' </summary>
    <OperationContract()> Function GetPaintRecordbyPaintedPart(ByVal PartNbrPainted As String) As PartDetailRecord
    ''' <summary>
    ''' The host returns the first record matching both ToPart and ColorCode, or Nothing if none
    ''' matches.
    ''' </summary>
    <OperationContract()> Function GetPaintRecordbyToPartColorCode(ByVal ToPart As String, ByVal ColorCode As Integer) As PartDetailRecord
    <OperationContract()> Function GetPaintRecordbyFromPartColorCode(ByVal FromPart As String, ByVal ColorCode As Integer) As PartDetailRecord
    <OperationContract()> Function GetPaintTable() As PartDetailRecord()
    <OperationContract()> Function GetProcessCodesTable() As ProcessCodesRecord()

End Interface
