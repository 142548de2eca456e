' Wraps each host service operation in a short-lived client. Every method creates a new client
' from the named TCP endpoint configuration and the stored address, makes one call, closes it and
' stores whether the call succeeded. GetIsConnected returns that stored result, so "connected"
' means only that the most recent call of any kind worked. Exceptions never leave these methods;
' they become a failure result.
Option Strict Off
Option Explicit On 


Imports RenleTro.GalaxyTRACK.AIM
Namespace Global.ServiceConnector

Friend Class ServiceProxy

    Private _epServerAddress As System.Uri
    Private _epoServerAddress As System.ServiceModel.EndpointAddress
    ''' <summary>
    ''' Overwritten by every call, so one failed call of any kind marks the host unavailable until
    ''' another call succeeds.
    ''' </summary>
    Private mbIsAvailable As Boolean = False
    Const TcpEndpointName As String = "NetTcpBinding_IGalaxyTRACKData"

    Public Function GetIsConnected() As Boolean
        Return mbIsAvailable
    End Function

    Public Sub New(ByVal epServerAddress As System.Uri)
        _epServerAddress = epServerAddress
        _epoServerAddress = New System.ServiceModel.EndpointAddress(_epServerAddress)
        mbIsAvailable = False
    End Sub

    Public Function TryGetVersion(ByRef sVersion As String) As Boolean
        Dim bSuccess As Boolean = False
        Dim cProxy As RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient = New RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient(TcpEndpointName, _epoServerAddress)
        Try
            sVersion = cProxy.GetVersion()
            bSuccess = True
            cProxy.Close()
        Catch ex As Exception
            ' The caller gets fixed text instead of a version when the call fails.
            sVersion = "Service Unavailable"
            bSuccess = False
        End Try
        cProxy = Nothing
        mbIsAvailable = bSuccess
        Return bSuccess
    End Function


    Public Function SetStationStatus(ByVal UpTime As TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As Boolean
        Dim bSuccess As Boolean = False
        Dim cProxy As RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient = New RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient(TcpEndpointName, _epoServerAddress)
        Try
            cProxy.SetStationStatus(UpTime, IsEnabled, IsRunning, ReaderOnLine)
            cProxy.Close()
            bSuccess = True
        Catch ex As Exception
            bSuccess = False
        End Try
        cProxy = Nothing
        mbIsAvailable = bSuccess
        Return bSuccess
    End Function


    Public Function TryLogTagObservation(ByVal Obs As RenleTro.GalaxyTRACK.AIM.TagObservation) As Boolean
        Dim bSuccess As Boolean = False
        Dim cProxy As RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient = New RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient(TcpEndpointName, _epoServerAddress)
        Try
            ' Success needs both that no exception is thrown and that the reply is not flagged as
            ' an error.
            bSuccess = Not cProxy.LogTagObservation(Obs).IsError
            cProxy.Close()
        Catch ex As Exception
            bSuccess = False
        End Try
        cProxy = Nothing
        mbIsAvailable = bSuccess
        Return bSuccess
    End Function


    ''' <summary>
    ''' Returns the raw reply, or Nothing if the call threw. A Nothing reply fails at IsError, which
    ''' is caught and counts as a failure.
    ''' </summary>
    Public Function StationLogOn() As RenleTro.GalaxyTRACK.AIM.StationReply
        Dim bSuccess As Boolean = False
        Dim cProxy As RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient = New RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient(TcpEndpointName, _epoServerAddress)
        Dim Reply As RenleTro.GalaxyTRACK.AIM.StationReply = Nothing
        Try
            Reply = cProxy.StationLogOn()
            bSuccess = Not Reply.IsError
            cProxy.Close()
        Catch ex As Exception
            bSuccess = False
        End Try
        cProxy = Nothing
        mbIsAvailable = bSuccess
        Return Reply
    End Function

    ''' <summary>
    ''' Uses the same pattern as StationLogOn, so a successful logoff leaves the availability flag
    ''' True.
    ''' </summary>
    Public Function StationLogOff() As RenleTro.GalaxyTRACK.AIM.StationReply
        Dim bSuccess As Boolean = False
        Dim cProxy As RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient = New RenleTro.GalaxyTRACK.AIM.GalaxyTRACKDataClient(TcpEndpointName, _epoServerAddress)
        Dim Reply As RenleTro.GalaxyTRACK.AIM.StationReply = Nothing
        Try
            Reply = cProxy.StationLogOff()
            bSuccess = Not Reply.IsError
            cProxy.Close()
        Catch ex As Exception
            bSuccess = False
        End Try
        cProxy = Nothing
        mbIsAvailable = bSuccess
        Return Reply
    End Function


End Class

End Namespace
