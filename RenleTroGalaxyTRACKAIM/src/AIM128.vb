Imports System.ComponentModel
Imports System.Text.RegularExpressions
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.RFID.EPCglobal.TDS.EPCEncoding
Imports RenleTro.Utility
Imports RenleTro.GalaxyTRACK.AIM.MelleLio

<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
<CLSCompliant(False)> _
Partial Public Class AIM128
    Inherits MelleLioTag
    Implements IComparable(Of AIM128), IEquatable(Of AIM128)

#Region "Constants"
    ''' <summary>
    ''' Number of bits in serialized TDS 
    ''' </summary>
    ''' <remarks></remarks>
    Public Const NumBits As Integer = 128
    ''' <summary>
    ''' TDS Encoding Scheme identifier
    ''' </summary>
    ''' <remarks></remarks>
    Public Const EncodingScheme As String = "AIM-128"
    ''' <summary>
    ''' Uri Tag Type for EPC tag encoding
    ''' </summary>
    ''' <remarks></remarks>
    Public Const UriTagType As String = "aim-128"
    ''' <summary>
    ''' AIM-128 Uri Pattern
    ''' </summary>
    ''' <remarks></remarks>
    Public Const UriRegexPatternPrefix As String = "urn:mellelio:tag:" & UriTagType & ":"

    ' Individual pattern fragments
    Private Const _RE_FilterValue As String = "[0-3]"
    ''' <summary>
    ''' Accepts 0 through 63 with no leading zeros, matching MinProcessCode and MaxProcessCode.
    ''' </summary>
    Private Const _RE_ProcessCode As String = "([0-9]|[1-5][0-9]|6[0-3])"
    ''' <summary>
    ''' Accepts 0 through 31 with no leading zeros, matching MinPaintCount and MaxPaintCount.
    ''' </summary>
    Private Const _RE_PaintCount As String = "([0-9]|[1-2][0-9]|3[0-1])"
    ''' <summary>
    ''' One to nine characters from 0x20 through 0x7F, the same bounds as MinPartNumberChar,
    ''' MaxPartNumberChar and MaxPartNumberLength.
    ''' </summary>
    Private Const _RE_PartNumber As String = "[\x20-\x7F]{1,9}"
    Private Const _RE_PlantCode As String = "([1-9]|[1-2][0-9]|3[0-1])"
    Private Const _RE_StationId As String = "([1-9]|[1-2][0-9]|3[0-1])"
    ''' <summary>
    ''' Years 2014 through 2031, the span of MinMfrDate and MaxMfrDate; month and day may carry a
    ''' leading zero.
    ''' </summary>
    Private Const _RE_MfrDateCombined As String = "(201[4-9]|202[0-9]|203[0-1])-(0?[1-9]|1[0-2])-(0?[1-9]|[1-2][0-9]|3[0-1])"
    ''' <summary>
    ''' Accepts 1 through 16383 with no leading zeros. 16383 is 2^14 - 1, the largest value in the
    ''' 14-bit serial field.
    ''' </summary>
    Private Const _RE_SerialNumber As String = "([1-9]|[1-9][0-9]|[1-9][0-9][0-9]|[1-9][0-9][0-9][0-9]|1[0-5][0-9][0-9][0-9]|16[0-2][0-9][0-9]|163[0-7][0-9]|1638[0-3])"

    ' Aggregate pattern fragment
    Public Const UriRegexPatternTagBody As String = _
        _RE_FilterValue & "\." & _
        _RE_ProcessCode & "\." & _
        _RE_PaintCount & "\." & _
        _RE_PartNumber & "\." & _
        _RE_PlantCode & "\." & _
        _RE_StationId & "\." & _
        _RE_MfrDateCombined & "\." & _
        _RE_SerialNumber
    ''' <summary>
    ''' AIM-128 Full URI Regex Pattern (case-insensitive)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const UriRegexPatternTag As String = "^(?i)" & UriRegexPatternPrefix & "(?-i)" & UriRegexPatternTagBody & "$"
    ''' <summary>
    ''' AIM-128 Shortened URI Regex Pattern (case-insensitive)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const UriRegexPatternTagShort As String = "^(?i)" & UriTagType & ":(?-i)" & UriRegexPatternTagBody & "$"


    ''' <summary>
    ''' Minimum Legal Value for AIM-128 Filter Value
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinFilterValue As Byte = 0
    ''' <summary>
    ''' Maximum Legal Value for AIM-128 Filter Value
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxFilterValue As Byte = 7

    ''' <summary>
    ''' Minimum Legal Value for Process Code
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinProcessCode As Byte = &H0
    ''' <summary>
    ''' Maximum Legal Value for Process Code
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxProcessCode As Byte = &H3F

    ''' <summary>
    ''' Minimum Legal Value for Paint Count
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinPaintCount As Byte = &H0
    ''' <summary>
    ''' Maximum Legal Value for Paint Count
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxPaintCount As Byte = &H1F

    ''' <summary>
    ''' Smallest Legal Value for any Character in Part Number
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinPartNumberChar As Byte = &H20
    ''' <summary>
    ''' Largest Legal Value for any Character in Part Number
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxPartNumberChar As Byte = &H7F

    ''' <summary>
    ''' Maximum # of Valid Characters in Part Number (unpadded)
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxPartNumberLength As Byte = 9

    ''' <summary>
    ''' Minimum Legal Value for Plant Code
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinPlantCode As Byte = &H1
    ''' <summary>
    ''' Maximum Legal Value for Plant Code
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxPlantCode As Byte = &H1F

    ''' <summary>
    ''' Minimum Legal Value for Station Id
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinStationId As Byte = &H1
    ''' <summary>
    ''' Maximum Legal Value for Station Id
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxStationId As Byte = &H1F

    ''' <summary>
    ''' Minimum Legal Value for Mfr Date
    ''' Sequential ordinal value to facilitate time arithmetic
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinMfrDate As Date = #1/1/2014#
    ''' <summary>
    ''' Maximum Legal Value for Mfr Date
    ''' A Julia date will never exceed this value, due to encoding constraints minus incorporating leap year logic.
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxMfrDate As Date = #12/31/2031#

    ''' <summary>
    ''' Minimum Legal Value for Serial Number
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MinSerialNumber As UInt16 = 1
    ''' <summary>
    ''' Maximum Legal Value for Serial Number
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MaxSerialNumber As UInt16 = 16383

    ''' <summary>
    ''' Formatting String for Mfr Date Retrieval
    ''' </summary>
    ''' <remarks></remarks>
    Public Const MfrDateFormat As String = "yyyy-MM-dd"

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Get the 3-bit AIM Filter Value for this tag.
    ''' NOTE: This field is stored in Gen2PC bits 0-2 (Lowest AFI Bits)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Property FilterValue() As FilterValues
        Get
            ' The filter value lives in the AFI of the protocol control word, not in the EPC bits.
            Dim retval As FilterValues = AFIToFilterValue(AFI)
            ValidateFilterValue(retval)
            Return retval
        End Get
        Set(ByVal value As FilterValues)
            ValidateFilterValue(value)
            ' Replaces the whole protocol control word, so every other PC bit takes the value
            ' FilterValueToGen2PC builds.
            mProtocolControl = FilterValueToGen2PC(value)
        End Set
    End Property

    ''' <summary>
    ''' 6-Bit Reserved field 1
    ''' TDS name: "Spare"
    ''' Permissible range: 0:0
    ''' TDS Bits: 210-205.  Encoded Bits: 127-122
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Reserved_1() As Byte
        Get
            ' A range of 0 to 0 means these six bits must always be zero.
            Return MyBase.GetEPCField(_FS(210), 127, 122, 0, 0)
        End Get
        Set(ByVal value As Byte)
            MyBase.SetEPCField(_FS(210), 127, 122, 0, 0, value)
        End Set
    End Property

    ''' <summary>
    ''' 6-bit Process Code
    ''' Permissible range: 0:63
    ''' TDS Bits: 204-199.  Encoded Bits: 121-116
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ProcessCode() As Byte
        Get
            ' Six bits hold 0 through 63, so every bit pattern is in range.
            Return MyBase.GetEPCField(_FS(234), 121, 116, MinProcessCode, MaxProcessCode)
        End Get
        Set(ByVal value As Byte)
            MyBase.SetEPCField(_FS(234), 121, 116, MinProcessCode, MaxProcessCode, value)
        End Set
    End Property

    ''' <summary>
    ''' 5-Bit Paint Count
    ''' Permissible range: 0:31
    ''' TDS Bits: 198-194.  Encoded Bits: 115-111
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PaintCount() As Byte
        Get
            ' Only this class and its subclasses can set the paint count.
            Return MyBase.GetEPCField(_FS(262), 115, 111, MinPaintCount, MaxPaintCount)
        End Get
        Protected Set(ByVal value As Byte)
            MyBase.SetEPCField(_FS(262), 115, 111, MinPaintCount, MaxPaintCount, value)
        End Set
    End Property

    ''' <summary>
    ''' 7-bit ASCII Character, Left-Padded with Zeroes.
    ''' Permissible range: ASCII 32 thru 127
    ''' TDS bits: 193-130.  Encoded bits: 110-48
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PartNumber() As String
        Get
            ' Bits 110 to 48 are 63 bits, which is nine characters of 7 bits each.
            Return MyBase.GetEPCField(_FS(288), 110, 48, 7, AddressOf DecodePartNumber)
        End Get
        Set(ByVal value As String)
            MyBase.SetEPCField(_FS(288), 110, 48, 7, AddressOf EncodePartNumber, value)
        End Set
    End Property

    ''' <summary>
    ''' 10-Bit Reserved field 2
    ''' TDS Name: "Serialization Indicator"
    ''' Permissible Range: 0:0
    ''' TDS Bits: 129-120.  Encoded Bits: 47-38
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Reserved_2() As UInt16
        Get
            ' Ten reserved bits, which must always be zero.
            Return CByte(MyBase.GetEPCField(_FS(314), 47, 38, 0, 0))
        End Get
        Set(ByVal value As UInt16)
            MyBase.SetEPCField(_FS(314), 47, 38, 0, 0, value)
        End Set
    End Property

    ''' <summary>
    ''' 5-Bit Positive Integer
    ''' Permissible Range: 1:31
    ''' TDS Bits: 119-115.  Encoded Bits: 37-33
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PlantCode() As Byte
        Get
            ' Five bits hold 0 through 31. Zero is rejected because the minimum is 1.
            Return MyBase.GetEPCField(_FS(338), 37, 33, MinPlantCode, MaxPlantCode)
        End Get
        Set(ByVal value As Byte)
            MyBase.SetEPCField(_FS(338), 37, 33, MinPlantCode, MaxPlantCode, value)
        End Set
    End Property

    ''' <summary>
    ''' 5-Bit Positive Integer
    ''' Permissible Range: 1:31
    ''' TDS Bits: 114-110.  Encoded Bits: 32-28
    ''' </summary>
    ''' <remarks></remarks>
    Public Property StationId() As Byte
        Get
            Return MyBase.GetEPCField(_FS(362), 32, 28, MinStationId, MaxStationId)
        End Get
        Set(ByVal value As Byte)
            MyBase.SetEPCField(_FS(362), 32, 28, MinStationId, MaxStationId, value)
        End Set
    End Property

    ''' <summary>
    ''' Manufacture date.
    ''' Encoded as (year - 2000) in the upper bits and the julian day in the lower 9 bits.
    ''' Permissible Range: 2014-01-01 thru 2031-12-31
    ''' Encoded Bits: 27-14
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MfrDate() As DateTime
        Get
            ' The 14-bit field goes through EncodeMfrDate and DecodeMfrDate instead of a plain
            ' range check.
            Return MyBase.GetEPCField(_FS(174), 27, 14, AddressOf DecodeMfrDate)
        End Get
        Set(ByVal value As DateTime)
            MyBase.SetEPCField(_FS(174), 27, 14, AddressOf EncodeMfrDate, value)
        End Set
    End Property

