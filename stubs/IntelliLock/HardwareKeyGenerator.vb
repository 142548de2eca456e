' Stand-in for the IntelliLock hardware key generator: hashes the chosen traits of THIS machine
' (SHA-256) into a key such as "1A2B-3C4D-5E6F-7A8B-9C0D". Same machine and choice, same key.
Namespace IntelliLock.Licensing

    Public Class HardwareKeyGenerator

        ''' <summary>
        ''' useProcessor: CPU model and count. useMachineId: /etc/machine-id (else the machine name).
        ''' useMacAddresses: the network adapters' MAC addresses. useRootFileSystem: format and size of
        ''' the root file system. useOperatingSystem: OS name and release. useUserName: the user name.
        ''' </summary>
        Public Shared Function GetHardwareID(useProcessor As Boolean, useMachineId As Boolean,
                                             useMacAddresses As Boolean, useRootFileSystem As Boolean,
                                             useOperatingSystem As Boolean, useUserName As Boolean) As String
            Dim traits As New StringBuilder()
            If useProcessor Then traits.Append("cpu=").Append(Processor()).Append(";"c)
            If useMachineId Then traits.Append("machine=").Append(MachineId()).Append(";"c)
            If useMacAddresses Then traits.Append("mac=").Append(MacAddresses()).Append(";"c)
            If useRootFileSystem Then traits.Append("disk=").Append(RootFileSystem()).Append(";"c)
            If useOperatingSystem Then traits.Append("os=").Append(OsName()).Append(";"c)
            If useUserName Then traits.Append("user=").Append(Environment.UserName).Append(";"c)

            Dim hash As Byte()
            Using sha As SHA256 = SHA256.Create()
                hash = sha.ComputeHash(Encoding.UTF8.GetBytes(traits.ToString()))
            End Using
            Dim hex As String = BitConverter.ToString(hash).Replace("-", "").Substring(0, 20)
            Dim groups As New List(Of String)
            For i As Integer = 0 To hex.Length - 1 Step 4
                groups.Add(hex.Substring(i, 4))
            Next
            Return String.Join("-", groups)
        End Function

        Private Shared Function Processor() As String
            Dim model As String = ""
            For Each line As String In ReadLines("/proc/cpuinfo")
                If line.StartsWith("model name", StringComparison.Ordinal) AndAlso line.Contains(":") Then
                    model = line.Substring(line.IndexOf(":"c) + 1).Trim()
                    Exit For
                End If
            Next
            Return model & "/" & Environment.ProcessorCount.ToString()
        End Function

        Private Shared Function MachineId() As String
            For Each file As String In {"/etc/machine-id", "/var/lib/dbus/machine-id"}
                Dim lines As String() = ReadLines(file)
                If lines.Length > 0 AndAlso lines(0).Trim().Length > 0 Then Return lines(0).Trim()
            Next
            Return Environment.MachineName
        End Function

        Private Shared Function MacAddresses() As String
            Dim macs As New SortedSet(Of String)(StringComparer.Ordinal)
            Try
                For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
                    If nic.NetworkInterfaceType = NetworkInterfaceType.Loopback Then Continue For
                    Dim mac As String = nic.GetPhysicalAddress().ToString()
                    If mac.Trim("0"c).Length > 0 Then macs.Add(mac)
                Next
            Catch ex As NetworkInformationException
            End Try
            Return String.Join(",", macs)
        End Function

        Private Shared Function RootFileSystem() As String
            Try
                Dim root As New DriveInfo(Path.GetPathRoot(Environment.SystemDirectory & Path.DirectorySeparatorChar))
                Return root.DriveFormat & "/" & root.TotalSize.ToString()
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ArgumentException OrElse TypeOf ex Is UnauthorizedAccessException
                Return ""
            End Try
        End Function

        Private Shared Function OsName() As String
            For Each line As String In ReadLines("/etc/os-release")
                If line.StartsWith("PRETTY_NAME=", StringComparison.Ordinal) Then
                    Return Environment.OSVersion.Platform.ToString() & "/" & line.Substring(12).Trim(""""c)
                End If
            Next
            Return Environment.OSVersion.VersionString
        End Function

        Private Shared Function ReadLines(file As String) As String()
            Try
                If IO.File.Exists(file) Then Return IO.File.ReadAllLines(file)
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
            End Try
            Return New String() {}
        End Function

    End Class

End Namespace
