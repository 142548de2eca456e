' Stand-in for the RenleTro core library: the application mode and the licence checks that the AIM
' library calls. No AIM licence exists on this machine and none is made here.
Imports System.ComponentModel

Namespace RenleTro

  Public Enum ApplicationMode
    Development
    Deployed
  End Enum

  Public Module AppMode
    ''' <summary>
    ''' A run under the debugger is Development; every ordinary run is Deployed.
    ''' </summary>
    Public Function thGetAppMode() As ApplicationMode
      Return If(Debugger.IsAttached, ApplicationMode.Development, ApplicationMode.Deployed)
    End Function
  End Module

  Public Enum LicensingEnum
    AIM_PartEditor
  End Enum

  Public NotInheritable Class LicenseVerifier
    ''' <summary>
    ''' There is no licence store on this machine, so no licensed feature is ever granted.
    ''' </summary>
    Public Shared Function VerifyLicense(ByVal Feature As LicensingEnum) As Boolean
      Return False
    End Function
  End Class

End Namespace

Namespace RenleTro.LicenseProviders

  ''' <summary>
  ''' Refuses at run time, since no AIM licence exists here. In a design-time licence context it
  ''' grants, as .NET component licensing does for designers.
  ''' </summary>
  Public Class AimLicenseProvider
    Inherits LicenseProvider

    Public Overrides Function GetLicense(ByVal context As LicenseContext, ByVal type As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As License
      If context IsNot Nothing AndAlso context.UsageMode = LicenseUsageMode.Designtime Then
        Return New DesignTimeLicense(type)
      End If
      If allowExceptions Then Throw New LicenseException(type, instance, "No AIM licence is installed for " & type.FullName & ".")
      Return Nothing
    End Function

    Private NotInheritable Class DesignTimeLicense
      Inherits License

      Private ReadOnly mKey As String

      Public Sub New(ByVal type As Type)
        mKey = type.FullName
      End Sub

      Public Overrides ReadOnly Property LicenseKey As String
        Get
          Return mKey
        End Get
      End Property

      Public Overrides Sub Dispose()
      End Sub
    End Class
  End Class

End Namespace
