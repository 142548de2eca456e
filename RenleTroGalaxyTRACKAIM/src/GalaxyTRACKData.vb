' Implements a WCF client proxy for the IGalaxyTRACKData contract, plus StationReply, the data
' contract that the station calls return. Each constructor picks the endpoint, either from
' configuration or from an explicit binding and address. Each operation method passes its
' arguments to MyBase.Channel and returns the service's result unchanged, with no caching or
' checks. StationReply carries either an error message or station identity, and IsError decides
' which of the two ToString reports.
Option Strict On
Imports System.ServiceModel
Imports System.Runtime.Serialization


Public Class GalaxyTRACKDataClient
    Inherits System.ServiceModel.ClientBase(Of IGalaxyTRACKData)
    Implements IGalaxyTRACKData


    ''' <summary>
    ''' Reads the endpoint for IGalaxyTRACKData from the application configuration instead of taking
    ''' it from the caller.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String)
        MyBase.New(endpointConfigurationName)
    End Sub

    ''' <summary>
    ''' The remoteAddress string replaces the address of the named configured endpoint, while the
    ''' binding still comes from that configuration.
    ''' </summary>
    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(endpointConfigurationName, remoteAddress)
    End Sub

    ''' <summary>
    ''' Builds the proxy without any configuration entry, so the caller must supply a binding that
    ''' matches the service.
    ''' </summary>
    Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
        MyBase.New(binding, remoteAddress)
    End Sub

    Public Function GetVersion() As String Implements IGalaxyTRACKData.GetVersion
        ' Every operation follows this pattern: the call runs synchronously on the ClientBase
        ' channel. Service faults and transport failures therefore reach the caller as exceptions,
        ' not as a StationReply with IsError set.
        Return MyBase.Channel.GetVersion
    End Function

    Public Function SetStationStatus(ByVal UpTime As System.TimeSpan, ByVal IsEnabled As Boolean, ByVal IsRunning As Boolean, ByVal ReaderOnLine As Boolean) As StationReply Implements IGalaxyTRACKData.SetStationStatus
        Return MyBase.Channel.SetStationStatus(UpTime, IsEnabled, IsRunning, ReaderOnLine)
    End Function

    Public Function LogTagObservation(ByVal TagObs As TagObservation) As StationReply Implements IGalaxyTRACKData.LogTagObservation
        Return MyBase.Channel.LogTagObservation(TagObs)
    End Function

    Public Function StationLogOn() As StationReply Implements IGalaxyTRACKData.StationLogOn
        Return MyBase.Channel.StationLogOn()
    End Function

    Public Function StationLogOff() As StationReply Implements IGalaxyTRACKData.StationLogOff
        Return MyBase.Channel.StationLogOff()
    End Function

    Public Function GetColorsRecord(ByVal ColorCode As Integer) As ColorsRecord Implements IGalaxyTRACKData.GetColorsRecord
        Return MyBase.Channel.GetColorsRecord(ColorCode)
    End Function

    Public Function GetColorsTable() As ColorsRecord() Implements IGalaxyTRACKData.GetColorsTable
        Return MyBase.Channel.GetColorsTable()
    End Function

    Public Function GetPaintRecordbyPaintedPart(ByVal PartNbrPainted As String) As PartDetailRecord Implements IGalaxyTRACKData.GetPaintRecordbyPaintedPart
        Return MyBase.Channel.GetPaintRecordbyPaintedPart(PartNbrPainted)
    End Function

    Public Function GetPaintRecordbyToPartColorCode(ByVal ToPart As String, ByVal ColorCode As Integer) As PartDetailRecord Implements IGalaxyTRACKData.GetPaintRecordbyToPartColorCode
        Return MyBase.Channel.GetPaintRecordbyToPartColorCode(ToPart, ColorCode)
    End Function

    ''' <summary>
    ''' Differs from GetPaintRecordbyToPartColorCode only in which part number is sent with the
    ''' color code.
    ''' </summary>
    Public Function GetPaintRecordbyFromPartColorCode(ByVal FromPart As String, ByVal ColorCode As Integer) As PartDetailRecord Implements IGalaxyTRACKData.GetPaintRecordbyFromPartColorCode

        Return MyBase.Channel.GetPaintRecordbyFromPartColorCode(FromPart, ColorCode)
    End Function

    Public Function GetPaintTable() As PartDetailRecord() Implements IGalaxyTRACKData.GetPaintTable
        Return MyBase.Channel.GetPaintTable()
    End Function

    Public Function GetProcessCodesTable() As ProcessCodesRecord() Implements IGalaxyTRACKData.GetProcessCodesTable
        Return MyBase.Channel.GetProcessCodesTable()
    End Function

End Class

<System.Runtime.Serialization.DataContract()> _
Public Class StationReply

    ''' <summary>
    ''' A default reply means success and is stamped with the local clock. The other constructors
    ''' never set CurrentTime, so their replies carry Date's default value unless the service fills
    ''' it.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.ErrorMsg = Nothing
        Me.IsError = False
        Me.CurrentTime = Date.Now
    End Sub
    ''' <summary>
    ''' Marks the reply as failed; the station fields are cleared, so ToString reports only
    ''' ErrorMsg.
    ''' </summary>
    Public Sub New(ByVal ErrorMsg As String)
        MyBase.New()
        Me.IsError = True
        Me.ErrorMsg = ErrorMsg
        Me.StationName = Nothing
        Me.StationDescription = Nothing
        Me.StationIPAddress = Nothing
    End Sub
    ''' <summary>
    ''' A success reply that carries the station's identity.
    ''' </summary>
    Public Sub New(ByVal StationName As String, ByVal StationDescription As String, ByVal StationIPAddress As String)
        MyBase.New()
        Me.IsError = False
        Me.ErrorMsg = Nothing
        Me.StationName = StationName
        Me.StationDescription = StationDescription
        Me.StationIPAddress = StationIPAddress
    End Sub

    ''' <summary>
    ''' Order fixes where each member sits in the serialized message. IsRequired False lets a reply
    ''' that lacks any member still deserialize, leaving that field at its default.
    ''' </summary>
    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=0)> _
    Public CurrentTime As Date

    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=1)> _
    Public ErrorMsg As String

    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=2)> _
    Public IsError As Boolean

    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=3)> _
    Public StationDescription As String

    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=4)> _
    Public StationIPAddress As String

    <System.Runtime.Serialization.DataMember(IsRequired:=False, Order:=5)> _
    Public StationName As String

    ''' <summary>
    ''' For example, New("timeout") gives "Error: timeout", and New("S1", "Dock", "addr") gives
    ''' "Name:S1 Description:Dock IPAddress:addr".
    ''' </summary>
    Public Overrides Function ToString() As String
        If Me.IsError Then
            Return "Error: " & Me.ErrorMsg
        Else
            Return String.Format("Name:{0} Description:{1} IPAddress:{2}", Me.StationName, Me.StationDescription, Me.StationIPAddress)
        End If
    End Function

End Class
