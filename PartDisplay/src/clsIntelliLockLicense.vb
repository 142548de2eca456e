''' <summary>
''' Wraps IntelliLock licensing for the program. CheckLicense asks LicenseManager2 for the status,
''' maps it to a message stored both in Msg and in the shared mMessage, and returns True only when
''' the status is Licensed. Any other status, or an exception, yields False, and an exception leaves
''' both messages unchanged. GetValidationCode computes a hardware ID into the shared _SerialNumber,
''' which ValidationCode exposes and which stays empty until that call. DisplayHardwareKey therefore
''' refreshes the code first and then has illAboutBox show it in a modal AboutBox, which is disposed
''' once it is closed.
''' </summary>
Public Class clsIntelliLockLicense

    Private Shared _SerialNumber As String = String.Empty
    Public Shared mMessage As String = String.Empty

    Public Function CheckLicense(ByRef Msg As String) As Boolean

        Dim RC As Boolean = False
        Try

            If LicenseManager2.GetInstance().GetLicenseStatus() = IntelliLock.Licensing.LicenseStatus.Licensed Then
                Msg = "Licensed"
                mMessage = Msg
                Return True
            ElseIf LicenseManager2.GetInstance().GetLicenseStatus() = 0 Then
                Msg = "Error: Expired license"
                mMessage = Msg
            ElseIf LicenseManager2.GetInstance().GetLicenseStatus() = IntelliLock.Licensing.LicenseStatus.HardwareNotMatched Then
                Msg = "Error: Hardware not matched"
                mMessage = Msg
            ElseIf LicenseManager2.GetInstance().GetLicenseStatus() = IntelliLock.Licensing.LicenseStatus.LicenseFileNotFound Then
                Msg = "Error: License file not found"
                mMessage = Msg
            Else
                Msg = "Error: Unknown"
                mMessage = Msg
            End If

        Catch ex As Exception


        End Try
        Return RC
    End Function


    Public Shared ReadOnly Property ValidationCode()
        Get
            Return _SerialNumber
        End Get
    End Property


    Public Sub DisplayHardwareKey()

        GetValidationCode()
        Call illAboutBox.Show()

    End Sub

    Public Function GetValidationCode() As String

        Dim RC As String = String.Empty

        Try
            _SerialNumber = HardwareKeyGenerator.GetHardwareID(True, True, True, False, True, False)
            RC = _SerialNumber

        Catch ex As Exception

        End Try

        Return RC
    End Function


End Class

Public NotInheritable Class illAboutBox

    Public Shared Sub Show()
        Using frm As New AboutBox

            frm.txtValicationCode.Text = Part_Display.clsIntelliLockLicense.ValidationCode()

            frm.ShowDialog()
        End Using
    End Sub

End Class
