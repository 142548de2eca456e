' A 96-bit MelleLio tag type for placards carries a 16-bit color code as its only variable field.
' A matching singleton factory recognizes these tags by AFI 7 and by URI. Header 4 and subheader 0
' are held in fixed bit ranges of EPC memory, and the URI body has the form "4.0.N". Parsing takes
' N from such a URI and builds a new tag from it. Shared helpers turn word arrays, hex strings and
' raw URIs into encodings through EPCEncodingFactory, then TryCast the result so that a failure or
' a different tag type returns Nothing.
#Region " Imports "

Imports System.ComponentModel

Imports RenleTro.GalaxyTRACK.AIM.MelleLio
Imports RenleTro.RFID
Imports RenleTro.RFID.EPCglobal
Imports RenleTro.Utility

#End Region

'Section 6.72, page 167 on the GT2000 Documentation

<CLSCompliant(False)> _
<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
Public Class AIMPlacard : Inherits MelleLio.MelleLioTag
    Implements IComparable(Of AIMPlacard)
    Implements IEquatable(Of AIMPlacard)

#Region " Constants "

    ' Delegated PC to avoid
    ' having to denote Gen2PC
    Public Const DefaultPC As UShort = 12551

    ' Defaults
    Public Const NumBits As Integer = 96
    Public Const EncodingScheme As String = "AIM-Placard"
    Public Const UriTagType As String = "aim-placard"

    ''' <summary>
    ''' Written in lowercase; the full pattern below makes this prefix case-insensitive.
    ''' </summary>
    Public Const UriRegexPatternPrefix As String = "urn:mellelio:tag:" & UriTagType & ":"

    ' The first 96 bit tag was defined in GT2000 doc
    ' The URI patterns are embellishments made here
    ' GT2000 does not define a URI style
    Private Const HeaderPattern As String = "(4)"
    Private Const SubHeaderPattern As String = "(0)"
    ''' <summary>
    ''' Matches decimal 1 to 65535 with no leading zero, with ranges for 1–9, 10–9999, 10000–59999,
    ''' 60000–64999, 65000–65499, 65500–65529 and 65530–65535, so "0" and "65536" both fail.
    ''' </summary>
    Private Const SingleSerialNumberNonZeroPattern As String = "([1-9]|[1-9][0-9]{1,3}|[1-5][0-9]{4}|6[0-4][0-9]{3}|65[0-4][0-9]{2}|655[0-2][0-9]|6553[0-5])"

    ''' <summary>
    ''' The dots are escaped so they only match a literal dot, as in "4.0.12".
    ''' </summary>
    Public Const UriRegexPatternTagBody As String = HeaderPattern & "\." & SubHeaderPattern & "\." & SingleSerialNumberNonZeroPattern
    ''' <summary>
    ''' Anchored at both ends, with the prefix matched in any letter case. For example
    ''' "URN:MELLELIO:TAG:AIM-PLACARD:4.0.12" matches.
    ''' </summary>
    Public Const UriRegexPatternTag As String = "^(?i)" & UriRegexPatternPrefix & "(?-i)" & UriRegexPatternTagBody & "$"
    ''' <summary>
    ''' Matches the short form without the urn prefix, such as "aim-placard:4.0.12", so
    ''' ParseTagEncodingURI can tell when to add the prefix.
    ''' </summary>
    Public Const UriRegexPatternTagShort As String = "^(?i)" & UriTagType & ":(?-i)" & UriRegexPatternTagBody & "$"

#End Region

#Region " Code Range "

    ''' <summary>
    ''' Because min and max are equal, 4 is the only header value the range allows.
    ''' </summary>
    Public Const MinHeaderValue As Byte = 4
    Public Const MaxHeaderValue As Byte = 4

    Public Const MinSubHeaderValue As Byte = 0
    Public Const MaxSubHeaderValue As Byte = 0

    ''' <summary>
    ''' Zero is left out here, the same as in the URI serial pattern.
    ''' </summary>
    Public Const MinColorCode As UShort = 1
    Public Const MaxColorCode As UShort = 65535

#End Region

#Region " Properties "

