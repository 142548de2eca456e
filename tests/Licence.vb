Imports System.ComponentModel
Imports System.ComponentModel.Design

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The AIM types validate a licence on first use. No licence exists here, so every test class
''' begins behind the check in a design-time licence context, as a designer host would.
''' </summary>
Public Module Licence
  Public Sub UseDesignTimeContext()
    If Not TypeOf LicenseManager.CurrentContext Is DesignTimeLicenseContext Then
      LicenseManager.CurrentContext = New DesignTimeLicenseContext()
    End If
  End Sub
End Module
