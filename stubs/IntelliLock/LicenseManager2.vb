' Stand-in for the IntelliLock licence checker. There is no licence file on this machine and none
' may be made, so GetLicenseStatus ALWAYS answers LicenseFileNotFound: no setting, file, date or
' environment variable can make it answer Licensed.
Namespace IntelliLock.Licensing

    ''' <summary>Licence states. 0 (not named here) means an expired licence.</summary>
    Public Enum LicenseStatus
        Licensed = 1
        HardwareNotMatched
        LicenseFileNotFound
    End Enum

    Public Class LicenseManager2

        Private Shared ReadOnly mInstance As New LicenseManager2()

        Private Sub New()
        End Sub

        ''' <summary>The one shared licence manager.</summary>
        Public Shared Function GetInstance() As LicenseManager2
            Return mInstance
        End Function

        ''' <summary>Always LicenseFileNotFound (see the note at the top of this file).</summary>
        Public Function GetLicenseStatus() As LicenseStatus
            Return LicenseStatus.LicenseFileNotFound
        End Function

    End Class

End Namespace
