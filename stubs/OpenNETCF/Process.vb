' Stands in for OpenNETCF.Diagnostics.Process (OpenNETCF Smart Device Framework): Start hands on
' to System.Diagnostics.Process; a device path \A\B is the file /A/B, and a .NET exe runs under mono.
Namespace OpenNETCF.Diagnostics
    Public Class Process
        Public Shared Function Start(ByVal fileName As String, ByVal arguments As String) As System.Diagnostics.Process
            Dim file As String = fileName.Replace("\"c, "/"c)
            If Not System.IO.File.Exists(file) Then Throw New System.ComponentModel.Win32Exception(2)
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
