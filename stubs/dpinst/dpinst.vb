' Stand-in for dpinst.exe, the driver package installer, which can't be had here.
' It takes dpinst's switches and ignores them, reads the Driver.inf beside it and exits with the
' code that dpinst reports: &H80010000 (one package failed) when Driver.inf or the CatalogFile it
' names is missing; 1 (one package installed) when a device registered under
' HKLM\SYSTEM\CurrentControlSet\Enum\USB has the key of a hardware id that the INF lists; else &H100
' (copied to the driver store, not installed). It installs nothing.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Module dpinst

    Function Main() As Integer
        ' the program starts it by a path with backslashes, which Mono takes with MONO_IOMAP=all
        Dim folder As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location.Replace("\"c, Path.DirectorySeparatorChar))
        Dim inf As String = Path.Combine(folder, "Driver.inf")
        If Not File.Exists(inf) Then Return &H80010000
        Dim text As String = File.ReadAllText(inf)
        Dim catalog As Match = Regex.Match(text, "^\s*CatalogFile\s*=\s*(\S+)", RegexOptions.Multiline Or RegexOptions.IgnoreCase)
        If catalog.Success AndAlso Not File.Exists(Path.Combine(folder, catalog.Groups(1).Value)) Then Return &H80010000
        Using usb As RegistryKey = Registry.LocalMachine.OpenSubKey("SYSTEM\CurrentControlSet\Enum\USB")
            If usb Is Nothing Then Return &H100
            Dim devices As String() = usb.GetSubKeyNames()
            For Each hardwareid As Match In Regex.Matches(text, ",\s*USB\\([^\s,;]+)", RegexOptions.IgnoreCase)
                If devices.Contains(hardwareid.Groups(1).Value, StringComparer.OrdinalIgnoreCase) Then Return 1
            Next
        End Using
        Return &H100
    End Function

End Module
