Imports System.IO
Imports Xunit

Public Class DriverFilesTests

    <Fact>
    Sub ExtractDriverFilesToWritesTheDriverFilesIntoAFolder()
        ' A fresh random folder keeps files left by earlier runs from satisfying the checks.
        Dim folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ExtractDriverFilesTo(folder)
        ' The INF must list the hardware id under which the device registers.
        Assert.Contains("USB\VID_1209&PID_0001", File.ReadAllText(Path.Combine(folder, "Driver.inf")))
        Assert.True(File.Exists(Path.Combine(folder, "vcom.cat")))
    End Sub

    <Fact>
    Sub ExtractDriverFilesToWritesNothingForAnEmptyPath()
        ExtractDriverFilesTo(String.Empty)
        ' With an empty path, nothing may land at the root of the current drive.
        Assert.False(File.Exists("\Driver.inf"))
    End Sub

End Class