#Region "AIM-128 Datatype Cast Convenience Accessors"

    ''' <summary>
    ''' Convenience Accessor
    ''' Year component of MfrDate, relative to 2000.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property YearValue() As Byte
        Get
            ' MfrDate decodes only within 2014 through 2031, so the result is 14 through 31 and
            ' fits a Byte.
            Return MfrDate.Year - 2000
        End Get
    End Property

    ''' <summary>
    ''' Convenience Accessor
    ''' DayOfYear component of MfrDate.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DayOfYear() As UInt16
        Get
            Return MfrDate.DayOfYear
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Serial Number.
    ''' Permissible Range: 1:16383
    ''' TDS Bits: 93-80.  Encoded Bits: 13-0
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SerialNumber() As UInt16
        Get
            ' Fourteen bits hold 0 through 16383. Zero is rejected because the minimum is 1.
            Return MyBase.GetEPCField(_FS(386), 13, 0, MinSerialNumber, MaxSerialNumber)
        End Get
        Set(ByVal value As UInt16)
            MyBase.SetEPCField(_FS(386), 13, 0, MinSerialNumber, MaxSerialNumber, value)
        End Set
    End Property

    ''' <summary>
    ''' Universally-unique Item identifier.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UniqueId() As UInt64
        Get
            ' Bits 47 to 0 cover Reserved_2, PlantCode, StationId, MfrDate and SerialNumber as one
            ' 48-bit number.
            Return MyBase.GetEPCField(_FS(416), 47, 0)
        End Get
    End Property

    ''' <summary>
    ''' MelleLio Item Data Field.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ItemData() As String
        Get
            Return String.Format(_FS(438), ProcessCode, PaintCount, PartNumber)
        End Get
    End Property

    ''' <summary>
    ''' MelleLio Unique Data Field
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property UniqueData() As String
        Get
            Return String.Format(_FS(476), PlantCode, StationId, MfrDate, SerialNumber)
        End Get
    End Property

    ''' <summary>
    ''' Convert this AIM128 object to its encoding string
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function GetEncodingString() As String
        Return String.Format(_FS(544), FilterValue, ItemData, UniqueData)
    End Function

    ''' <summary>
    ''' Convert this AIM128 object to a string suitable for presentation (Item Data plus Unique Data)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDisplayString() As String
        Return String.Format(_FS(574), ItemData, UniqueData)
    End Function
