''' <summary>
''' The device's own ID, stored as the distributor's UUID. Here the device is this machine, whose
''' stable ID is the systemd/D-Bus machine ID.
''' </summary>
Public Class Deviceid
    Public Shared Function GetDeviceID() As String
        If System.IO.File.Exists("/etc/machine-id") Then
            Return System.IO.File.ReadAllText("/etc/machine-id").Trim()
        End If
        Return System.IO.File.ReadAllText("/var/lib/dbus/machine-id").Trim()
    End Function
End Class
