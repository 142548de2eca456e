' A single shared factory instance recognizes AIM96 non-EPC tags and builds them from a Gen2 PC
' word plus EPC words. The shared constructor validates the license and then creates that
' instance, so Instance and Register both work with the same object, and Register hands it to
' NonEPCTagFactory. Each Create call builds an AIM96 tag, renders its tag URI and returns Nothing
' when that URI does not match the AIM96 anchored pattern.
#Region " Imports "

Imports System.ComponentModel

Imports RenleTro.RFID
Imports RenleTro.RFID.EPCglobal


#End Region


<CLSCompliant(False)> _
<LicenseProvider(GetType(LicenseProviders.AimLicenseProvider))> _
Public Class AIM96Factory
    Inherits EPCglobal.TDS.NonEPCTagSubFactory

#Region " Declarations "

    ''' <summary>
    ''' Assigned once by the shared constructor and only read after that.
    ''' </summary>
    Protected Shared mInstance As AIM96Factory

#End Region

#Region " Properties "

    Public Shared ReadOnly Property Instance() As AIM96Factory
        Get
            Return mInstance
        End Get
    End Property

#End Region

#Region " Registration "

    Public Shared Sub Register()
        ' The type initializer has already run by this point, so the instance is set unless the
        ' license check threw.
        EPCglobal.TDS.NonEPCTagFactory.Register(mInstance)
    End Sub

#End Region

#Region " Overrides "

    ''' <summary>
    ''' AFI values 8, 9 and 10 are accepted and every other value is refused.
    ''' </summary>
    Public Overrides Function IsValidAFI(ByVal AFI As Byte) As Boolean
        Select Case AFI
            Case 8, 9, 10 : Return True
            Case Else : Return False
        End Select
    End Function

    Public Overrides Function IsValidTagEncoding(ByVal Uri As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(Uri, AIM96.UriRegexPatternTag)
    End Function

    Public Overrides Function Create(ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As EPCglobal.TDS.NonEPCTag
        ' Passes -1 as the bit count, which the three-argument overload never reads.
        Return Create(-1, Gen2PC, EPCData)
    End Function

    Public Overrides Function Create(ByVal NumBits As Integer, ByVal Gen2PC As UShort, ByVal EPCData() As UShort) As EPCglobal.TDS.NonEPCTag
        Dim tag As New AIM96(Gen2PC, EPCData)
        ' Builds the tag first and then drops it when its own URI fails the AIM96 pattern.
        If Not Me.IsValidTagEncoding(tag.GetTagUriString) Then tag = Nothing
        Return tag
    End Function

    Public Overrides Function ParseTagEncodingUri(ByVal Uri As String) As EPCglobal.TDS.NonEPCTag
        Return AIM96.ParseTagEncodingURI(Uri)
    End Function

#End Region

#Region " Constructor "

    Shared Sub New()
        ' A failed license check throws here, which stops the type from initializing before
        ' mInstance is set.
        LicenseManager.Validate(GetType(AIM96Factory))
        mInstance = New AIM96Factory
    End Sub

    Protected Sub New()
        MyBase.New()
    End Sub

#End Region

End Class
