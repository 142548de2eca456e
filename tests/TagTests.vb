Imports RenleTro.GalaxyTRACK.AIM
Imports RenleTro.RFID.EPCglobal.TDS
Imports Xunit

''' <summary>
''' Round-trip tests for the AIM tag encodings. Each builds a tag from fields and encodes it to hex,
''' a URI, data words or XML, then decodes it back and compares fields or uses Equals. The
''' constructor enters the design-time licence context and registers the three factories before any
''' tag is made. A final test feeds malformed hex and URIs, some built by the nested AIM96Words,
''' which overwrites one bit field of an encoded tag.
''' </summary>
Public Class TagTests

  Public Sub New()
    Licence.UseDesignTimeContext()
    AIM96Factory.Register()
    AIM128Factory.Register()
    AIMPlacardFactory.Register()
  End Sub

  Private Shared Function NewAIM96() As AIM96
    ' Fixed field values shared by several tests, so encodings from separate calls compare equal.
    Return New AIM96(AIM96.FilterValues.Pallet, AIM96.ProcessCodes.Painted, 3, 123456, 7, 12, "2015-3-7", 4242)
  End Function

  <Fact>
  Public Sub AIM96FromFieldsSurvivesHexAndUri()
    Dim tag As AIM96 = NewAIM96()
    Dim decoded As AIM96 = AIM96.TryConvertTagHexToAIM96(tag.GetHexStringFull())

    Assert.NotNull(decoded)
    Assert.Equal(AIM96.FilterValues.Pallet, decoded.FilterValue)
    Assert.Equal(AIM96.ProcessCodes.Painted, decoded.ProcCode)
    Assert.Equal(3, decoded.PaintCount)
    Assert.Equal(123456UI, decoded.PartNumber)
    Assert.Equal(7, decoded.PlantCode)
    Assert.Equal(12, decoded.StationId)
    Assert.Equal(#3/7/2015#, decoded.MfrDate)
    Assert.Equal(4242US, decoded.SerialNumber)
    Assert.True(decoded.IsValid())
    Assert.True(decoded.Equals(tag))

    Dim uri As String = tag.GetTagUriString()
    ' The URI lists the eight constructor fields in constructor order, with the date written as
    ' yyyy-MM-dd.
    Assert.Equal("urn:mellelio:tag:aim-96:2.2.3.123456.7.12.2015-03-07.4242", uri)
    Assert.True(tag.Equals(AIM96.ParseTagEncodingURI(uri)))
    ' Parsing accepts the URI with or without the "urn:mellelio:tag:" prefix.
    Assert.True(tag.Equals(AIM96.ParseTagEncodingURI(uri.Substring("urn:mellelio:tag:".Length))))
    ' UniqueData writes MfrDate in the current culture's default form.
    Assert.Equal($"2.3.123456  >  07.12.{#3/7/2015#}.04242", tag.GetDisplayString())
  End Sub

  <Fact>
  Public Sub AIM96DecodesFromWordsAndRawUri()
    Dim tag As AIM96 = NewAIM96()
    Dim hex As String = tag.GetHexStringFull()
    ' 28 hex digits give seven 16-bit words: the first word of the hex string and six data words.
    Dim words As UInt16() = Enumerable.Range(0, 7).Select(Function(i) Convert.ToUInt16(hex.Substring(i * 4, 4), 16)).ToArray()

    Assert.True(tag.Equals(AIM96.TryConvertTagDataToAIM96(words)))
    ' The raw URI carries the hex after its first four digits, behind the x0A prefix.
    Assert.True(tag.Equals(AIM96.TryConvertRawURItoAIM96("urn:epc:raw:96.x0A.x" & hex.Substring(4))))
  End Sub

  <Fact>
  Public Sub AIM128FromFieldsSurvivesHex()
    Dim tag As New AIM128(AIM128.FilterValues.Grouping, 40, 5, "AB-12345", 3, 4, "2020-03-01", 77)
    Dim decoded As AIM128 = AIM128.TryConvertTagHexToAIM128(tag.GetHexStringFull())

    Assert.NotNull(decoded)
    Assert.Equal("AB-12345", decoded.PartNumber)
    Assert.Equal(40, decoded.ProcessCode)
    Assert.Equal(3, decoded.PlantCode)
    Assert.Equal(4, decoded.StationId)
    Assert.Equal(#3/1/2020#, decoded.MfrDate)
    Assert.Equal(77US, decoded.SerialNumber)
    ' The AIM-96 decoder returns Nothing for AIM-128 hex rather than misreading it.
    Assert.Null(AIM96.TryConvertTagHexToAIM96(tag.GetHexStringFull()))

    ' A part number may hold periods, but only characters 0x20 through 0x7F.
    Assert.Equal("AB.12", AIM128.ParseTagEncodingURI("urn:mellelio:tag:aim-128:1.40.5.AB.12.3.4.2020-03-01.77").PartNumber)
    ' A tab is below 0x20, so the constructor throws EPCFieldInvalidException.
    Assert.Throws(Of EPCFieldInvalidException)(Function() New AIM128(AIM128.FilterValues.Grouping, 40, 5, "AB" & vbTab & "12", 3, 4, "2020-03-01", 77))
  End Sub

  <Fact>
  Public Sub PlacardColourCodeFromHexWordsAndUri()
    Dim tag As New AIMPlacard(1234)

    Assert.Equal(1234US, AIMPlacard.TryConvertTagHexToAIMPlacard(tag.GetHexStringFull()).ColorCode)
    ' The colour code travels as the second of the six data words.
    Assert.True(tag.Equals(AIMPlacard.TryConvertTagDataToAIMPlacard(AIMPlacard.DefaultPC, New UInt16() {&H400US, 1234US, 0, 0, 0, 0})))
    Assert.Equal(1234US, AIMPlacard.ParseTagEncodingURI("urn:mellelio:tag:aim-placard:4.0.1234").ColorCode)
    Assert.Equal(1234US, AIMPlacard.ParseTagEncodingURI("aim-placard:4.0.1234").ColorCode)
    Dim none As AIMPlacard = Nothing
    ' A colour code of 0 is refused, and the parse reports False.
    Assert.False(AIMPlacard.TryParseTagEncodingURI("aim-placard:4.0.0", none))
  End Sub

  <Fact>
  Public Sub TagObservationSurvivesXml()
    Dim tag As AIM96 = NewAIM96()
    Dim observation As New TagObservation(#12/1/2026 8:30:00 AM#, tag.GetHexStringFull(), "Station 7", 2, 1, TagObservation.ObservationType.Visibility)
    observation.Code1 = "ok"

    Dim copy As TagObservation = TagObservation.Deserialize(observation.XmlSerialize())

    Assert.True(tag.Equals(copy.AIM96Tag))
    Assert.Equal(tag.GetTagUriString(), copy.TagAsString)
    Assert.Equal(observation.Timestamp, copy.Timestamp)
    Assert.Equal("Station 7", copy.StationName)
    Assert.Equal(2, copy.ReaderId)
    Assert.Equal(1, copy.Antenna)
    Assert.Equal("ok", copy.Code1)
    ' The Visibility type round-trips as 'V', and SetObsType maps 'S' to Scrap.
    Assert.Equal("V"c, copy.ObsTypeAsChar)
    copy.SetObsType("S"c)
    Assert.Equal(TagObservation.ObservationType.Scrap, copy.ObsType)
    Assert.Equal(tag.GetHexStringFull(), observation.Clone().TagId.GetHexStringFull())
  End Sub

  <Fact>
  Public Sub UnreadableTagTextGivesNothing()
    Dim hex As String = NewAIM96().GetHexStringFull()
    ' Wrong length, a foreign AFI (&H0C), and day 366 of 2015 in the date field.
    Assert.Null(AIM96.TryConvertTagHexToAIM96(hex.Substring(0, hex.Length - 4)))
    Assert.Null(AIM96.TryConvertTagHexToAIM96("310C" & hex.Substring(4)))
    Dim badDay As New AIM96Words(hex)
    ' Bits 27 down to 14 hold the date: (15 << 9) Or 366 = 7680 + 366 = 8046, so the low 9 bits
    ' carry the day and the upper 5 bits carry the year.
    badDay.SetBits(27, 14, (15 << 9) Or 366)
    Assert.Null(AIM96.TryConvertTagHexToAIM96(badDay.Hex))
    ' Right length and toggle bit, but the AFI &H0C belongs to neither encoding.
    Assert.False(AIM96.IsValidGen2PC(Functions.EncodeProtocolControl(6, True, &HC)))
    Assert.False(AIM128.IsValidGen2PC(Functions.EncodeProtocolControl(8, True, &HC)))

    Dim parsed As AIM96 = Nothing
    ' Plant 0, serial 0 and 29 February 2015 are each refused, and parsed stays Nothing
    ' throughout.
    Assert.False(AIM96.TryParseTagEncodingURI("aim-96:2.2.3.123456.0.12.2015-03-07.4242", parsed))
    Assert.False(AIM96.TryParseTagEncodingURI("aim-96:2.2.3.123456.7.12.2015-03-07.0", parsed))
    Assert.False(AIM96.TryParseTagEncodingURI("aim-96:2.2.3.123456.7.12.2015-02-29.4242", parsed))
    Assert.Null(parsed)
  End Sub

  ''' <summary>Hex text of a 96-bit tag with one field overwritten.</summary>
  Private Class AIM96Words
    ''' <summary>
    ''' The 96 data bits as '0' and '1' characters, most significant first.
    ''' </summary>
    Private ReadOnly mBits As New Text.StringBuilder()

    Public Sub New(ByVal Hex As String)
      ' The first four hex digits are kept aside, and each remaining digit expands to four bits.
      For Each c As Char In Hex.Substring(4)
        mBits.Append(Convert.ToString(Convert.ToInt32(c.ToString(), 16), 2).PadLeft(4, "0"c))
      Next
      mPC = Hex.Substring(0, 4)
    End Sub

    Private ReadOnly mPC As String

    Public Sub SetBits(ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal Value As Integer)
      Dim text As String = Convert.ToString(Value, 2).PadLeft(HiBit - LoBit + 1, "0"c)
      ' Bits are numbered from 95 at the left end down to 0. For HiBit 27 the 14 characters
      ' replace indices 68 through 81.
      mBits.Remove(95 - HiBit, text.Length).Insert(95 - HiBit, text)
    End Sub

    Public ReadOnly Property Hex As String
      Get
        Dim bits As String = mBits.ToString()
        ' The 24 groups of four bits become uppercase hex digits again, placed after the saved
        ' first four digits.
        Return mPC & String.Concat(Enumerable.Range(0, 24).Select(Function(i) Convert.ToInt32(bits.Substring(i * 4, 4), 2).ToString("X")))
      End Get
    End Property
  End Class

End Class
