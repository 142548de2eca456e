Imports System.ComponentModel
Imports RenleTro.RFID.EPCglobal.TDS

<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
  <CLSCompliant(False)> Public Class AIM128Factory : Inherits NonEPCTagSubFactory

#Region "Class Data"

  ''' <summary>
  ''' Singleton reference.
  ''' </summary>
  ''' <remarks>
  ''' See <a href="Factory.Register"></a> Method.
  ''' </remarks>
  Protected Shared mInstance As AIM128Factory

  ''' <summary>
  ''' Static constructor.
  ''' </summary>
  Shared Sub New()
    ' The license is checked before the singleton is built. If Validate throws, the type fails to
    ' initialize and Instance is never available.
    LicenseManager.Validate(GetType(AIM128Factory))
    mInstance = New AIM128Factory
  End Sub

  ''' <summary>
  ''' Instance constructor.
  ''' </summary>
  Protected Sub New()
    MyBase.New()
  End Sub

#End Region 'Class Data

#Region "Class Methods"

  ''' <summary>
  ''' AIM128Factory Singleton Instance
  ''' </summary>
  Public Shared ReadOnly Property Instance As AIM128Factory
    Get
      Return mInstance
    End Get
  End Property

  ''' <summary>
  ''' Instantiate and register the factory.
  ''' </summary>
  Public Shared Sub Register()
    ' Registers the single shared instance built by the shared constructor, not a new one.
    NonEPCTagFactory.Register(mInstance)
  End Sub

  ''' <summary>
  ''' Property that denotes the constructed, derived class
  ''' is responsible for retrieving the AFI configured for that class.
  ''' </summary>
  Public Overrides Function IsValidAFI(ByVal AFI As Byte) As Boolean
    ' This is the same AFI range, &H8 to &HA, that the AIM96 constructor accepts.
    Select Case AFI
      Case &H8, _
           &H9, &HA

        Return True

      Case Else

        Return False

    End Select
  End Function

  ''' <summary>
   ''' Return True if the Uri is formed according to the derived class specifications.
   ''' </summary>
  Public Overrides Function IsValidTagEncoding(Uri As String) As Boolean
    ' A Nothing Uri makes Regex.IsMatch throw ArgumentNullException.
    Return Text.RegularExpressions.Regex.IsMatch(Uri, AIM128.UriRegexPatternTag)
  End Function


  ''' <summary>
  ''' Convert an array of two-byte values into a concrete class derived
  ''' from the EPCBase class.
  ''' </summary>
  Public Overrides Function Create(ByVal Gen2PC As UInt16, _
      ByVal EPCData As UInt16()) As NonEPCTag
    ' The overload below never reads NumBits, so -1 has no effect.
    Return Create(NumBits:=-1, Gen2PC:=Gen2PC, EPCData:=EPCData)
  End Function

  ''' <summary>
  ''' Convert an array of two-byte values into a concrete class derived
  ''' from the EPCBase class.
  ''' </summary>
  Public Overrides Function Create(ByVal NumBits As Integer, _
      ByVal Gen2PC As UInt16, ByVal EPCData As UInt16()) As NonEPCTag
    Dim result As New AIM128(Gen2PC, EPCData)
    ' Invalid field contents give Nothing instead of an exception. Exceptions from the constructor
    ' itself still propagate.
    If Not (result.IsValid) Then result = Nothing
    Return result
  End Function

  ''' <summary>
  ''' Convert an string representing the contents of an EPC Tag URI into
  ''' the concrete class derived from the EPCBase class.
  ''' </summary>
  Public Overrides Function ParseTagEncodingUri(ByVal Uri As String) As NonEPCTag
    Return AIM128.ParseTagEncodingUri(Uri)
  End Function

#End Region 'Class Methods
End Class
