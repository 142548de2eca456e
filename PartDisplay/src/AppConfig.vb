' Holds the station settings as a Westwind AppConfiguration subclass. The constructor fills in
' defaults. Then App calls Initialize without a provider, so the library asks
' OnCreateDefaultProvider for one. That provider points at a section of Station.config inside the
' shared data directory, and the values stored there are loaded into these properties.
Imports Westwind.Utilities.Configuration
Imports Part_Display.Storage

Public Class AppConfig
    Inherits AppConfiguration

    Const SECTION_NAME As String = "AIM_PartDisplay"
    Const ENCRYPTION_KEY As String = "YOUR_ENCRYPTION_KEY"


    Const USE_ENCRYPTION As Boolean = False
    Const DEFAULT_ENCRYPTION_KEY As String = ""


    Const DEFAULT_TX_POWER_DBM As Double = 13.0
    Const DEFAULT_IMAGE_PATH As String = "C:\Temp\Aim"

    Public Property InstalledResourceCode As String = String.Empty
    Public Property VerboseLoggingEnabled As Boolean
    Public Property RG900_SerialNumber As String
    Public Property RG900_TxPower_dBm As Double
    Public Property ImagePath As String

    ''' <summary>
    ''' Resets every setting to its default. The constructor calls this so each property has a value
    ''' before the provider reads the file.
    ''' </summary>
    Public Sub SetDefaults()
        Me.InstalledResourceCode = String.Empty
        Me.VerboseLoggingEnabled = False
        Me.RG900_SerialNumber = ""
        Me.RG900_TxPower_dBm = DEFAULT_TX_POWER_DBM
        Me.ImagePath = DEFAULT_IMAGE_PATH
    End Sub

    Public Sub New()
        SetDefaults()
    End Sub


    Protected Overrides Function OnCreateDefaultProvider(ByVal sectionName As String,
                                                         ByVal configData As Object) _
                                                         As IConfigurationProvider

        Dim provider As New ConfigurationFileConfigurationProvider(Of AppConfig)
        ' Creates the data directory first so the provider has a folder in which to place
        ' Station.config.
        If Not IO.Directory.Exists(GetDataDirectory()) Then IO.Directory.CreateDirectory(GetDataDirectory())
        provider.ConfigurationSection = sectionName

        provider.ConfigurationFile = System.IO.Path.Combine(GetDataDirectory(), "Station.config")
        provider.EncryptionKey = ENCRYPTION_KEY
        provider.PropertiesToEncrypt = String.Empty

        Return provider
    End Function

End Class