#End Region

#Region "Compare and Equals Implementations"
    ''' <summary>
    ''' Compare vs another object
    ''' </summary>
    ''' <param name="obj"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal obj As Object) As Integer
        ' An object that is not a MelleLioTag reaches Compare as Nothing.
        Dim other As MelleLioTag = TryCast(obj, MelleLioTag)
        Return Compare(Me, other)
    End Function

    ''' <summary>
    ''' Strongly-typed Compare
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function CompareTo(ByVal other As AIM128) As Integer Implements IComparable(Of AIM128).CompareTo
        Return Compare(Me, other)
    End Function
    ''' <summary>
    ''' Equality Semantics
    ''' </summary>
    ''' <param name="other"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Equals(ByVal other As AIM128) As Boolean Implements IEquatable(Of AIM128).Equals
        ' Equality is byte-wise tag memory equality, not a field-by-field comparison.
        Return (Compare(Me, other) = 0)
    End Function

    ''' <summary>
    ''' Trivial byte by byte ordering.
    ''' </summary>
    ''' <param name="v1"></param>
    ''' <param name="v2"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Compare(ByVal v1 As MelleLioTag, ByVal v2 As MelleLioTag) As Integer
        ' Ordering follows raw tag memory, so it does not sort by date or serial number.
        Return EPCMemory.Compare(v1, v2)
    End Function

#End Region

#Region "Class Validation, Generation"
    ''' <summary>
    ''' Checks the raw encoded bits against the same ranges the setters enforce, without throwing.
    ''' AndAlso stops at the first field that fails.
    ''' </summary>
    Public Overloads Function IsValid() As Boolean
        Dim retval As Boolean

        retval = True

        ' Validate Individual Fields
        retval = retval AndAlso IsEPCFieldInRange(_FS(210), 127, 122, 0, 0)
        retval = retval AndAlso IsEPCFieldInRange(_FS(234), 121, 116, MinProcessCode, MaxProcessCode)
        retval = retval AndAlso IsEPCFieldInRange(_FS(262), 115, 111, MinPaintCount, MaxPaintCount)
        ' The raw nine bytes must decode to at least one character in range. An all-zero part
        ' number field fails.
        retval = retval AndAlso IsPartNumberValid(GetEPCField(_FS(288), 110, 48, 7))
        retval = retval AndAlso IsEPCFieldInRange(_FS(314), 47, 38, 0, 0)

        retval = retval AndAlso IsEPCFieldInRange(_FS(338), 37, 33, MinPlantCode, MaxPlantCode)
        retval = retval AndAlso IsEPCFieldInRange(_FS(362), 32, 28, MinStationId, MaxStationId)
        ' The raw 14-bit date must decode to a real day between MinMfrDate and MaxMfrDate.
        retval = retval AndAlso IsMfrDateValid(GetEPCField(_FS(174), 27, 14))

        retval = retval AndAlso IsEPCFieldInRange(_FS(386), 13, 0, MinSerialNumber, MaxSerialNumber)

        Return retval
    End Function

    ''' <summary>
    ''' Create a tag in this encoding from an untyped tag.
    ''' </summary>
    ''' <param name="Data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertTagDataToAIM128(ByVal Data() As UInt16) As AIM128
        If Data Is Nothing Then Return Nothing
        ' 128 bits is 8 EPC words, plus one protocol control word first, so 9 words in total.
        If Data.Length <> (NumBits \ 16 + 1) Then Return Nothing
        ' Word 0 is the Gen2 protocol control word.
        Dim Gen2PC As UInt16 = Data(0)
        Dim EPCData() As UInt16 = ArrayEx.GetSubset(Of UInt16)(Data, 1, NumBits \ 16)
        Return TryConvertTagDataToAIM128(Gen2PC, EPCData)
    End Function

    ''' <summary>
    ''' Create a tag in this encoding from untyped tag.
    ''' </summary>
    ''' <param name="Gen2PC"></param>
    ''' <param name="EPCData"></param>
    ''' <returns>AIM128 object</returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertTagDataToAIM128(ByVal Gen2PC As UInt16, ByVal EPCData() As UInt16) As AIM128
        If EPCData Is Nothing Then Return Nothing
        ' Exactly 8 words, which is 128 bits of EPC data.
        If EPCData.Length <> (NumBits \ 16) Then Return Nothing

        ' TryCast returns Nothing when the data parses as some other encoding scheme.
        Return TryCast(TryConvertTagDataToEPCEncoding(Gen2PC, EPCData), AIM128)
    End Function
    ''' <summary>
    ''' Create a tag in this encoding from a pure hex string.
    ''' </summary>
    ''' <param name="HexString"></param>
    ''' <returns>AIM128 object</returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertTagHexToAIM128(ByVal HexString As String) As AIM128
        If String.IsNullOrEmpty(HexString) Then Return Nothing

        Return TryCast(TryConvertTagHexToEPCEncoding(HexString), AIM128)
    End Function

    ''' <summary>
    ''' Create a tag in this encoding from a string rendering of a URI.
    ''' </summary>
    ''' <param name="RawURI">String of form [filter]-[itemdata]-[uniquedata]</param>
    ''' <returns>AIM128 object, or null on failure</returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertRawURItoAIM128(ByVal RawURI As String) As AIM128
        If String.IsNullOrEmpty(RawURI) Then Return Nothing

        Return TryCast(TryConvertRawURIToEPCEncoding(RawURI), AIM128)
    End Function

    ''' <summary>
    ''' Attempt to convert a TDS hex string into an EPCEncoding-base object.
    ''' No exceptions thrown on failure.
    ''' </summary>
    ''' <returns>NULL on failure, EPCEncoding wrapper on success.</returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertTagHexToEPCEncoding(ByVal TagHex As String) As EPCEncoding
        ' Any exception becomes Nothing, so callers only need to test for Nothing.
        Try
            ' Parse and return AIM128
            Dim retval As EPCEncoding = Nothing
            EPCEncodingFactory.TryParseHex(TagHex, retval)
            Return retval

        Catch ex As Exception
            ' Blind failure
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Attempt to convert an untyped tag into an EPCEncoding-based object.
    ''' No exceptions thrown on failure.
    ''' </summary>
    ''' <param name="EPCData"></param>
    ''' <returns>NULL on failure, EPCEncoding wrapper on success.</returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertTagDataToEPCEncoding(ByVal Gen2PC As UInt16, ByVal EPCData() As UInt16) As EPCEncoding
        Try
            ' Rebuilds one hex string from the PC word and the EPC words, so the factory picks the
            ' encoding scheme from the full tag.
            Dim TagHex As String = Gen2PC.ToString(_FS(592)) & _FS(600) & _
                ArrayEx.AsString(Of UInt16)(EPCData, _FS(592), Nothing)

            ' Parse and return AIM128
            Dim retval As EPCEncoding = Nothing
            EPCEncodingFactory.TryParseHex(TagHex, retval)
            Return retval

        Catch
            ' Blind failure
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Attempt to convert a Raw URI string into an EPCEncoding object.
    ''' No exceptions thrown on failure.
    ''' </summary>
    ''' <param name="RawURI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryConvertRawURIToEPCEncoding(ByVal RawURI As String) As EPCEncoding
        Try
            ' Parse RawURI
            Dim retval As EPCEncoding = Nothing
            ' An unparsable URI leaves retval as Nothing. A thrown exception also yields Nothing.
            EPCEncodingFactory.TryParseRawUri(RawURI, retval)
            Return retval

        Catch ex As Exception
            ' Blind failure
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Static constructor.
    ''' </summary>
    ''' <remarks></remarks>
    Shared Sub New()
        ' Runs once, before any shared or instance member of AIM128 is used. A failed license
        ' check throws here, and the type cannot be used afterwards.
        LicenseManager.Validate(GetType(AIM128))
    End Sub
#End Region

#Region "URI Construction, Validation, and Parsing"
    ''' <summary>
    ''' Parse a string of form [FilterValue].[Data].[SerialInfo] into an AIM128.
    ''' Best effort to extract fields, raising exceptions on failure.
    ''' </summary>
    ''' <param name="Uri">TDS Encoding Uri of form "[FilterValue].[Data]"</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ParseTagEncodingURI(ByVal Uri As String) As AIM128
        ' Allow TDS Default headers to be skipped
        If Regex.IsMatch(Uri, _FS(606)) Then
            ' A URI that matches _FS(606) gets _FS(1302) put in front, so the full pattern below
            ' can judge it.
            Uri = _FS(1302) & Uri
        End If

        ' Only the prefix is case-insensitive. The body is matched case-sensitively and must span
        ' the whole string.
        If Regex.Match(Uri, UriRegexPatternTag).Success Then

            ' Split Uri into fields. The part number may hold periods and colons itself, so the
            ' body is taken after the prefix, and the fields after the part number are counted
            ' from the end.
            Dim Fields() As String = Uri.Substring(UriRegexPatternPrefix.Length).Split(".")
            Dim PartNumberPeriods As Integer = Fields.Length - 8
            ' The pattern has already confirmed the numeric fields are digits in range, so these
            ' conversions only see valid text.
            Dim FilterValue As FilterValues = CByte(Fields(0))
            Dim ProcessCode As Byte = Fields(1)
            Dim PaintCount As Byte = Fields(2)
            Dim PartNumber As String = String.Join(".", Fields, 3, PartNumberPeriods + 1)
            Dim PlantCode As Byte = Fields(PartNumberPeriods + 4)
            Dim StationId As Byte = Fields(PartNumberPeriods + 5)
            ' The date stays text here and is passed to the constructor unconverted.
            Dim MfrDate As String = Fields(PartNumberPeriods + 6)
            Dim SerialNumber As UInt16 = Fields(PartNumberPeriods + 7)

            Try
                Return New AIM128(FilterValue, ProcessCode, PaintCount, PartNumber, PlantCode, StationId, MfrDate, SerialNumber)
            Catch ex As Exception
                Throw ex
            End Try
        Else
            Throw New EPCUriInvalidException(_FS(156), Uri)
        End If
    End Function
    ''' <summary>
    ''' Parse a string of form [FilterValue].[Data].[SerialInfo] into an AIM128.
    ''' No exceptions on failure.
    ''' </summary>
    ''' <param name="Str"></param>
    ''' <param name="Tag"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TryParseTagEncodingURI(ByVal Str As String, ByRef Tag As AIM128) As Boolean
        Try
            ' Any failure during parsing or construction becomes False, with Tag set to Nothing.
            Tag = ParseTagEncodingURI(Str)
            Return True
        Catch
            Tag = Nothing
            Return False
        End Try
    End Function
