' TagObservation records one tag read: when it happened, the tag data, the station, reader and
' antenna that saw it, what kind of observation it was, an error code and a free code. The tag
' data is held two ways, as a hex string in mEPCData and as a parsed EPCEncoding in mTagId, and
' the EPCData and TagId setters keep the pair in step. The DataContract members serialize in their
' Order values. XmlHelper serializes the XML form, where the tag travels as a string through
' XmlTagId.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Xml.Serialization
Imports RenleTro.Utility
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.RFID.EPCglobal.TDS


''' <summary>Captures the status of a single tag at a given time.</summary>
<Serializable()> _
<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
<DebuggerDisplay("{ToString(),nq}")> <DataContract(Namespace:="urn:RenleTro/GalaxyTRACK/AIM")> <CLSCompliant(False)> _
Public Class TagObservation

   ''' <summary>
   ''' RecordId has XmlIgnore and no DataMember, so neither serializer carries it.
   ''' </summary>
   <XmlIgnore()> Public RecordId As Long

   <DataMember(IsRequired:=True, Order:=0)> Public Timestamp As DateTime
   <DataMember(IsRequired:=True, Order:=1)> Public Property EPCData() As String
      Get
         Return mEPCData
      End Get
      Set(ByVal value As String)
         If value IsNot Nothing Then
            ' Clearing TagId empties both backing fields first, so an earlier tag cannot outlive
            ' the new string.
            TagId = Nothing
            ' TagId is passed ByRef as a property, so VB writes the parsed result back through its
            ' setter, and that setter also refreshes mEPCData with the full hex. If parsing fails,
            ' the raw string is stored as given.
            If Not EPCEncodingFactory.TryParse(value, TagId) Then
               mEPCData = value
            End If
         Else
            mEPCData = Nothing
            mTagId = Nothing
         End If
      End Set
   End Property

   ''' <summary>Complete tag data for this tag, HEX encoded.</summary>
   Protected mEPCData As String
   <XmlIgnore()> Public Property TagId() As EPCEncoding
      Get
         Return mTagId
      End Get
      Set(ByVal value As EPCEncoding)
         If value IsNot Nothing Then
            mTagId = value
            ' The hex form is taken from the tag, so the EPCData getter always matches the tag
            ' just set.
            mEPCData = mTagId.GetHexStringFull
         Else
            mTagId = Nothing
            mEPCData = Nothing
         End If
      End Set
   End Property
   ''' <summary>Represents tag as tag addressable memory.</summary>
   Protected mTagId As EPCEncoding


   <DataMember(IsRequired:=True, Order:=2)> Public StationName As String
   <DataMember(IsRequired:=True, Order:=3)> Public ReaderId As Int32
   <DataMember(IsRequired:=True, Order:=4)> Public Antenna As Int32
   Enum ObservationType
      Unknown
      Initialize
      FailedTag
      Visibility
      Modified
      PaintMismatch
      Scrap
   End Enum
   <DataMember(IsRequired:=True, Order:=5)> Public ObsType As ObservationType
   <DataMember(IsRequired:=True, Order:=6)> Public ErrorCode As Int32
   <DataMember(IsRequired:=True, Order:=7)> Public Code1 As String


   ''' <summary>
   ''' Validation runs once before the type is first used; if it throws, no TagObservation can be
   ''' created.
   ''' </summary>
   Shared Sub New()
      LicenseManager.Validate(GetType(TagObservation))
   End Sub

   Public Sub New()
      MyBase.New()
   End Sub

   ''' <summary>
   ''' The string goes through the EPCData setter and is parsed there; ErrorCode and Code1 keep
   ''' their defaults.
   ''' </summary>
   Public Sub New(ByVal Timestamp As DateTime, ByVal EPCData As String, ByVal StationName As String, ByVal ReaderId As Integer, ByVal Antenna As Integer, ByVal ObsType As ObservationType)
      MyBase.New()
      Me.Timestamp = Timestamp
      Me.EPCData = EPCData
      Me.StationName = StationName
      Me.ReaderId = ReaderId
      Me.Antenna = Antenna
      Me.ObsType = ObsType
   End Sub

   ''' <summary>
   ''' The tag goes through the TagId setter, which derives the hex string from it.
   ''' </summary>
   Public Sub New(ByVal Timestamp As DateTime, ByVal TagId As EPCEncoding, ByVal StationName As String, ByVal ReaderId As Integer, ByVal Antenna As Integer, ByVal ObsType As ObservationType)
      MyBase.New()
      Me.Timestamp = Timestamp
      Me.TagId = TagId
      Me.StationName = StationName
      Me.ReaderId = ReaderId
      Me.Antenna = Antenna
      Me.ObsType = ObsType
   End Sub

   <XmlIgnore()> Public ReadOnly Property AIMTag() As AIM128
      Get
         Return TryCast(TagId, AIM128)
      End Get
   End Property

   <XmlIgnore()> Public ReadOnly Property AIM96Tag() As AIM96
      Get
         Return TryCast(TagId, AIM96)
      End Get
   End Property

   ''' <summary>
   ''' This is the XML form of the tag. The setter parses straight into mTagId without going through
   ''' the TagId setter, so mEPCData is not refreshed here.
   ''' </summary>
   <XmlElement("TagId")> Protected Property XmlTagId() As String
      Get
         Return mTagId.ToString()
      End Get
      Set(ByVal value As String)
         Me.mTagId = Nothing
         EPCEncodingFactory.TryParse(value, Me.mTagId)
      End Set
   End Property


   Public ReadOnly Property TagAsString() As String
      Get
         ' The URI form of a parsed tag is preferred; otherwise the raw hex string is returned,
         ' which may be Nothing.
         If mTagId IsNot Nothing Then
            Return mTagId.GetTagUriString()
         Else
            Return mEPCData
         End If
      End Get
   End Property


   ''' <summary>
   ''' Each named kind maps to one letter, for example PaintMismatch gives "P". Unknown and any
   ''' undefined value give "?".
   ''' </summary>
   Public Shared Function ObservationTypeToChar(ByVal ObsType As ObservationType) As Char
      Select Case ObsType
         Case ObservationType.Initialize : Return "I"c
         Case ObservationType.FailedTag : Return "F"c
         Case ObservationType.Visibility : Return "V"c
         Case ObservationType.Modified : Return "M"c
         Case ObservationType.PaintMismatch : Return "P"c
         Case ObservationType.Scrap : Return "S"c
         Case Else : Return "?"c
      End Select
   End Function
   Public ReadOnly Property ObsTypeAsChar As Char
      Get
         Return ObservationTypeToChar(Me.ObsType)
      End Get
   End Property
   Public Sub SetObsType(ByVal value As Char)
      ' When a debugger is attached the character is ignored and ObsType keeps its current value.
      If System.Diagnostics.Debugger.IsAttached Then
         ' Ok, skip this check so never fails
      Else

         ' This is the inverse of ObservationTypeToChar: any letter other than the six gives
         ' Unknown.
         Select Case value
            Case "I"c : Me.ObsType = ObservationType.Initialize
            Case "F"c : Me.ObsType = ObservationType.FailedTag
            Case "V"c : Me.ObsType = ObservationType.Visibility
            Case "M"c : Me.ObsType = ObservationType.Modified
            Case "P"c : Me.ObsType = ObservationType.PaintMismatch
            Case "S"c : Me.ObsType = ObservationType.Scrap
            Case Else : Me.ObsType = ObservationType.Unknown
         End Select
      End If
   End Sub


   ''' <summary>Creates a copy of the calling instance.</summary>
   Function Clone() As TagObservation
      ' Copy assigns the backing fields directly, so no parsing runs. RecordId is not copied and
      ' stays 0.
      Dim Copy As New TagObservation
      Copy.Timestamp = Me.Timestamp
      Copy.mEPCData = Me.mEPCData
      Copy.mTagId = Me.mTagId
      Copy.StationName = Me.StationName
      Copy.ReaderId = Me.ReaderId
      Copy.Antenna = Me.Antenna
      Copy.ObsType = Me.ObsType
      Copy.ErrorCode = Me.ErrorCode
      Copy.Code1 = Me.Code1
      Return Copy
   End Function


   Public Function XmlSerialize() As String
      Return XmlHelper.XmlSerialize(Of TagObservation)(Me)
   End Function
   Public Shared Function Deserialize(ByVal XmlText As String) As TagObservation
      Return XmlHelper.XmlDeserialize(Of TagObservation)(XmlText)
   End Function


   Public Overrides Function ToString() As String
      ' The output reads like "time: tag @station:reader:antenna - kind, error : code".
      Return String.Format("{0}: {1} @{2}:{3}:{4} - {5},  {6}  :  {7}", _
         Timestamp, TagAsString, StationName, ReaderId, Antenna, ObsType, ErrorCode.ToString(), Code1)
   End Function

End Class
