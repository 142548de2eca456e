' Stand-in for the RenleTro FTDI USB wrapper: instead of the FTDI D2XX driver it lists this
' machine's USB devices from Linux sysfs (/sys/bus/usb/devices/*/idVendor, idProduct, serial).
Namespace RenleTro.FTDI

    Public Class FTDI

        Public Class DeviceInfo
            ''' <summary>USB vendor id in the high 16 bits, product id in the low 16 bits (e.g. &amp;H0403A629).</summary>
            Public Property ID As UInt32
            ''' <summary>The device's serial number string, or "" when it has none.</summary>
            Public Property SerialNumber As String = ""
        End Class

        Public Enum StatusCode
            FT_OK = 0
            FT_OTHER_ERROR = 18
        End Enum

    End Class

    Public Class FTDIUSBPort

        Private Const UsbDevicesFolder As String = "/sys/bus/usb/devices"

        ''' <summary>
        ''' Lists the USB devices of this machine. Returns True with FT_OK (the list may be empty)
        ''' when the device folder could be read, else False with FT_OTHER_ERROR and an empty list.
        ''' </summary>
        Public Shared Function GetDeviceList(ByRef DeviceList As List(Of FTDI.DeviceInfo), ByRef Status As FTDI.StatusCode) As Boolean
            DeviceList = ReadDevices(UsbDevicesFolder)
            If DeviceList Is Nothing Then
                DeviceList = New List(Of FTDI.DeviceInfo)
                Status = FTDI.StatusCode.FT_OTHER_ERROR
                Return False
            End If
            Status = FTDI.StatusCode.FT_OK
            Return True
        End Function

        ''' <summary>Reads every device folder holding idVendor and idProduct; Nothing when the folder cannot be read.</summary>
        Private Shared Function ReadDevices(folder As String) As List(Of FTDI.DeviceInfo)
            Try
                If Not Directory.Exists(folder) Then Return Nothing
                Dim devices As New List(Of FTDI.DeviceInfo)
                Dim entries As String() = Directory.GetDirectories(folder)
                Array.Sort(entries, StringComparer.Ordinal)
                For Each entry As String In entries
                    Dim vendor As UInt32, product As UInt32
                    If ReadHexFile(Path.Combine(entry, "idVendor"), vendor) AndAlso
                       ReadHexFile(Path.Combine(entry, "idProduct"), product) Then
                        Dim dev As New FTDI.DeviceInfo()
                        dev.ID = (vendor << 16) Or (product And &HFFFFUI)
                        dev.SerialNumber = ReadText(Path.Combine(entry, "serial"))
                        devices.Add(dev)
                    End If
                Next
                Return devices
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return Nothing
            End Try
        End Function

        Private Shared Function ReadHexFile(file As String, ByRef value As UInt32) As Boolean
            Return UInt32.TryParse(ReadText(file), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, value) AndAlso value <= &HFFFFUI
        End Function

        Private Shared Function ReadText(file As String) As String
            Try
                If IO.File.Exists(file) Then Return IO.File.ReadAllText(file).Trim()
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            End Try
            Return ""
        End Function

    End Class

End Namespace
