' Stand-in for the RenleTro EPCglobal Tag Data Standard library: Gen2 protocol-control words, tag
' memory with bit fields, hex and raw-URI parsing, and the factory that hands non-EPC (ISO AFI)
' tags to registered sub-factories. Bits are numbered from NumBits-1 (top bit of word 0) down to 0.

Namespace RenleTro.RFID.EPCglobal.TDS

  ''' <summary>
  ''' Gen2 protocol-control word: bits 15-11 length in words, bit 8 the NSI toggle, bits 7-0 the AFI.
  ''' </summary>
  Public Module Functions

    Public Function WordsForNumBits(ByVal NumBits As Integer) As Integer
      Return (NumBits + 15) \ 16
    End Function

    Public Function EncodeProtocolControl(ByVal NumWords As Integer, ByVal NSIToggleBit As Boolean, ByVal AFI As Byte) As UInt16
      Return CUShort(((NumWords And &H1F) << 11) Or If(NSIToggleBit, &H100, 0) Or AFI)
    End Function

    Public Function GetNumWordsFromPC(ByVal Gen2PC As UInt16) As Integer
      Return Gen2PC >> 11
    End Function

    Public Function GetNSIToggleBitFromPC(ByVal Gen2PC As UInt16) As Boolean
      Return (Gen2PC And &H100) <> 0
    End Function

    Public Function GetAFIFromPC(ByVal Gen2PC As UInt16) As Byte
      Return CByte(Gen2PC And &HFF)
    End Function

  End Module

  Public Class EPCFieldOutOfRangeException
    Inherits ArgumentOutOfRangeException

    Public Sub New(ByVal EncodingScheme As String, ByVal FieldName As String, ByVal Value As Object, ByVal MinValue As Object, ByVal MaxValue As Object)
      MyBase.New(FieldName, Value, String.Format("{0}: {1} must lie between {2} and {3}.", EncodingScheme, FieldName, MinValue, MaxValue))
    End Sub
  End Class

  Public Class EPCFieldInvalidException
    Inherits ArgumentException

    Public Sub New(ByVal EncodingScheme As String, ByVal FieldName As String, ByVal Value As Object, Optional ByVal Reason As String = Nothing)
      MyBase.New(String.Format("{0}: {1} value {2} is invalid. {3}", EncodingScheme, FieldName, Value, Reason), FieldName)
    End Sub
  End Class

  Public Class EPCUriInvalidException
    Inherits FormatException

    Public Sub New(ByVal EncodingScheme As String, ByVal Uri As String)
      MyBase.New(String.Format("'{0}' is not a valid {1} tag URI.", Uri, EncodingScheme))
    End Sub
  End Class

  ''' <summary>
  ''' Tag memory: the protocol-control word and the EPC words, with access to bit fields.
  ''' </summary>
  Public MustInherit Class EPCEncoding

    ''' <summary>Separates the control word from the EPC words in a tag's hex text.</summary>
    Public Const Gen2PCHexSeperator As String = "("

    Protected mNumBits As Integer
    Protected mProtocolControl As UInt16
    Protected mEPCData As UInt16()

    Protected MustOverride ReadOnly Property _EncodingScheme As String
    Public MustOverride ReadOnly Property UriTagPrefix As String
    Public MustOverride Function GetEncodingString() As String

    Public ReadOnly Property AFI As Byte
      Get
        Return GetAFIFromPC(mProtocolControl)
      End Get
    End Property

    Public Overridable Function GetTagUriString() As String
      Return UriTagPrefix & GetEncodingString()
    End Function

    ''' <summary>Control word and EPC words as contiguous four-digit upper-case hex.</summary>
    Public Function GetHexStringFull() As String
      Return mProtocolControl.ToString("X4") & String.Concat(mEPCData.Select(Function(w) w.ToString("X4")))
    End Function

    Public Shared Function CreateEPCDataArray(ByVal NumWords As Integer) As UInt16()
      Return New UInt16(NumWords - 1) {}
    End Function

    Private Function GetBit(ByVal Bit As Integer) As Integer
      Dim offset As Integer = mNumBits - 1 - Bit
      Return (mEPCData(offset \ 16) >> (15 - offset Mod 16)) And 1
    End Function

    Private Sub SetBit(ByVal Bit As Integer, ByVal Value As Integer)
      Dim offset As Integer = mNumBits - 1 - Bit
      Dim mask As Integer = 1 << (15 - offset Mod 16)
      mEPCData(offset \ 16) = CUShort(If(Value = 0, mEPCData(offset \ 16) And Not mask, mEPCData(offset \ 16) Or mask))
    End Sub

    Private Sub CheckBits(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal MaxWidth As Integer)
      If LoBit < 0 OrElse HiBit < LoBit OrElse HiBit >= mNumBits OrElse HiBit - LoBit + 1 > MaxWidth Then
        Throw New ArgumentOutOfRangeException(FieldName, String.Format("Bits {0}..{1} are not a field of {2}.", HiBit, LoBit, _EncodingScheme))
      End If
    End Sub

    ''' <summary>The raw value of bits HiBit..LoBit (at most 64).</summary>
    Protected Function GetEPCField(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer) As ULong
      CheckBits(FieldName, HiBit, LoBit, 64)
      Dim value As ULong = 0
      For bit As Integer = HiBit To LoBit Step -1
        value = (value << 1) Or CULng(GetBit(bit))
      Next
      Return value
    End Function

    ''' <summary>The raw value, which must lie within MinValue..MaxValue.</summary>
    Protected Function GetEPCField(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal MinValue As ULong, ByVal MaxValue As ULong) As ULong
      Dim value As ULong = GetEPCField(FieldName, HiBit, LoBit)
      If value < MinValue OrElse value > MaxValue Then Throw New EPCFieldOutOfRangeException(_EncodingScheme, FieldName, value, MinValue, MaxValue)
      Return value
    End Function

    ''' <summary>The field split from the top into elements of BitsPerElement bits each.</summary>
    Protected Function GetEPCField(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal BitsPerElement As Integer) As Byte()
      CheckBits(FieldName, HiBit, LoBit, mNumBits)
      Dim count As Integer = (HiBit - LoBit + 1) \ BitsPerElement
      Dim result(count - 1) As Byte
      For i As Integer = 0 To count - 1
        Dim top As Integer = HiBit - i * BitsPerElement
        result(i) = CByte(GetEPCField(FieldName, top, top - BitsPerElement + 1))
      Next
      Return result
    End Function

    Protected Function GetEPCField(Of T)(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal Decoder As Func(Of UInt16, T)) As T
      Return Decoder(CUShort(GetEPCField(FieldName, HiBit, LoBit)))
    End Function

    Protected Function GetEPCField(Of T)(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal BitsPerElement As Integer, ByVal Decoder As Func(Of Byte(), T)) As T
      Return Decoder(GetEPCField(FieldName, HiBit, LoBit, BitsPerElement))
    End Function

    Private Sub SetRawField(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal Value As ULong)
      CheckBits(FieldName, HiBit, LoBit, 64)
      Dim width As Integer = HiBit - LoBit + 1
      If width < 64 AndAlso (Value >> width) <> 0 Then
        Throw New EPCFieldOutOfRangeException(_EncodingScheme, FieldName, Value, 0, (1UL << width) - 1UL)
      End If
      For bit As Integer = LoBit To HiBit
        SetBit(bit, CInt((Value >> (bit - LoBit)) And 1UL))
      Next
    End Sub

    Protected Sub SetEPCField(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal MinValue As ULong, ByVal MaxValue As ULong, ByVal Value As ULong)
      If Value < MinValue OrElse Value > MaxValue Then Throw New EPCFieldOutOfRangeException(_EncodingScheme, FieldName, Value, MinValue, MaxValue)
      SetRawField(FieldName, HiBit, LoBit, Value)
    End Sub

    Protected Sub SetEPCField(Of T)(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal Encoder As Func(Of T, UInt16), ByVal Value As T)
      SetRawField(FieldName, HiBit, LoBit, Encoder(Value))
    End Sub

    Protected Sub SetEPCField(Of T)(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal BitsPerElement As Integer, ByVal Encoder As Func(Of T, Byte()), ByVal Value As T)
      Dim elements As Byte() = Encoder(Value)
      Dim count As Integer = (HiBit - LoBit + 1) \ BitsPerElement
      If elements.Length <> count Then Throw New EPCFieldOutOfRangeException(_EncodingScheme, FieldName, elements.Length, count, count)
      For i As Integer = 0 To count - 1
        Dim top As Integer = HiBit - i * BitsPerElement
        SetRawField(FieldName, top, top - BitsPerElement + 1, elements(i))
      Next
    End Sub

    Protected Function IsEPCFieldInRange(ByVal FieldName As String, ByVal HiBit As Integer, ByVal LoBit As Integer, ByVal MinValue As ULong, ByVal MaxValue As ULong) As Boolean
      Dim value As ULong = GetEPCField(FieldName, HiBit, LoBit)
      Return value >= MinValue AndAlso value <= MaxValue
    End Function

  End Class

  ''' <summary>
  ''' A tag whose control word has the NSI toggle set, so its AFI names an ISO application family.
  ''' </summary>
  Public MustInherit Class NonEPCTag
    Inherits EPCEncoding

    ''' <summary>The URN prefix of the custom tag URIs that non-EPC tags carry.</summary>
    Public Const UrnPrefixEx As String = "urn:mellelio:tag"

    Protected Sub InitNonEPCTag(ByVal NumBits As Integer, ByVal Gen2PC As UInt16, ByVal EPCData As UInt16())
      If EPCData Is Nothing OrElse EPCData.Length <> WordsForNumBits(NumBits) Then
        Throw New ArgumentException(String.Format("{0} needs {1} EPC words.", _EncodingScheme, WordsForNumBits(NumBits)), "EPCData")
      End If
      mNumBits = NumBits
      mProtocolControl = Gen2PC
      mEPCData = CType(EPCData.Clone(), UInt16())
    End Sub

  End Class

  Public NotInheritable Class EPCMemory

    ''' <summary>Orders tags by control word, then length, then EPC words; Nothing comes first.</summary>
    Public Shared Function Compare(ByVal v1 As EPCEncoding, ByVal v2 As EPCEncoding) As Integer
      If v1 Is Nothing OrElse v2 Is Nothing Then Return If(v1 Is Nothing, 0, 1) - If(v2 Is Nothing, 0, 1)
      Dim a As String = v1.GetHexStringFull()
      Dim b As String = v2.GetHexStringFull()
      If a.Length <> b.Length Then Return a.Length.CompareTo(b.Length)
      Return String.CompareOrdinal(a, b)
    End Function

  End Class

  Public MustInherit Class NonEPCTagSubFactory

    Protected Sub New()
    End Sub

    Public MustOverride Function IsValidAFI(ByVal AFI As Byte) As Boolean
    Public MustOverride Function IsValidTagEncoding(ByVal Uri As String) As Boolean
    Public MustOverride Function Create(ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As NonEPCTag
    Public MustOverride Function Create(ByVal NumBits As Integer, ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As NonEPCTag
    Public MustOverride Function ParseTagEncodingUri(ByVal Uri As String) As NonEPCTag

  End Class

  ''' <summary>
  ''' Hands non-EPC tags to the registered sub-factories, in the order they were registered.
  ''' </summary>
  Public NotInheritable Class NonEPCTagFactory

    Private Shared ReadOnly SubFactories As New List(Of NonEPCTagSubFactory)

    Public Shared Sub Register(ByVal SubFactory As NonEPCTagSubFactory)
      SyncLock SubFactories
        If Not SubFactories.Contains(SubFactory) Then SubFactories.Add(SubFactory)
      End SyncLock
    End Sub

    Private Shared Function Registered() As NonEPCTagSubFactory()
      SyncLock SubFactories
        Return SubFactories.ToArray()
      End SyncLock
    End Function

    ''' <summary>The first tag that a sub-factory for this AFI builds; Nothing when none does.</summary>
    Friend Shared Function Create(ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As NonEPCTag
      For Each subFactory As NonEPCTagSubFactory In Registered()
        If subFactory.IsValidAFI(GetAFIFromPC(Gen2PC)) Then
          Try
            Dim tag As NonEPCTag = subFactory.Create(Gen2PC, EPCData)
            If tag IsNot Nothing Then Return tag
          Catch ex As ArgumentException
          End Try
        End If
      Next
      Return Nothing
    End Function

    Friend Shared Function ParseTagEncodingUri(ByVal Uri As String) As NonEPCTag
      For Each subFactory As NonEPCTagSubFactory In Registered()
        Try
          Dim tag As NonEPCTag = subFactory.ParseTagEncodingUri(Uri)
          If tag IsNot Nothing Then Return tag
        Catch ex As Exception
        End Try
      Next
      Return Nothing
    End Function

  End Class

  ''' <summary>
  ''' Turns the text forms of a tag (hex, raw URI, tag URI) into a tag object.
  ''' </summary>
  Public NotInheritable Class EPCEncodingFactory

    Public Const RawUriPrefix As String = "urn:epc:raw:"

    ''' <summary>
    ''' Hex text of a tag: the control word, then the EPC words, either contiguous four-digit words
    ''' or, after Gen2PCHexSeperator, words separated by spaces; a closing ")" may follow. The
    ''' control word's length must match the number of EPC words.
    ''' </summary>
    Public Shared Function TryParseHex(ByVal Hex As String, ByRef Result As EPCEncoding) As Boolean
      Result = Nothing
      Try
        Dim text As String = Hex.Trim().TrimEnd(")"c)
        Dim cut As Integer = text.IndexOf(EPCEncoding.Gen2PCHexSeperator)
        Dim pcText As String = If(cut >= 0, text.Substring(0, cut), text.Substring(0, 4))
        Dim epcText As String = If(cut >= 0, text.Substring(cut + 1), text.Substring(4)).Trim()
        Dim words As String() = epcText.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        If words.Length = 1 Then
          If epcText.Length Mod 4 <> 0 Then Return False
          words = Enumerable.Range(0, epcText.Length \ 4).Select(Function(i) epcText.Substring(i * 4, 4)).ToArray()
        End If
        Dim gen2PC As UInt16 = Convert.ToUInt16(pcText, 16)
        Dim epcData As UInt16() = words.Select(Function(w) Convert.ToUInt16(w, 16)).ToArray()
        Result = Create(gen2PC, epcData)
      Catch ex As FormatException
      Catch ex As OverflowException
      Catch ex As ArgumentException
      End Try
      Return Result IsNot Nothing
    End Function

    ''' <summary>
    ''' Raw URI of a tag whose NSI toggle is set: urn:epc:raw:[bits].x[AFI].x[hex of the EPC bits].
    ''' </summary>
    Public Shared Function TryParseRawUri(ByVal RawUri As String, ByRef Result As EPCEncoding) As Boolean
      Result = Nothing
      If RawUri Is Nothing OrElse Not RawUri.StartsWith(RawUriPrefix, StringComparison.OrdinalIgnoreCase) Then Return False
      Dim parts As String() = RawUri.Substring(RawUriPrefix.Length).Split("."c)
      If parts.Length <> 3 OrElse Not parts(1).StartsWith("x") OrElse Not parts(2).StartsWith("x") Then Return False
      Try
        Dim numWords As Integer = WordsForNumBits(Integer.Parse(parts(0)))
        Dim hex As String = parts(2).Substring(1).PadLeft(numWords * 4, "0"c)
        If hex.Length <> numWords * 4 Then Return False
        Dim epcData As UInt16() = Enumerable.Range(0, numWords).Select(Function(i) Convert.ToUInt16(hex.Substring(i * 4, 4), 16)).ToArray()
        Result = Create(EncodeProtocolControl(numWords, True, Convert.ToByte(parts(1).Substring(1), 16)), epcData)
      Catch ex As FormatException
      Catch ex As OverflowException
      End Try
      Return Result IsNot Nothing
    End Function

    ''' <summary>Hex first, then a raw URI, then a tag URI of a registered sub-factory.</summary>
    Public Shared Function TryParse(ByVal Value As String, ByRef Result As EPCEncoding) As Boolean
      If String.IsNullOrEmpty(Value) Then
        Result = Nothing
        Return False
      End If
      If TryParseHex(Value, Result) OrElse TryParseRawUri(Value, Result) Then Return True
      Result = NonEPCTagFactory.ParseTagEncodingUri(Value)
      Return Result IsNot Nothing
    End Function

    Private Shared Function Create(ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As EPCEncoding
      If Not GetNSIToggleBitFromPC(Gen2PC) OrElse GetNumWordsFromPC(Gen2PC) <> EPCData.Length Then Return Nothing
      Return NonEPCTagFactory.Create(Gen2PC, EPCData)
    End Function

  End Class

End Namespace
