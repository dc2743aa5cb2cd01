Namespace CustomClass
    ''' <summary>An id of this machine, recorded with each invoice: the system drive's volume serial on Windows, the machine-id elsewhere.</summary>
    Public Class AMEHardware
        Public Function GetDriveSerialNumber() As String
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Return IO.File.ReadAllText("/etc/machine-id").Trim
            Dim Drive As String = IO.Path.GetPathRoot(Environment.SystemDirectory).TrimEnd("\"c)
            Using Disk As New System.Management.ManagementObject("win32_logicaldisk.deviceid=""" & Drive & """")
                Return Disk("VolumeSerialNumber").ToString
            End Using
        End Function
    End Class
End Namespace