#Region " EPCValues "

    ' User bits, 8 bit value
    Public Overloads Property HeaderCode() As Byte
        Get
            ' Bits 95 to 88 are the top byte of the 96-bit EPC.
            Return Me.GetEPCField("HeaderCode", 95, 88, MinHeaderValue, MaxHeaderValue)
        End Get
        Set(ByVal value As Byte)
            Me.SetEPCField("HeaderCode", 95, 88, MinHeaderValue, MaxHeaderValue, value)
        End Set
    End Property

    ' User bits, 8 bit value
    Public Overloads Property SubHeaderCode() As Byte
        Get
            ' The four fields take 8 + 8 + 16 + 64 = 96 bits.
            Return Me.GetEPCField("SubHeaderCode", 87, 80, MinSubHeaderValue, MaxSubHeaderValue)
        End Get
        Set(ByVal value As Byte)
            Me.SetEPCField("SubHeaderCode", 87, 80, MinSubHeaderValue, MaxSubHeaderValue, value)
        End Set
    End Property

    ' User bits, 16 bit value
    Public Overloads Property ColorCode() As UShort
        Get
            ' Bits 79 to 64 are the 16 bits right after the two header bytes.
            Return Me.GetEPCField("ColorCode", 79, 64, MinColorCode, MaxColorCode)
        End Get
        Set(ByVal value As UShort)
            Me.SetEPCField("ColorCode", 79, 64, MinColorCode, MaxColorCode, value)
        End Set
    End Property

    ' User bits, 64 bit value
    Public Overloads Property Reserved() As ULong
        Get
            ' The low 64 bits get the range 0 to 0.
            Return Me.GetEPCField("Reserved", 63, 0, 0, 0)
        End Get
        Set(ByVal value As ULong)
            Me.SetEPCField("Reserved", 63, 0, 0, 0, value)
        End Set
    End Property

#End Region

#End Region

#Region " Overrides "

    Public Overrides Function GetEncodingString() As String
        ' Reads Header and SubHeader, not HeaderCode and SubHeaderCode, so header 4, subheader 0
        ' and color 12 give "4.0.12".
        Return String.Format("{0}.{1}.{2}", Me.Header, Me.SubHeader, Me.ColorCode)
    End Function

#End Region

#Region " IComparable Methods "

    ''' <summary>
    ''' Goes through the same EPCMemory comparison as the typed overload.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer
        ' An object that is not a MelleLioTag reaches Compare as Nothing.
        Return Compare(Me, TryCast(obj, MelleLioTag))
    End Function

    Public Function CompareTo(ByVal other As AIMPlacard) As Integer _
        Implements System.IComparable(Of AIMPlacard).CompareTo

        Return Compare(Me, other)
    End Function

#End Region

#Region " IEquatable Methods "

    Public Overloads Function Equals(ByVal other As AIMPlacard) As Boolean _
        Implements System.IEquatable(Of AIMPlacard).Equals

        ' Two placards are equal exactly when the EPCMemory comparison returns 0.
        Return Compare(Me, other) = 0
    End Function
#End Region

