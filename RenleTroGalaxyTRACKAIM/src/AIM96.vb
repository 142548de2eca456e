Imports System.ComponentModel
Imports RenleTro.RFID.EPCglobal.TDS
Imports RenleTro.Utility

''' <summary>
''' AIM RFID tag encoding
''' </summary>
''' <remarks>
''' <para>
'''   Each instance of this class represents a well-formed AIM tag.
'''   Access to individual fields is provided by properties; required
'''   validation is performed by the property's implementation since
'''   the type of all property values should always be valid. Values
'''   provided to the property set accessor with too many or a negative
'''   number of bits will throw an EPCFieldOutOfRangeException.
''' </para>
''' </remarks>
<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))>
<CLSCompliant(False)> _
Partial Public Class AIM96 : Inherits MelleLio.MelleLioTag : Implements _
        IComparable(Of AIM96), IEquatable(Of AIM96)


#Region "Class Constants"


  ''' <summary>
  ''' Number of encoded bits
  ''' </summary>
  Public Const NumBits As Integer = 96

  ''' <summary>
  ''' Encoding scheme of which this class represents an instance
  ''' </summary>
  Public Const EncodingScheme As String = "AIM-96"

  ''' <summary>
  ''' Internal keyword.
  '''   in conjunction with the <b>EncodingScheme</b> and <b>UriRegexPatternPrefix</b>,
  '''   represents the prefix of the Tag URI for AIM tags.
  ''' </summary>
  Public Const UriTagType As String = "aim-96"

  ''' <summary>
  ''' Regex pattern for the prefix of an AIM Tag URI
  ''' </summary>
  Public Const UriRegexPatternPrefix As String = "urn:mellelio:tag:aim-96:"

  '
  ' The following values can represent either an unsigned integer
  ' or a 0-padded decimal string with leading zeroes.
  '
  Private Const _FilterValue As String = "[0-3]"
  ''' <summary>
  ''' The URI patterns accept filter values 0 to 3 only, a narrower range than the 0 to 7 that
  ''' MinFilterValue and MaxFilterValue allow.
  ''' </summary>
  Private Const _ProcCode As String = "[0-7]"
  ''' <summary>
  ''' Paint count 0 to 31 fills the 5-bit field at bits 84..80. A leading zero such as "05" does not
  ''' match.
  ''' </summary>
  Private Const _PaintCount As String = "([0-9]|[1-2][0-9]|3[0-1])"
  ''' <summary>
  ''' Four to nine digits, so part numbers under 1000 must be zero-padded. The largest, 999999999,
  ''' fits the 32-bit field at bits 79..48.
  ''' </summary>
  Private Const _PartNumber As String = "[0-9]{4,9}"
  ''' <summary>
  ''' Plant code 1 to 31 without a leading zero. Zero does not match, in line with MinPlantCode.
  ''' </summary>
  Private Const _PlantCode As String = "([1-9]|[1-2][0-9]|3[0-1])"
  Private Const _StationId As String = "([1-9]|[1-2][0-9]|3[0-1])"
  ''' <summary>
  ''' The date token is year-month-day. Years 2014 to 2031 follow MinMfrDate and MaxMfrDate, and
  ''' month and day may carry a leading zero. The day is not checked against the length of the month
  ''' here.
  ''' </summary>
  Private Const _MfrDate As String = _
    "(201[4-9]|202[0-9]|203[0-1])-(0?[1-9]|1[0-2])-(0?[1-9]|[1-2][0-9]|3[0-1])"
  ''' <summary>
  ''' Serial 1 to 16383 (2^14 - 1) fills the 14-bit field at bits 13..0, written without leading
  ''' zeros.
  ''' </summary>
  Private Const _SerialNumber As String = _
    "([1-9]|[1-9][0-9]|[1-9][0-9][0-9]|[1-9][0-9][0-9][0-9]|" & _
     "1[0-5][0-9][0-9][0-9]|16[0-2][0-9][0-9]|163[0-7][0-9]|1638[0-3])"

  ''' <summary>
  ''' Regex pattern for the tag body of an AIM Tag URI
  ''' </summary>
  ''' <remarks>
  ''' <para>
  '''   This constant represents the tag body, <b>not</b> the full URI.
  '''   This constant shall be concatonated as follows with the tag type and
  '''   the full tag prefix to obtain the entire URI specific to the
  '''   AIM encoding type:
  ''' </para>
  ''' <para>
  '''   urn:mellelio:tag:aim-96:n.n.n.n.n.n.n.n
  ''' </para>
  ''' </remarks>
  Public Const UriRegexPatternTagBody As String = _
    _FilterValue & "\." & _
    _ProcCode & "\." & _
    _PaintCount & "\." & _
    _PartNumber & "\." & _
    _PlantCode & "\." & _
    _StationId & "\." & _
    _MfrDate & "\." & _
    _SerialNumber

  ''' <summary>
  ''' Regex pattern for an AIM Tag URI
  ''' </summary>
  ''' <remarks>
  ''' <para>
  '''   This constant is a Regular Expression that can be used with Regex
  '''   classes to determine if a passed string is matches the AIM naming
  '''   scheme for a specific tag variant.
  ''' </para>
  ''' <para>
  '''   This constant combines the prefix and the tag body to produce the
  '''   entire URI specific to the AIM encoding type.
  ''' </para>
  ''' </remarks>
  Public Const UriRegexPatternTag As String = "^(?i)" & _
    UriRegexPatternPrefix & "(?-i)" & _
    UriRegexPatternTagBody & "$"

  ''' <summary>
  ''' Regex pattern for the shorthand of an AIM Tag URI
  ''' </summary>
  Public Const UriRegexPatternTagShort As String = "^(?i)" & _
    UriTagType & ":(?-i)" & _
    UriRegexPatternTagBody & "$"

  ''' <summary>
  ''' Minimum value of the AIM filter value
  ''' </summary>
  Public Const MinFilterValue As Byte = 0

  ''' <summary>
  ''' Maximum value for the AIM filter value
  ''' </summary>
  Public Const MaxFilterValue As Byte = 7

  ''' <summary>
  ''' Minimum value for an AIM process code
  ''' </summary>
  Public Const MinProcCode As Byte = 0

  ''' <summary>
  ''' Maximum value for an AIM process code
  ''' </summary>
  Public Const MaxProcCode As Byte = 7

  ''' <summary>
  ''' Minimum value for the expected paint count
  ''' </summary>
  Public Const MinPaintCount As Byte = 0

  ''' <summary>
  ''' Maximum value for the expected paint count
  ''' </summary>
  Public Const MaxPaintCount As Byte = 31

  ''' <summary>
  ''' Minimum value for the part number
  ''' </summary>
  Public Const MinPartNumberValue As UInteger = 0

  ''' <summary>
  ''' Maximum value for the part number
  ''' </summary>
  Public Const MaxPartNumberValue As UInteger = 999999999

  ''' <summary>
  ''' Minimum value for the plant code
  ''' </summary>
  Public Const MinPlantCode As Byte = 1

  ''' <summary>
  ''' Maximum value for the plant code
  ''' </summary>
  Public Const MaxPlantCode As Byte = 31

  ''' <summary>
  ''' Minimum value for the StationId
  ''' </summary>
  Public Const MinStationId As Byte = 1

  ''' <summary>
  ''' Maximum value for the StationId
  ''' </summary>
  Public Const MaxStationId As Byte = 31

  ''' <summary>
  ''' Minimum production date of an AIM tag
  ''' </summary>
  Public Const MinMfrDate As DateTime = #1/1/2014#

  ''' <summary>
  ''' Maxumum production date of an AIM tag
  ''' </summary>
  Public Const MaxMfrDate As DateTime = #12/31/2031#

  ''' <summary>
  ''' Minimum value of the serial number
  ''' </summary>
  Public Const MinSerialNumber As UShort = 1

  ''' <summary>
  ''' Maximum value of the serial number
  ''' </summary>
  Public Const MaxSerialNumber As UShort = 16383

  ''' <summary>
  ''' Date format string used by the <see href="MfrDateToString"></see>
  ''' function.
  ''' </summary>
  Public Const MfrDateFormat As String = "yyyy-MM-dd"

  ''' <summary>
  ''' Defined filter values of the encoding scheme
  ''' </summary>
  Public Enum FilterValues As Byte
    ''' <summary>
    ''' The constructor accepts only 0 to 2, since they map to AFI &amp;H8 to &amp;HA.
    ''' </summary>
    SingleItem = 0
    Grouping = 1
    Pallet = 2
    _Reserved_3 = 3
    _Reserved_4 = 4
    _Reserved_5 = 5
    _Reserved_6 = 6
    _Reserved_7 = 7
  End Enum

  ''' <summary>
  ''' Defined process codes of the encoding scheme
  ''' </summary>
  Public Enum ProcessCodes As Byte
    ''' <summary>
    ''' The 3-bit field at bits 87..85 can hold all eight values.
    ''' </summary>
    Raw = 0
    Routed = 1
    Painted = 2
    MultiPassPainted = 3
    _Reserved_4 = 4
    _Reserved_5 = 5
    _Reserved_6 = 6
    _Reserved_7 = 7
  End Enum

  ''' <summary>
  ''' Static constructor.
  ''' </summary>
  Shared Sub New()
    ' LicenseManager.Validate throws when no valid license is found. Because this is a shared
    ' constructor, the failure surfaces as a TypeInitializationException on first use of AIM96.
    LicenseManager.Validate(GetType(AIM96))
  End Sub

  ''' <summary>
  ''' Internal keyword
  ''' </summary>
  ''' <returns>
  ''' Tag Encoding Scheme 
  ''' </returns>
  ''' <remarks>
  ''' Such values as "AIM-96" are recommended for this identifier.
  ''' </remarks>
  Protected Overrides ReadOnly Property _EncodingScheme As String
    Get
      Return AIM96.EncodingScheme
    End Get
  End Property

  ''' <summary>
  ''' Internal keyword
  ''' </summary>
  ''' <returns>
  ''' Tag Type appropriate for use in the EPC Tag URI.
  ''' </returns>
  ''' <remarks>
  ''' Such values as "aim-96" are recommended for this identifier.
  ''' </remarks>
  Protected Overrides ReadOnly Property _UriTagType As String
    Get
      Return AIM96.UriTagType
    End Get
  End Property

  ''' <summary>
  ''' Validate the filter value.
  ''' </summary>
  Protected Shared Sub ValidateFilterValue(FilterValue As FilterValues)

    'Code
    If FilterValue < MinFilterValue Or FilterValue > MaxFilterValue Then
      Throw New EPCFieldOutOfRangeException(AIM96.EncodingScheme, _
        FilterValueFieldName, FilterValue, MinFilterValue, MaxFilterValue)
    End If
  End Sub

  ''' <summary>
  ''' Determine if an encoded manufacture date is valid.
  ''' </summary>
  Protected Shared Function IsMfrDateValid(ByVal EncodedMfrDate As UShort) As Boolean

    'Declarations
    Dim output As Boolean = False

    'Code
    Try
      ' Any exception from decoding, including an out-of-range date, is reported as False rather
      ' than thrown.
      DecodeMfrDate(EncodedMfrDate)
      output = True
      
    Catch ex As Exception
      output = False
      
    End Try

    Return output
  End Function

  ''' <summary>
  ''' Encode a DateTime object and return its
  ''' UInt16 equivalent.
  ''' </summary>
  Protected Shared Function EncodeMfrDate(ByVal MfrDate As DateTime) As UInt16
    ' The comparison includes time of day, so any time after midnight on 12/31/2031 is greater
    ' than MaxMfrDate and is rejected.
    If MfrDate < MinMfrDate Or MaxMfrDate < MfrDate Then _
      Throw New EPCFieldOutOfRangeException(EncodingScheme, _
        MfrDateFieldName, MfrDate, MinMfrDate, MaxMfrDate)

    Dim Year As Integer = MfrDate.Year
    Dim DayOfYear As Integer = MfrDate.DayOfYear

    ' Packs a 5-bit year offset above a 9-bit day of year into the 14-bit field and drops the time
    ' of day. Example: 1 Mar 2014 is day 60, so (14 << 9) Or 60 = 7168 + 60 = 7228. The 2031 limit
    ' keeps the offset at 31 or below.
    Return ((Year - 2000) << 9) Or DayOfYear
  End Function

  ''' <summary>
  ''' Decode an encoded manufacture date and return
  '''   a DateTime object.
  ''' </summary>
  Protected Shared Function DecodeMfrDate(ByVal EncodedMfrDate As UInt16) As DateTime

    ' A 16-bit input can carry offsets up to 127. The range check below rejects the years past
    ' 2031 that this allows.
    Dim YearOffset As UInteger = EncodedMfrDate >> 9
    Dim IntYear As Integer = 2000 + YearOffset
    Dim IntDayOfYear As Integer = (EncodedMfrDate And &H1FF)
    ' Rejects day 0 and days past the end of the year, such as day 366 in a non-leap year.
    If IntDayOfYear < 1 OrElse IntDayOfYear > If(DateTime.IsLeapYear(IntYear), 366, 365) Then _
      Throw New EPCFieldInvalidException(AIM96.EncodingScheme, MfrDateFieldName, _
          EncodedMfrDate, "Day of year is 0 or greater than number of days in that year")

    Dim IntYearFirstDay As New DateTime(IntYear, 1, 1)
    ' Day 1 maps to 1 January.
    Dim mfrDate As DateTime = IntYearFirstDay.AddDays(IntDayOfYear - 1)
    ' Any date outside 2014..2031 is rejected, for example offset 13, which is 2013.
    If mfrDate.CompareTo(MinMfrDate) < 0 OrElse mfrDate.CompareTo(MaxMfrDate) > 0 Then
      Throw New EPCFieldOutOfRangeException(EncodingScheme, _
          MfrDateFieldName, EncodedMfrDate, MinMfrDate, MaxMfrDate)
    End If
    Return mfrDate
  End Function

  ''' <summary>
  ''' Create a new instance of the class
  ''' </summary>
  ''' <param name="EPCData">Tag Data</param>
  ''' <remarks>
  ''' If the AFI of the protocol control word is not assigned to this
  ''' encoding, an <see cref="ArgumentException"></see> will be thrown
  ''' </remarks>
  Protected Friend Sub New(ByVal Gen2PC As UInt16, ByVal EPCData As UInt16())
    MyBase.New()
    Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
    ' Only AFI &H8 to &HA are accepted, which are the filter values SingleItem, Grouping and
    ' Pallet. The check runs before InitMelleLioTag, so a rejected control word stores no tag
    ' data.
    If AFI < &H8 Or AFI > &HA Then
      Throw New ArgumentException(String.Format( _
        "Gen2PC {0:X4} holds AFI {1:X2}, which is not assigned to AIM-96", Gen2PC, AFI), _
        "Gen2PC")
    End If
    InitMelleLioTag(NumBits, Gen2PC, EPCData)
  End Sub

#End Region 'Class Methods

#Region "Accessor Functions"

  ''' <summary>
  ''' These names identify the failing field in range checks and exceptions.
  ''' </summary>
  Private Const FilterValueFieldName As String = "Filter Value"
  Private Const Reserved1FieldName As String = "Reserved 1"
  Private Const ProcCodeFieldName As String = "Process Code"
  Private Const PaintCountFieldName As String = "Paint Count"
  Private Const PartNumberFieldName As String = "Part Number"
  Private Const Reserved2FieldName As String = "Reserved 2"
  Private Const PlantCodeFieldName As String = "Plant Code"
  Private Const StationIdFieldName As String = "StationId"
  Private Const SerialNumberFieldName As String = "Serial Number"
  Private Const MfrDateFieldName As String = "Manafacture Date"
  Private Const UniqueIdFieldName As String = "Unique Id"

  ''' <summary>
  ''' Manipulate the Filter value.
  ''' 
  ''' This property corresponds to the encoded AFI.
  ''' </summary>
  Public Property FilterValue As FilterValues
    Get
      ' The filter value comes from the AFI of the protocol control word, not from the EPC bits.
      ' AFIToFilterValue can return up to 247, so the validation here throws for anything above 7.
      Dim output As FilterValues = AFIToFilterValue(AFI)
      ValidateFilterValue(output)
      Return output
    End Get
    Set(value As FilterValues)
      ValidateFilterValue(value)
      ' Replaces the whole control word. The new word is built only from the 96-bit word count, a
      ' set NSI bit and the AFI, so no other bits of the previous word carry over. Values 3 to 7
      ' pass validation but give AFI &HB to &HF, which the constructor and IsValidAFI reject.
      mProtocolControl = FilterValueToGen2PC(value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the first reserved field of the EPC encoding.
  ''' </summary>
  Public Property Reserved_1 As Byte
    Get
      ' Reserved bits 95..88 must be zero because min and max are both 0.
      Return CByte(GetEPCField(Reserved1FieldName, 95, 88, 0, 0))
    End Get
    Set(value As Byte)
      SetEPCField(Reserved1FieldName, 95, 88, 0, 0, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the Process Code field.
  ''' </summary>
  Public Property ProcCode As ProcessCodes
    Get
      Return CByte(GetEPCField(ProcCodeFieldName, 87, 85, MinProcCode, MaxProcCode))
    End Get
    Set(value As ProcessCodes)
      SetEPCField(ProcCodeFieldName, 87, 85, MinProcCode, MaxProcCode, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the Paint Count field.
  ''' </summary>
  Public Property PaintCount As Byte
    Get
      ' The setter is Protected, so outside code cannot change the paint count of an existing tag.
      Return CByte(GetEPCField(PaintCountFieldName, 84, 80, MinPaintCount, MaxPaintCount))
    End Get
    Protected Set(value As Byte)
      SetEPCField(PaintCountFieldName, 84, 80, MinPaintCount, MaxPaintCount, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the Part Number field.
  ''' </summary>
  Public Property PartNumber As UInteger
    Get
      Return CUInt(GetEPCField(PartNumberFieldName, 79, 48, MinPartNumberValue, MaxPartNumberValue))
    End Get
    Set(value As UInteger)
      SetEPCField(PartNumberFieldName, 79, 48, MinPartNumberValue, MaxPartNumberValue, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the Reserved_2 field.
  ''' </summary>
  Public Property Reserved_2 As UShort
    Get
      ' Reserved bits 47..38 (10 bits) must be zero.
      Return CUShort(GetEPCField(Reserved2FieldName, 47, 38, 0, 0))
    End Get
    Set(value As UShort)
      SetEPCField(Reserved2FieldName, 47, 38, 0, 0, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the Plant Code field.
  ''' </summary>
  Public Property PlantCode As Byte
    Get
      ' Plant code uses 5 bits, and 0 is out of range.
      Return CByte(GetEPCField(PlantCodeFieldName, 37, 33, MinPlantCode, MaxPlantCode))
    End Get
    Set(value As Byte)
      SetEPCField(PlantCodeFieldName, 37, 33, MinPlantCode, MaxPlantCode, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the StationId field.
  ''' </summary>
  Public Property StationId As Byte
    Get
      Return CByte(GetEPCField(StationIdFieldName, 32, 28, MinStationId, MaxStationId))
    End Get
    Set(value As Byte)
      SetEPCField(StationIdFieldName, 32, 28, MinStationId, MaxStationId, value)
    End Set
  End Property

  ''' <summary>
  ''' Manipulate the ManufactureDate
  ''' </summary>
  Public Property MfrDate As DateTime
    Get
      ' DecodeMfrDate throws for an invalid or out-of-range date, so reading this property can
      ' throw.
      Return GetEPCField(MfrDateFieldName, 27, 14, AddressOf DecodeMfrDate)
    End Get
    Set(value As DateTime)
      SetEPCField(MfrDateFieldName, 27, 14, AddressOf EncodeMfrDate, value)
    End Set
  End Property

  ''' <summary>
  ''' Year of manufacture as an offset from 2000
  ''' </summary>
  ''' <returns>2 digit year value</returns>
  Public ReadOnly Property YearValue As Byte
    Get
      ' Example: the encoded date 7228 decodes to 2014, so this returns 14.
      Return CByte(MfrDate.Year - 2000)
    End Get
  End Property

  ''' <summary>
  ''' From 1 to 366 including leap day on leap years
  ''' </summary>
  Public ReadOnly Property DayOfYear As UInt16
    Get
      Return CUShort(MfrDate.DayOfYear)
    End Get
  End Property

  ''' <summary>
  ''' Manipulate the Serial Number field.
  ''' </summary>
  Public Property SerialNumber As UInt16
    Get
      Return CType(GetEPCField(SerialNumberFieldName, 13, 0, MinSerialNumber, MaxSerialNumber), UShort)
    End Get
    Set(value As UInt16)
      SetEPCField(SerialNumberFieldName, 13, 0, MinSerialNumber, MaxSerialNumber, value)
    End Set
  End Property

  ''' <summary>
  ''' Accessor for the unique id of the tag
  ''' </summary>
  Public ReadOnly Property UniqueId As ULong
    Get
      ' The low 48 bits cover Reserved_2, plant, station, date and serial. Filter value, process
      ' code, paint count and part number play no part in the id.
      Return GetEPCField(UniqueIdFieldName, 47, 0)
    End Get
  End Property
  
  ''' <summary>
  ''' Tag information unique to the item represented by the tag
  ''' </summary>
  Public ReadOnly Property ItemData As String
    Get
      Return _
        String.Format("{0:D1}.{1:D1}.{2:D2}", _
          CInt(ProcCode), PaintCount, PartNumber)
    End Get
  End Property

  ''' <summary>
  ''' Tag information unique in the system
  ''' </summary>
  Public ReadOnly Property UniqueData As String
    Get
      ' MfrDate uses the current culture's default DateTime format here, time included, not
      ' MfrDateFormat.
      Return _
        String.Format("{0:D2}.{1:D2}.{2}.{3:D5}", _
          PlantCode, StationId, MfrDate, SerialNumber)
    End Get
  End Property

#End Region 'Accessor Functions

#Region "Public Methods"

  ''' <summary>
  ''' Obtain the tag's string representation
  ''' </summary>
  ''' <returns>
  ''' Encoding String
  ''' </returns>
  ''' <remarks>
  ''' This is primarily used as the tag's Value associated with the
  ''' <see href="DataBind">DataBind</see>'s EPCRecord object's
  ''' list of available tags.
  ''' </remarks>
  Public Overrides Function GetEncodingString() As String
    ' FilterValue is an enum, so it is formatted by name (e.g. "Pallet"), not by number.
    Return _
      String.Format("{0}.{1}.{2}", FilterValue, ItemData, UniqueData)
  End Function

  ''' <summary>
  ''' Obtain a string representation useful for display.
  ''' </summary>
  Public Function GetDisplayString() As String
    Return String.Format("{0}  >  {1}", ItemData, UniqueData)
  End Function

  ''' <summary>
  ''' Compare an AIM96 object to a non-typed object.
  ''' </summary>
  Public Function CompareTo(ByVal obj As Object) As Integer
    ' An object that is not a MelleLioTag reaches Compare as Nothing.
    Return AIM96.Compare(Me, TryCast(obj, MelleLio.MelleLioTag))
  End Function

  ''' <summary>
  ''' Compare an AIM96 object to another AIM96 object.
  ''' </summary>
  Public Function CompareTo(ByVal other As AIM96) As Integer _
      Implements IComparable(Of AIM96).CompareTo
    Return AIM96.Compare(Me, other)
  End Function

  ''' <summary>
  ''' Determine if the current AIM96 object Equals another AIM object.
  ''' </summary>
  Public Overloads Function Equals(ByVal other As AIM96) As Boolean _
      Implements IEquatable(Of AIM96).Equals
    ' Equality means Compare returns 0, so it follows whatever EPCMemory.Compare treats as equal.
    Return AIM96.Compare(Me, other) = 0
  End Function

  ''' <summary>
  ''' Compare two tag objects.
  ''' </summary>
  Public Overloads Shared Function Compare(ByVal v1 As MelleLio.MelleLioTag, _
      ByVal v2 As MelleLio.MelleLioTag) As Integer
    Return EPCMemory.Compare(v1, v2)
  End Function

  ''' <summary>
  ''' Checks the EPC fields from the high bits down and stops at the first failure. The filter value
  ''' held in the control word is not checked here.
  ''' </summary>
  Public Overloads Function IsValid() As Boolean
    Dim Result As Boolean

    Result = True

    Result = IsEPCFieldInRange(Reserved1FieldName, 95, 88, 0, 0)
    If Result Then _
      Result = IsEPCFieldInRange(ProcCodeFieldName, 87, 85, MinProcCode, MaxProcCode)
    If Result Then _
      Result = IsEPCFieldInRange(PaintCountFieldName, 84, 80, MinPaintCount, MaxPaintCount)
    If Result Then _
      Result = IsEPCFieldInRange(PartNumberFieldName, 79, 48, MinPartNumberValue, MaxPartNumberValue)
    If Result Then _
      Result = IsEPCFieldInRange(Reserved2FieldName, 47, 38, 0, 0)
    If Result Then _
      Result = IsEPCFieldInRange(PlantCodeFieldName, 37, 33, MinPlantCode, MaxPlantCode)
    If Result Then _
      Result = IsEPCFieldInRange(StationIdFieldName, 32, 28, MinStationId, MaxStationId)
    ' The date is read as raw bits without the decode callback, so an invalid date gives False
    ' instead of an exception.
    If Result Then _
      Result = IsMfrDateValid(CUShort(GetEPCField(MfrDateFieldName, 27, 14)))
    If Result Then _
      Result = IsEPCFieldInRange(SerialNumberFieldName, 13, 0, MinSerialNumber, MaxSerialNumber)

    Return Result

  End Function

  ''' <summary>
  ''' Datatype specific conversion of an array of two-byte values into 
  ''' a new object.
  ''' </summary>
  ''' <param name="Data">
  '''   Array of UInt16 values.  The first value is assumed to be the gen2 protocol control word.
  '''   If the array does not have exactly 7 elements, Nothing is returned.
  ''' </param>
  Public Overloads Shared Function TryConvertTagDataToAIM96(ByVal Data As UInt16()) As AIM96

    ' Expects seven words: the protocol control word followed by six EPC words (96 bits).
    If Data Is Nothing Then
      Return Nothing
    ElseIf Data.Length <> 7 Then
      Return Nothing
    End If

    Dim gen2PC As UInt16 = Data(0)
    Dim epcData As UInt16() = ArrayEx.GetSubset(Data, 1, 6)
    Return AIM96.TryConvertTagDataToAIM96(gen2PC, epcData)

  End Function
  ''' <summary>
  ''' Datatype specific conversion of an array of two-byte values into 
  ''' a new object.
  ''' </summary>
  Public Overloads Shared Function TryConvertTagDataToAIM96(ByVal Gen2PC As UInt16, _
      ByVal EPCData As UInt16()) As AIM96

    'Code
    If EPCData Is Nothing Then
      ' A 96-bit tag is exactly six 16-bit words. Any other length returns Nothing without
      ' parsing.
      Return Nothing
    ElseIf EPCData.Length <> 6 Then
      Return Nothing
    Else
      ' TryCast gives Nothing when the factory returns some other encoding.
      Return TryCast(TryConvertTagDataToEPCEncoding(Gen2PC, EPCData), AIM96)
    End If
  End Function

  ''' <summary>
  ''' Datatype specific conversion of an hexidecimal string into 
  ''' a new object.
  ''' </summary>
  Public Overloads Shared Function TryConvertTagHexToAIM96(ByVal HexString As String) As AIM96
    If String.IsNullOrEmpty(HexString) Then
      Return Nothing
    Else
      Return TryCast(TryConvertTagHexToEPCEncoding(HexString), AIM96)
    End If
  End Function

  ''' <summary>
  ''' Datatype specific conversion of an Raw URI into a new object.
  ''' </summary>
  Public Shared Function TryConvertRawURItoAIM96(ByVal RawURI As String) As AIM96
    If String.IsNullOrEmpty(RawURI) Then
      Return Nothing
    Else
      Return TryCast(TryConvertRawURIToEPCEncoding(RawURI), AIM96)
    End If
  End Function

  ''' <summary>
  ''' Generic conversion of a hex string representing the Gen2PC and EPCData
  ''' into a concrete object derived from the EPCBase class without throwing
  ''' any errors.  If the conversion fails, <b>Nothing</b> is returned.
  ''' </summary>
  Public Overloads Shared Function TryConvertTagHexToEPCEncoding( _
      ByVal [TagHex] As String) As EPCEncoding
    ' Any exception raised while parsing becomes Nothing.
    Try
      Dim result As EPCEncoding = Nothing
      EPCEncodingFactory.TryParseHex(TagHex, result)
      Return result
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Generic conversion of a the Gen2PC and EPCData
  ''' into a concrete object derived from the EPCBase class without throwing
  ''' any errors.  If the conversion fails, <b>Nothing</b> is returned.
  ''' </summary>
  Public Overloads Shared Function TryConvertTagDataToEPCEncoding( _
      ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As EPCEncoding
    Try
      ' Builds the control word in hex, then "(", then every EPC word in hex with no separator
      ' between them.
      Dim hexString As String = _
        String.Concat(Gen2PC.ToString(AFIToHexFormatSpecifier), _
          "(", ArrayEx.AsString(EPCData, AFIToHexFormatSpecifier, String.Empty))
      Dim result As EPCEncoding = Nothing
      EPCEncodingFactory.TryParseHex(hexString, result)
      Return result
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Generic conversion of a raw URI representing the Gen2PC and EPCData
  ''' into a concrete object derived from the EPCBase class without throwing
  ''' any errors.  If the conversion fails, <b>Nothing</b> is returned.
  ''' </summary>
  ''' <remarks>
  ''' Use caution when using this method as this representation of a tag allows
  ''' for all deprecated tags to be created without warning.
  ''' </remarks>
  Public Overloads Shared Function TryConvertRawURIToEPCEncoding( _
      ByVal [RawURI] As String) As EPCEncoding
    Try
      Dim result As EPCEncoding = Nothing
      EPCEncodingFactory.TryParseRawUri(RawURI, result)
      Return result
    Catch ex As Exception
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Convert a tag URI into a new object
  ''' </summary>
  ''' <exception cref="EPCUriInvalidException">
  ''' When the Uri param is NOT validated by Regex
  ''' </exception>
  Public Shared Shadows Function ParseTagEncodingURI(ByVal Uri As String) As AIM96
    ' A short form ("aim-96:...") gets the MelleLio tag prefix, so the full pattern below judges
    ' both forms.
    If Text.RegularExpressions.Regex.IsMatch(Uri, UriRegexPatternTagShort) Then _
      Uri = UriMelleLioTagTypePrefix & Uri
    ' The prefix matches without regard to case, but the body is case-sensitive.
    Dim m As Text.RegularExpressions.Match = _
        Text.RegularExpressions.Regex.Match(Uri, AIM96.UriRegexPatternTag)
    If Not m.Success Then _
      Throw New EPCUriInvalidException(AIM96.EncodingScheme, Uri)

    ' After splitting on ":", item 4 is the tag body following "urn", "mellelio", "tag" and the
    ' tag type. The date uses "-", so the body splits into eight dot-separated tokens.
    Dim tokens As String() = uri.Split(":")(4).Split(".")
    ' The regex has already bounded every token, so these conversions stay in range. The part
    ' number is at most 999999999 and the serial at most 16383.
    Dim filterValue As AIM96.FilterValues = CByte(tokens(0))
    Dim processCode As AIM96.ProcessCodes = CByte(tokens(1))
    Dim paintCount As Byte = CByte(tokens(2))
    Dim partNumber As UInteger = CUInt(tokens(3))
    Dim plantCode As Byte = CByte(tokens(4))
    Dim stationId As Byte = CByte(tokens(5))
    ' The date stays year-month-day text and is passed to the constructor as a string.
    Dim mfrDate As String = tokens(6)
    Dim serialNumber As UInt16 = CUShort(tokens(7))

    Try
      Return _
        New AIM96(filterValue, processCode, paintCount, partNumber, _
          plantCode, stationId, mfrDate, serialNumber)
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Convert a tag URI into a new object
  ''' </summary>
  ''' <remarks>
  ''' This function attempts to convert the string and returns
  ''' true upon success.
  ''' </remarks>
  Public Overloads Shared Function TryParseTagEncodingURI( _
      ByVal Str As String, ByRef [Tag] As AIM96) As Boolean
    ' Any exception, including ArgumentNullException from Regex for a null string, gives False and
    ' sets Tag to Nothing.
    Try
      [Tag] = AIM96.ParseTagEncodingURI(Str)
      Return True
    Catch ex As Exception
      [Tag] = Nothing
      Return False
    End Try
  End Function

  Public Shared Function FilterValueToAFI(ByVal FilterValue As AIM96.FilterValues) As Byte
    ' Sets bit 3. SingleItem (0) gives &H8 and Pallet (2) gives &HA, while values 3 to 7 give &HB
    ' to &HF.
    Return (&H8 Or FilterValue)
  End Function

  Public Shared Function AFIToFilterValue(ByVal AFI As Byte) As AIM96.FilterValues
    ' Clears only bit 3 and passes every other bit through, so &HA gives 2 and &H1A gives &H12.
    Return (AFI And Not &H8)
  End Function

  ''' <summary>
  ''' Convert an FilterValue to a Gen2PC 16-bit control word.
  ''' </summary>
  Public Shared Function FilterValueToGen2PC(ByVal FilterValue As FilterValues) As UInt16
    ' The word count for 96 bits, the NSI toggle bit set, and the AFI derived from the filter
    ' value.
    Return Functions.EncodeProtocolControl(Functions.WordsForNumBits(NumBits), True, AIM96.FilterValueToAFI(FilterValue))
  End Function

  ''' <summary>
  ''' Convert a Gen2PC value to a Filter Value
  ''' </summary>
  Public Shared Function Gen2PCToFilterValue(ByVal Gen2PC As UInt16) As FilterValues
    Return AIM96.AFIToFilterValue(Functions.GetAFIFromPC(Gen2PC))
  End Function

  ''' <summary>
  ''' Check if the Gen2PC represents a valid configuration
  ''' of the derived class, regardless of the values of the
  ''' EPCData field.
  ''' </summary>
  ''' <remarks>
  ''' This corresponds to a simple check of the number of words,
  ''' the state of the NSI bit, and that the AFI is assigned to
  ''' the derived class.
  ''' </remarks>
  Public Shared Function IsValidGen2PC(ByVal Gen2PC As UInt16) As Boolean
    ' The word count and NSI bit must match what FilterValueToGen2PC produces.
    If Not (Functions.GetNumWordsFromPC(Gen2PC) = Functions.WordsForNumBits(NumBits)) Then Return False
    If Not (Functions.GetNSIToggleBitFromPC(Gen2PC) = True) Then Return False
    Dim AFI As Byte = Functions.GetAFIFromPC(Gen2PC)
    ' Only AFI &H8 to &HA are assigned to AIM-96, as in the Gen2PC constructor.
    If AFI < &H8 Or AFI > &HA Then Return False
    Try
      AIM96.AFIToFilterValue(AFI)
    Catch ex As Exception
      Return False
    End Try
    Return True
  End Function

  Shared Function IsValidStationId(StationId As Byte) As Boolean
    ' The valid range is 1 to 31, and zero is invalid.
    If StationId < MinStationId Or StationId > MaxStationId Then
      Return False
    Else
      Return True
    End If
  End Function

#End Region 'Public Methods
End Class
