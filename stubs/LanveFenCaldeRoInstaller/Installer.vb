' Stand-in for LanveFenCaldeRoInstaller.exe (and LanveFenCaldeRoInstaller_adv.exe), the desktop-side
' installer of the Profiler's programs, started from BravaNix's PPC_Installer folder. It installs the
' device programs it carries in its folder CaldeRo (CaldeRo.exe and Sync.exe with the files they run
' with) into \Program Files\CaldeRo on the connected device: here $DEVICE_ROOT/Program Files/CaldeRo,
' as the RAPI stand-in maps the device. With no device connected it installs nothing.
Module Installer

    Function Main() As Integer
        Dim root As String = Environment.GetEnvironmentVariable("DEVICE_ROOT")
        If String.IsNullOrEmpty(root) OrElse Not Directory.Exists(root) Then
            Console.Error.WriteLine("LanveFenCaldeRoInstaller: no device is connected.")
            Return 1
        End If
        ' Its own path as the desktop started it, with Windows' "\".
        Dim source As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, "/"c)), "CaldeRo")
        Dim target As String = Path.Combine(root, "Program Files", "CaldeRo")
        For Each file As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            Dim dest As String = Path.Combine(target, file.Substring(source.Length + 1))
            Directory.CreateDirectory(Path.GetDirectoryName(dest))
            IO.File.Copy(file, dest, True)
        Next
        Console.WriteLine("LanveFenCaldeRoInstaller: CaldeRo installed in " & target)
        Return 0
    End Function

End Module
