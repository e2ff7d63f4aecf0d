' Stands in for OpenNETCF.Diagnostics.Process (OpenNETCF Smart Device Framework): Start hands on
' to System.Diagnostics.Process; a device path \A\B is the file /A/B, a bare name is looked for in
' \ then \Windows as on the device, and a .NET exe runs under mono.
Namespace OpenNETCF.Diagnostics
    Public Class Process
        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As System.Diagnostics.Process
            Dim file As String = fileName.Replace("\"c, "/"c)
            If Not file.Contains("/") AndAlso Not System.IO.File.Exists("/" & file) Then file = "/Windows/" & file
            If Not file.Contains("/") Then file = "/" & file
            If Not System.IO.File.Exists(file) Then Throw New System.ComponentModel.Win32Exception(2)
            ' Mono splits the arguments as a shell would; the device hands them on whole, so they go quoted, a backslash kept by doubling it.
            arguments = """" & arguments.Replace("\", "\\") & """"
            Dim info As New System.Diagnostics.ProcessStartInfo(file, arguments)
            Try
                System.Reflection.AssemblyName.GetAssemblyName(file)
                info = New System.Diagnostics.ProcessStartInfo("mono", """" & file & """ " & arguments)
            Catch ex As BadImageFormatException
            End Try
            info.UseShellExecute = False
            Return System.Diagnostics.Process.Start(info)
        End Function
    End Class
End Namespace