#Region " Shared "

    Public Shadows Shared Function Compare(ByVal v1 As MelleLioTag, ByVal v2 As MelleLioTag) As Integer
        Return EPCglobal.TDS.EPCMemory.Compare(v1, v2)
    End Function

    Public Overloads Shared Function TryConvertTagDataToAIMPlacard(ByVal Data() As UShort) As AIMPlacard
        ' Data is expected to be the PC word followed by six EPC words, seven words in all.
        If Data Is Nothing Then
            Return Nothing
        ElseIf Data.Length <> 7 Then
            Return Nothing
        Else
            ' Word 0 goes in as the PC, and words 1 through 6 go in as the EPC data.
            Return TryConvertTagDataToAIMPlacard(Data(0), ArrayEx.GetSubset(Of UShort)(Data, 1, 6))
        End If
    End Function

    Public Overloads Shared Function TryConvertTagDataToAIMPlacard(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As AIMPlacard
        If EPCData Is Nothing Then
            Return Nothing
        ElseIf EPCData.Length <> 6 Then
            Return Nothing
        Else
            ' Any encoding that decodes as some other tag type comes back from TryCast as Nothing.
            Return TryCast(TryConvertTagDataToEPCEncoding(Gen2PC, EPCData), AIMPlacard)
        End If
    End Function

    Public Shared Function TryConvertRawURItoAIMPlacard(ByVal RawURI As String) As AIMPlacard
        If String.IsNullOrEmpty(RawURI) Then
            Return Nothing
        Else
            Return TryCast(TryConvertRawURIToEPCEncoding(RawURI), AIMPlacard)
        End If
    End Function

    Public Shared Function TryConvertTagHexToAIMPlacard(ByVal HexString As String) As AIMPlacard
        If String.IsNullOrEmpty(HexString) Then
            Return Nothing
        Else
            Return TryCast(TryConvertTagHexToEPCEncoding(HexString), AIMPlacard)
        End If
    End Function

    Public Shared Function TryConvertTagDataToEPCEncoding(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As EPCglobal.TDS.EPCEncoding
        Try
            ' The PC is formatted as unpadded hex, so DefaultPC 12551 becomes "3107", and the
            ' separator and the EPC words in hex follow it.
            Dim sHex As String = Gen2PC.ToString("X") & Gen2PCHexSeperator & ArrayEx.AsString(EPCData, "X")
            Dim tag As EPCglobal.TDS.EPCEncoding = Nothing
            ' The Boolean result is ignored, so tag stays Nothing unless the factory fills it in.
            EPCglobal.TDS.EPCEncodingFactory.TryParseHex(sHex, tag)
            Return tag
        Catch
            Return Nothing
        End Try
    End Function

    Public Shared Function TryConvertTagHexToEPCEncoding(ByVal TagHex As String) As EPCglobal.TDS.EPCEncoding
        Try
            Dim parsedTag As EPCglobal.TDS.EPCEncoding = Nothing
            EPCglobal.TDS.EPCEncodingFactory.TryParseHex(TagHex, parsedTag)
            Return parsedTag
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function TryConvertRawURIToEPCEncoding(ByVal RawURI As String) As EPCglobal.TDS.EPCEncoding
        Try
            Dim parsedTag As EPCglobal.TDS.EPCEncoding = Nothing
            EPCglobal.TDS.EPCEncodingFactory.TryParseRawUri(RawURI, parsedTag)
            Return parsedTag
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ParseTagEncodingURI(ByVal Uri As String) As AIMPlacard
        ' Only the short form gets the prefix; the anchored check below still decides validity.
        If System.Text.RegularExpressions.Regex.IsMatch(Uri, UriRegexPatternTagShort) Then
            Uri = UrnPrefixEx & ":" & Uri
        End If
        'Check to ensure we've gotten a valid URI to parse
        If System.Text.RegularExpressions.Regex.Match(Uri, UriRegexPatternTag).Success Then
            ' In "urn:mellelio:tag:aim-placard:4.0.N" the part at index 4 is "4.0.N".
            Dim fields() As String = Uri.Split(":"c)(4).Split("."c)
            ' In "4.0.12" the fields are "4", "0" and "12", so the color is 12, and the regex has
            ' already limited it to 1–65535 so CUShort cannot overflow.
            Dim colorCode As UShort = CUShort(fields(2))

            Try
                ' Only the color is taken from the URI, because the pattern has already forced the
                ' header and subheader to 4 and 0.
                Return New AIMPlacard(colorCode)
            Catch ex As Exception
                Throw ex
            End Try
        Else
            ' Any input that matches neither form after prefixing ends up here, reported under the
            ' AIM-Placard scheme name.
            Throw New RFID.EPCglobal.TDS.EPCUriInvalidException(EncodingScheme, Uri)
        End If
    End Function

    ''' <summary>
    ''' Every exception, including an invalid URI, is turned into False with Tag set to Nothing.
    ''' </summary>
    Public Shared Function TryParseTagEncodingURI(ByVal Str As String, ByRef Tag As AIMPlacard) As Boolean
        Try
            Tag = ParseTagEncodingURI(Str)
            Return True
        Catch ex As Exception
            Tag = Nothing
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False at the first check that fails: word count, then NSI toggle bit, then AFI.
    ''' </summary>
    Public Shared Function IsValidGen2PC(ByVal Gen2PC As UShort) As Boolean
        'Make sure the Number of Bits indicated in the remaining
        'PC bits are equal to the number of bits in this tag type
        If EPCglobal.TDS.Functions.GetNumWordsFromPC(Gen2PC) <> EPCglobal.TDS.Functions.WordsForNumBits(NumBits) Then Return False
        'Make sure the NSIToggleBit is set
        If Not EPCglobal.TDS.Functions.GetNSIToggleBitFromPC(Gen2PC) Then Return False
        'Make sure the AFI is 7
        Return (EPCglobal.TDS.Functions.GetAFIFromPC(Gen2PC) = 7)
    End Function

#End Region

#Region " IMellelioTag "

    Protected Overrides ReadOnly Property _EncodingScheme() As String
        Get
            Return EncodingScheme
        End Get
    End Property

    Protected Overrides ReadOnly Property _UriTagType() As String
        Get
            Return UriTagType
        End Get
    End Property

#End Region

#Region " Constructors "

    Shared Sub New()
        ' The license is checked the first time the type is used.
        LicenseManager.Validate(GetType(AIMPlacard))
    End Sub

    Public Sub New(ByVal ColorCode As UShort)
        ' ColorCode is set through the property so that the value goes through SetEPCField with
        ' the 1–65535 range.
        MyBase.New(NumBits, 7, 4, 0)
        Me.ColorCode = ColorCode
    End Sub

    Protected Friend Sub New(ByVal Gen2PC As UShort, ByVal EPCData() As UShort)
        MyBase.New()
        Dim afi As Byte = EPCglobal.TDS.Functions.GetAFIFromPC(Gen2PC)
        ' A PC with the wrong AFI is rejected before any EPC memory is set up, and the message
        ' shows the PC as four hex digits.
        If afi <> 7 Then Throw New ArgumentException(String.Format("PC 0x{0:X4}: AFI [{1}] is not valid for a MelleLioTag.", Gen2PC, afi), "Gen2PC")
        Me.InitMelleLioTag(NumBits, Gen2PC, EPCData)
    End Sub

#End Region

End Class

''' <summary>
''' A singleton factory that claims AFI 7 tags and the aim-placard URI for the non-EPC tag registry.
''' </summary>
<CLSCompliant(False)> _
<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
Public Class AIMPlacardFactory
    Inherits EPCglobal.TDS.NonEPCTagSubFactory

#Region " Declarations "

    Protected Shared mInstance As AIMPlacardFactory

#End Region

#Region " Properties "

    Public Shared ReadOnly Property Instance() As AIMPlacardFactory
        Get
            Return mInstance
        End Get
    End Property

#End Region

#Region " Registration "

    ''' <summary>
    ''' Must be called before NonEPCTagFactory knows about this factory.
    ''' </summary>
    Public Shared Sub Register()
        EPCglobal.TDS.NonEPCTagFactory.Register(mInstance)
    End Sub

#End Region

#Region " Overrides "

    Public Overrides Function Create(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As EPCglobal.TDS.NonEPCTag
        ' The AIMPlacard constructor throws when the PC's AFI is not 7, so this method can throw
        ' instead of returning Nothing.
        Dim tag As New AIMPlacard(Gen2PC, EPCData)
        ' A tag whose rendered URI fails the pattern, for example one with color 0, is dropped and
        ' Nothing is returned.
        If Not Me.IsValidTagEncoding(tag.GetTagUriString) Then tag = Nothing
        Return tag
    End Function

    Public Overrides Function Create(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As EPCglobal.TDS.NonEPCTag
        ' -1 fills the bit count, which the other overload never reads.
        Return Create(-1, Gen2PC, EPCData)
    End Function

    Public Overrides Function IsValidAFI(ByVal AFI As Byte) As Boolean
        Select Case AFI
            ' Only AFI 7 is accepted, the same value the tag constructor requires.
            Case 7 : Return True
            Case Else : Return False
        End Select
    End Function

    Public Overrides Function IsValidTagEncoding(ByVal Uri As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(Uri, AIMPlacard.UriRegexPatternTag)
    End Function

    Public Overrides Function ParseTagEncodingUri(ByVal Uri As String) As EPCglobal.TDS.NonEPCTag
        Return AIMPlacard.ParseTagEncodingURI(Uri)
    End Function

#End Region

#Region " Constructor "

    Shared Sub New()
        ' The license is validated before the single instance is created.
        LicenseManager.Validate(GetType(AIMPlacardFactory))
        mInstance = New AIMPlacardFactory
    End Sub

    ''' <summary>
    ''' Being Protected leaves mInstance as the only instance code outside the class hierarchy can
    ''' reach.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
