Imports System.IO
Imports Xunit

<Collection("device")>
Public Class StartTests

    <Fact>
    Sub TheSetupProgramInstallsTheDriverAndUpdatesTheDevice()
        ' This climbs five directories from the build output to reach the package in stubs.
        Dim firmware As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/firmware.sfx"))
        Dim home As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.Delete(DeviceImage)
        ' MELVORIA.exe runs under mono with the package path as its only argument.
        Dim start As New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}""", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MELVORIA.exe"), firmware))
        start.UseShellExecute = False
        start.EnvironmentVariables("HOME") = home                          ' My Documents under Mono
        Using setup As Process = Process.Start(start)
            Try
                Dim waited As Stopwatch = Stopwatch.StartNew()
                ' Polls every 200 ms for up to 60 seconds. The loop ends as soon as the device has
                ' written the image.
                Do Until File.Exists(DeviceImage) OrElse waited.Elapsed.TotalSeconds > 60
                    Threading.Thread.Sleep(200)
                Loop
                ' The extra second gives the setup program time to finish before the kill. The
                ' kill in Finally runs whether or not the image appeared.
                Threading.Thread.Sleep(1000)
            Finally
                setup.Kill()
            End Try
        End Using
        Dim header As BSL_FWHeader
        Using sfx As New SelfExtractor(firmware, New BSL_FWHeader)
            Assert.True(sfx.ReadMetaData())
            header = ByteArrayToStructure(sfx.GetMetaData, GetType(BSL_FWHeader))
        End Using
        Assert.True(File.Exists(DeviceImage))
        ' The written image must match the CRC-32 recorded in the package header.
        Assert.Equal(header.ChecksumFW, Crc32.ComputeChecksum(DeviceImage))
        ' The driver folder is created under HOME, which Mono uses as My Documents.
        Assert.True(File.Exists(Path.Combine(home, "BRIRARA Driver", "Driver.inf")))
        Assert.True(File.Exists(Path.Combine(home, "BRIRARA Driver", "vcom.cat")))
    End Sub

End Class