#End Region

#Region "GS1 Field Conversions"

    ''' <summary>
    ''' Convert AIM128.FilterValues to an 8-bit AIM filter value.
    ''' No sanity checking on input.
    ''' </summary>
    ''' <param name="FilterValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FilterValueToAFI(ByVal FilterValue As FilterValues) As Byte
        ' Bit 3 (0x08) marks the AFI. Filter values 0 through 7 map to AFI 0x08 through 0x0F, for
        ' example Pallet (2) gives 0x0A.
        Return CByte(&H8 Or FilterValue)
    End Function

    ''' <summary>
    ''' Convert an 8-bit AIM filter value to an AIM128.FilterValues.
    ''' No sanity checking on input.
    ''' </summary>
    ''' <param name="AFI"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function AFIToFilterValue(ByVal AFI As Byte) As FilterValues
        ' Clears bit 3 only, so 0x0A gives 2. Higher AFI bits pass through unchanged.
        Return AFI And Not CByte(&H8)
    End Function

    ''' <summary>
    ''' Convert an AIM128.FilterValues to a 16-bit GEN2 PC value.
    ''' No sanity checking on input.
    ''' </summary>
    ''' <param name="FilterValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function FilterValueToGen2PC(ByVal FilterValue As FilterValues) As UInt16
        Dim AFI As Byte = FilterValueToAFI(FilterValue)
        ' The word count comes from NumBits and the AFI goes into the PC. IsValidGen2PC checks the
        ' same word count and the toggle bit.
        Return Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AFI)
    End Function

    ''' <summary>
    ''' Convert a 16-bit GEN2 PC value to an AIM128.FilterValues.
    ''' No sanity checking on input.
    ''' </summary>
    ''' <param name="Gen2PC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Gen2PCToFilterValue(ByVal Gen2PC As UInt16) As FilterValues
        Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
        Return AFIToFilterValue(AFI)
    End Function

    ''' <summary>
    ''' Determine if the supplied Gen2PC is sensible for an AIM128 object.
    ''' </summary>
    ''' <param name="Gen2PC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidGen2PC(ByVal Gen2PC As UInt16) As Boolean
        ' A PC that declares any length other than 128 bits cannot belong to this encoding.
        If Functions.GetNumWordsFromPC(Gen2PC) <> Functions.WordsForNumBits(NumBits) Then
            Return False
        End If
        ' The toggle bit must be set. FilterValueToGen2PC always sets it.
        If Not Functions.GetNSIToggleBitFromPC(Gen2PC) Then
            Return False
        End If
        Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
        ' Only AFI 0x08 through 0x0A belong to AIM-128, as in the Gen2PC constructor.
        If AFI < &H8 Or &HA < AFI Then Return False
        Try
            AFIToFilterValue(AFI)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Verify that this station id is sensible.
    ''' </summary>
    ''' <param name="StationId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IsValidStationId(ByVal StationId As Byte) As Boolean
        ' Valid station ids run from 1 through 31 inclusive.
        If StationId < AIM128.MinStationId Or AIM128.MaxStationId < StationId Then Return False
        Return True
    End Function

