Imports System.ComponentModel
Imports RenleTro.RFID.EPCglobal.TDS


Namespace MelleLio

   ''' <summary>Base class for all MelleLio custom-prefix tags.</summary>
   <LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
   <DebuggerDisplay("{ToString(),nq}")> <CLSCompliant(False)> _
   Public MustInherit Class MelleLioTag
      Inherits NonEPCTag

      ''' <summary>MelleLio organization id.</summary>
      Public Const UrnMelleLioNamespaceId As String = "mellelio"

      ''' <summary>Minimum (required) TDS URI representation for all MelleLio tags.</summary>
      ''' <remarks>
      '''   All tags within this NamespaceId will take the form "urn:mellelio:tag:[TagType]:[Body]".
      ''' </remarks>
      Public Const UriMelleLioTagTypePrefix As String = "urn:mellelio:tag:"

      ''' <summary>TDS specifies that mellelio tag type should be unreserved chars.</summary>
      Public Const UriMelleLioTagTypeRegexPattern As String = "[a-z]+-[0-9]+"

      ''' <summary>TDS specifies that mellelio tag body should be unreserved chars.</summary>
      Public Const UriMelleLioTagBodyRegexPattern As String = ".+"

      ''' <summary>Regex pattern describing the full TDS representation of an MelleLio tag (unreserved).</summary>
      Public Const UriMelleLioTagEncodingRegexPattern As String = _
            "^urn:mellelio:tag:" & UriMelleLioTagTypeRegexPattern & ":" & UriMelleLioTagBodyRegexPattern & "$"

      ''' <summary>Regex pattern describing the short representation of an MelleLio tag (unreserved).</summary>
      Public Const UriMelleLioTagEncodingRegexPatternTagShort As String = _
            "^" & UriMelleLioTagTypeRegexPattern & ":" & UriMelleLioTagBodyRegexPattern & "$"


      ''' <summary>
      ''' The tag type segment that UriTagPrefix places between the MelleLio prefix and the body.
      ''' </summary>
      Protected MustOverride ReadOnly Property _UriTagType() As String


      Public ReadOnly Property Header() As Byte
         Get
            If mEPCData.Length < 1 Then Throw New Exception("Error in MelleLioTag: EPCData was empty.")
            ' Header is the high byte of the first 16-bit word, so the word &H3A05 gives &H3A.
            ' Empty data throws instead of reading past the array.
            Return CByte(mEPCData(0) >> 8)
         End Get
      End Property

      Public ReadOnly Property SubHeader() As Byte
         Get
            If mEPCData.Length < 1 Then Throw New Exception("Error in MelleLioTag: EPCData was empty.")
            ' SubHeader is the low byte of that same word, so &H3A05 gives &H05.
            Return CByte(mEPCData(0) And &HFF)
         End Get
      End Property


      Public Overrides ReadOnly Property UriTagPrefix() As String
         Get
            Dim TagType As String = _UriTagType
            ' A subclass returning Nothing gets no prefix at all, rather than
            ' "urn:mellelio:tag::".
            If TagType Is Nothing Then Return Nothing
            Return UriMelleLioTagTypePrefix & TagType & ":"
         End Get
      End Property


      Shared Sub New()
         ' Runs once before the type is first used. If license validation throws, the type cannot
         ' be initialized and no MelleLio tag can be created.
         LicenseManager.Validate(GetType(MelleLioTag))
      End Sub

      Protected Sub New()
         MyBase.New()
      End Sub

      ''' <summary>
      ''' Constructor:  creates a new MelleLio tag with the given specifications.
      ''' </summary>
      ''' <param name="NumBits">The size of the tag.</param>
      ''' <param name="AFI">The Application Family Identifier for the tag.</param>
      Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte)
         MyBase.New()
         ' The PC word count and the array length both come from WordsForNumBits, so they agree.
         Dim Gen2PC As UInt16 = EncodeProtocolControl(WordsForNumBits(NumBits), True, AFI)
         Dim EPCData As UInt16() = EPCEncoding.CreateEPCDataArray(WordsForNumBits(NumBits))
         InitMelleLioTag(NumBits, Gen2PC, EPCData)
      End Sub

      Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte, ByVal Header As Byte, ByVal SubHeader As Byte)
         MyBase.New()
         Dim Gen2PC As UInt16 = EncodeProtocolControl(WordsForNumBits(NumBits), True, AFI)
         Dim EPCData As UInt16() = CreateEPCDataArray(WordsForNumBits(NumBits), Header, SubHeader)
         InitMelleLioTag(NumBits, Gen2PC, EPCData)
      End Sub

      Protected Sub New(ByVal NumBits As Integer, ByVal AFI As Byte, ByVal EPCData As UInt16())
         MyBase.New()
         ' The PC is built from NumBits, not from the length of the EPCData passed in.
         Dim Gen2PC As UInt16 = EncodeProtocolControl(WordsForNumBits(NumBits), True, AFI)
         InitMelleLioTag(NumBits, Gen2PC, EPCData)
      End Sub

      Protected Sub New(ByVal NumBits As Integer, ByVal Gen2PC As UInt16, ByVal EPCData As UInt16())
         MyBase.New()
         InitMelleLioTag(NumBits, Gen2PC, EPCData)
      End Sub

      Protected Sub InitMelleLioTag(ByVal NumBits As Integer, ByVal Gen2PC As UInt16, ByVal EPCData As UInt16())
         InitNonEPCTag(NumBits, Gen2PC, EPCData)
      End Sub

      ''' <summary>
      ''' Initializes first, then rejects data whose first word lacks the expected header and
      ''' subheader bytes. EPCData needs at least one word, since word 0 is read directly.
      ''' </summary>
      Protected Sub InitMelleLioTag(ByVal NumBits As Integer, ByVal Gen2PC As UInt16, ByVal EPCData As UInt16(),
                                ByVal ExpectedHeaderByte As Byte, ByVal ExpectedSubHeaderByte As Byte)
         ' Initialize underlying NonEPCTag data
         InitMelleLioTag(NumBits, Gen2PC, EPCData)

         ' Validate Header and SubHeader, throwing exception if not as expected
         Dim FoundHeader As Byte = CByte(EPCData(0) >> 8)
         If FoundHeader <> ExpectedHeaderByte Then _
            Throw New ArgumentException(String.Format("Expected header byte {0} for this tag, but instead found {1}.", FoundHeader, ExpectedHeaderByte), "Bytes")
         Dim FoundSubHeader As Byte = CByte(EPCData(0) And &HFF)
         If FoundSubHeader <> ExpectedSubHeaderByte Then _
            Throw New ArgumentException(String.Format("Expected sub header byte {0} for this tag, but instead found {1}.", FoundSubHeader, ExpectedSubHeaderByte), "Bytes")
      End Sub


      Protected Shared Function CreateEPCDataArray(ByVal NumWords As Integer, ByVal Header As Byte, ByVal SubHeader As Byte) As UInt16()
         Dim Words(NumWords - 1) As UInt16
         ' Packs the header into the high byte and the subheader into the low byte, the layout
         ' Header and SubHeader read back. Header &H3A and subheader &H05 give &H3A05. NumWords
         ' must be at least 1, or the write to Words(0) throws.
         Words(0) = (CUShort(Header) << 8) Or SubHeader
         Return Words
      End Function


   End Class

End Namespace
