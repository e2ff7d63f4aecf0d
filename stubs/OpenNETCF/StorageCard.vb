' Stands in for OpenNETCF.IO.StorageCard (OpenNETCF Smart Device Framework): the free space of the
' file system that holds the device path (\A\B is /A/B).
Namespace OpenNETCF.IO
    Public Class StorageCard
        Public Structure DiskFreeSpace
            Public FreeBytesAvailable As Long
        End Structure

        Public Shared Function GetDiskFreeSpace(ByVal directoryName As String) As DiskFreeSpace
            Dim path As String = System.IO.Path.GetFullPath(directoryName.Replace("\"c, "/"c))
            Dim best As System.IO.DriveInfo = Nothing
            For Each d As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
                Dim root As String = d.RootDirectory.FullName.TrimEnd("/"c) & "/"
                If (path & "/").StartsWith(root) AndAlso (best Is Nothing OrElse root.Length > best.RootDirectory.FullName.TrimEnd("/"c).Length + 1) Then best = d
            Next
            Dim result As DiskFreeSpace
            result.FreeBytesAvailable = best.AvailableFreeSpace
            Return result
        End Function
    End Class
End Namespace