#End Region

#Region "Overridable Expressions, Fields, Properties, and Methods"
    ''' <summary>
    ''' The base class reads this to name the scheme when formatting and parsing.
    ''' </summary>
    Protected Overrides ReadOnly Property _EncodingScheme() As String
        Get
            Return AIM128.EncodingScheme
        End Get
    End Property

    Protected Overrides ReadOnly Property _UriTagType() As String
        Get
            Return AIM128.UriTagType
        End Get
    End Property

#End Region

#Region "Value Validation Routines -- Raise exception on failure!"
    Protected Shared Sub ValidateFilterValue(ByVal FilterValue As AIM128.FilterValues)
        ' Allows 0 through 7, the full 3-bit range of FilterValues.
        If FilterValue < AIM128.MinFilterValue Or AIM128.MaxFilterValue < FilterValue Then
            Throw New EPCFieldOutOfRangeException(_FS(156), _FS(2076), FilterValue, AIM128.MinFilterValue, AIM128.MaxFilterValue)
        End If
    End Sub
    ''' <summary>
    ''' Verify that a Prospective Encoded Part Number is Valid
    ''' </summary>
    ''' <param name="EncodedPartNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function IsPartNumberValid(ByVal EncodedPartNumber() As Byte) As Boolean
        Dim retval As Boolean = False
        Try
            DecodePartNumber(EncodedPartNumber)
            retval = True
        Catch ex As Exception
            retval = False
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Encoding function for part number
    ''' </summary>
    ''' <param name="PartNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function EncodePartNumber(ByVal PartNumber As String) As Byte()
        ' Validate Digit String
        If String.IsNullOrEmpty(PartNumber) Then

            ' A null or empty part number fails first, before the length and character checks.
            Throw New EPCFieldInvalidException(_FS(156), _FS(288), PartNumber, _FS(2104))
        ElseIf PartNumber.Length > MaxPartNumberLength Then
            ' Checking length before the pattern keeps inputs over nine characters from reaching
            ' the encoder.
            Throw New EPCFieldOutOfRangeException(_FS(156), _FS(288), PartNumber, 1, MaxPartNumberLength)

        ElseIf Not Regex.IsMatch(PartNumber, "^" & _RE_PartNumber & "$") Then
            Throw New EPCFieldInvalidException(_FS(156), _FS(288), PartNumber)

        Else
            Dim retval As Byte() = Text.Encoding.UTF8.GetBytes(PartNumber)
            ' Prepends zero bytes up to nine. "AB12" is 4 bytes, so New Byte(4) supplies 5 zeros,
            ' because the VB bound is the upper index. DecodePartNumber drops these zeros again.
            If (retval.Length < MaxPartNumberLength) Then retval = ArrayEx.Concat(Of Byte)(New Byte(8 - retval.Length) {}, retval)
            Return retval
        End If
    End Function

    ''' <summary>
    ''' Decoding function for part number
    ''' </summary>
    ''' <param name="EncodedPartNumber"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function DecodePartNumber(ByVal EncodedPartNumber() As Byte) As String
        ' Null raw data cannot be decoded.
        If EncodedPartNumber Is Nothing Then
            Throw New EPCFieldInvalidException(_FS(156), _FS(288), EncodedPartNumber, _FS(2104))
        ElseIf EncodedPartNumber.Length > MaxPartNumberLength Then
            Throw New EPCFieldOutOfRangeException(_FS(156), _FS(288), EncodedPartNumber, 1, MaxPartNumberLength)
        End If

        Dim retval As String = String.Empty
        Try
            For Each c As Byte In EncodedPartNumber
                ' Bytes outside 0x20 through 0x7F are skipped, which removes the zero
                ' left-padding. {0,0,0,0,0,65,66,49,50} decodes to "AB12".
                If Not (c < MinPartNumberChar Or MaxPartNumberChar < c) Then retval &= ChrW(c)
            Next
        Catch ex As Exception
            ' Invalid UTF8 Mapping
            Throw New EPCFieldInvalidException(_FS(156), _FS(288), EncodedPartNumber, _FS(2166))

        End Try

        ' If every byte was padding, the result is empty and fails the one-to-nine pattern.
        If Not Regex.IsMatch(retval, _RE_PartNumber) Then
            Throw New EPCFieldInvalidException(_FS(156), _FS(288), EncodedPartNumber, _FS(2242))

        Else
            Return retval
        End If
    End Function

    ''' <summary>
    ''' Verify that Month and Date are Sensible for an AIM128 Mfr Date
    ''' </summary>
    ''' <param name="EncodedMfrDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function IsMfrDateValid(ByVal EncodedMfrDate As UInt16) As Boolean
        Dim retval As Boolean = False
        Try
            ' A date counts as valid exactly when DecodeMfrDate accepts it without throwing.
            DecodeMfrDate(EncodedMfrDate)
            retval = True
        Catch ex As Exception
            retval = False
        End Try

        Return retval
    End Function
    ''' <summary>
    ''' Encoding function for MfrDate.
    ''' </summary>
    ''' <param name="MfrDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function EncodeMfrDate(ByVal MfrDate As DateTime) As UInt16
        ' Checked before encoding so the year offset is 14 through 31 and fits the upper 5 bits of
        ' the 14-bit field. Any time later than midnight on 31 December 2031 compares greater than
        ' MaxMfrDate and is rejected.
        If MfrDate < AIM128.MinMfrDate Or AIM128.MaxMfrDate < MfrDate Then _
            Throw New EPCFieldOutOfRangeException(_FS(156), _FS(174), MfrDate, AIM128.MinMfrDate, AIM128.MaxMfrDate)

        Dim MfrIntYear As Integer = MfrDate.Year
        ' DayOfYear runs from 1 to 366, which needs the 9 low bits.
        Dim MfrIntJulianDay As Integer = MfrDate.DayOfYear

        ' For example, 2020-03-01 has offset 20 and day 61. (20 << 9) Or 61 = 10240 + 61 = 10301.
        Return CUShort(((MfrIntYear - 2000) << 9) Or MfrIntJulianDay)
    End Function

    ''' <summary>
    ''' Decoding function for MfrDate.
    ''' </summary>
    ''' <param name="EncodedMfrDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Shared Function DecodeMfrDate(ByVal EncodedMfrDate As UInt16) As DateTime
        ' The bits above the low 9 hold the year offset from 2000. 10301 >> 9 gives 20, which is
        ' 2020.
        Dim MfrIntYearStrict As Integer = EncodedMfrDate >> 9
        Dim MfrIntYear As Integer = 2000 + MfrIntYearStrict
        ' The low 9 bits hold the day of year. 10301 And &H1FF gives 61.
        Dim MfrIntJulianDay As Integer = (EncodedMfrDate And &H1FF)
        Dim MfrDateBase As Date
        ' Rejects day 0 and a day past the end of its year. Only leap years allow 366.
        If (MfrIntJulianDay < 1 OrElse MfrIntJulianDay > CInt(IIf(Date.IsLeapYear(MfrIntYear), 366, 365))) Then Throw New EPCFieldInvalidException(_FS(156), _FS(2306), EncodedMfrDate, _FS(2360))
        MfrDateBase = New Date(MfrIntYear, 1, 1)
        ' Day 1 is 1 January, hence the minus one. In 2020, day 61 is 1 March.
        Dim retval As DateTime = MfrDateBase.AddDays(MfrIntJulianDay - 1)

        ' Sanity Check
        If (retval.CompareTo(AIM128.MinMfrDate) < 0 OrElse retval.CompareTo(AIM128.MaxMfrDate) > 0) Then Throw New EPCFieldOutOfRangeException(_FS(156), _
                                                                                                                                _FS(174), EncodedMfrDate, AIM128.MinMfrDate, AIM128.MaxMfrDate)
        ' Reached only for a date between MinMfrDate and MaxMfrDate.
        Return retval
    End Function
#End Region

#Region "Protected c'tor for conversion from ISO15962 Generic Data"

    Protected Friend Sub New(ByVal Gen2PC As UInt16, ByVal EPCData() As UInt16)
        Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
        ' Only AFI 0x08 through 0x0A is accepted, which means filter values SingleItem, Grouping
        ' and Pallet.
        If AFI < &H8 Or &HA < AFI Then _
                    Throw New ArgumentException(String.Format(_FS(2426), Gen2PC, AFI), _FS(2532))

        ' The base class is initialised with the 128-bit layout that every field accessor above
        ' assumes.
        MyBase.InitMelleLioTag(AIM128.NumBits, Gen2PC, EPCData)
    End Sub

#End Region

#Region "Embedded Types"
    ''' <summary>
    ''' Three-bit values that FilterValueToAFI ORs with 0x08 to form the AFI.
    ''' </summary>
    Public Enum FilterValues As Byte
        ' TDS Filter 0
        SingleItem = &H0
        ' TDS "Reserved for Grouping" Filter 1
        Grouping = &H1
        ' TDS "Reserved for Pallet" Filter 2
        Pallet = &H2
        ' TDS "Reserved for Other" Filter 3
        _Reserved_3 = &H3
        ' ISO, CFE, BTA, RA, LOT
        _Reserved_4 = &H4
        ' ISO, CFE, BTA, RA, LOT
        _Reserved_5 = &H5
        ' ISO, CFE, BTA, RA, LOT
        _Reserved_6 = &H6
        ' ISO, CFE, BTA, RA, LOT
        _Reserved_7 = &H7
    End Enum
#End Region

End Class
