Imports System.IO
Imports Xunit

''' <summary>Tests against the device stand-in; they share one collection so that none runs at once.</summary>
<Collection("device")>
Public Class DeviceTests

    <Fact>
    Sub BriraraDevicesListsTheConnectedDevice()
        ' The ids 1209 and 0001 match the USB key the device program registers while its port is
        ' open, so DevicePort should appear in the list after Update.
        Dim devices As New BriraraDevices("1209", "0001")
        devices.Update()
        Assert.Contains(DevicePort, devices.GetConnectedDevices())
    End Sub

    <Fact>
    Sub BriraraDevicesRaisesNotFoundForIdsThatNobodyRegistered()
        ' No device registers product id FFFF, so Update should raise BriraraDevicesNotFound and
        ' leave the list empty.
        Dim devices As New BriraraDevices("1209", "FFFF")
        Dim notfound As Boolean
        AddHandler devices.BriraraDevicesNotFound, Sub() notfound = True
        devices.Update()
        Assert.True(notfound)
        Assert.Empty(devices.GetConnectedDevices())
    End Sub

    <Fact>
    Sub UpdateAsTheSetupProgramRunsItWritesTheImage()
        Dim image As Byte() = SampleImage()
        ' Deleting the image first means the check at the end only passes if the device writes the
        ' file during this run.
        File.Delete(DeviceImage)
        Dim progress As New List(Of Single)
        Dim port As New ComPortHelper(DevicePort, 115200)
        Dim bsl As New Bsl(port)
        AddHandler bsl.BslPackageFWResponse, Sub(status, sequence, percent) progress.Add(percent)
        Try
            EnterUpdateMode(bsl)
            Assert.True(bsl.BslSendFirmware(Pack(image, "1.0")))
        Finally
            port.Close()
        End Try
        ' One event comes for package 0, which carries the header, and one for each fragment. The
        ' 1000-byte sample splits into 4 fragments, so 5 events are expected.
        Assert.Equal(1 + Fragments(image).Count(), progress.Count)
        ' Sorting the percentages must leave the list unchanged, so the progress never goes
        ' backwards.
        Assert.Equal(progress.OrderBy(Function(p) p), progress)
        Assert.Equal(image, File.ReadAllBytes(DeviceImage))
    End Sub

    <Fact>
    Sub BslSendFirmwareFailsOnAFragmentThatDoesNotDecode()
        Dim package As String = Pack(SampleImage(), "1.0")
        Dim bytes As Byte() = File.ReadAllBytes(package)
        ' The last four bytes of the package are the metadata offset written by Pack. Index
        ' Length-5 is therefore the byte just before them.
        bytes(bytes.Length - 5) = CByte(bytes(bytes.Length - 5) Xor &HFF)      ' the last fragment's last byte
        File.WriteAllBytes(package, bytes)
        Dim port As New ComPortHelper(DevicePort, 115200)
        Dim bsl As New Bsl(port)
        Try
            EnterUpdateMode(bsl)
            Assert.False(bsl.BslSendFirmware(package))
        Finally
            port.Close()
        End Try
    End Sub

    <Fact>
    Sub DisposingTheBslClosesItsPort()
        Dim bsl As New Bsl(New ComPortHelper(DevicePort, 115200))
        Assert.True(bsl.BslInitHandshake())
        ' After Dispose the port is closed, so a second handshake must fail.
        bsl.Dispose()
        Assert.False(bsl.BslInitHandshake())
    End Sub

    <Fact>
    Sub BslRequestCommandAndBslSendFirmwareFailOutsideUpdateMode()
        Dim port As New ComPortHelper(DevicePort, 115200)
        Dim bsl As New Bsl(port)
        Try
            Assert.True(bsl.BslInitHandshake())
            ' The handshake byte puts the device back out of update mode. It then answers any
            ' command with status 1.
            Assert.False(bsl.BslRequestCommand(BSL_Command.BSL_CMD_UPDATE_FW_WITH_BACKUP))
            Assert.False(bsl.BslSendFirmware(Pack(SampleImage(), "1.0")))          ' the device refuses its packages
        Finally
            port.Close()
        End Try
    End Sub

    <Fact>
    Sub BslSendFirmwareRefusesAPackageWithAWrongMetadataChecksum()
        Dim port As New ComPortHelper(DevicePort, 115200)
        Dim bsl As New Bsl(port)
        Dim errors As New List(Of Bsl_Ack)
        AddHandler bsl.ErrorAcknowledge, Sub(e) errors.Add(e)
        Try
            ' XOR with 1 flips the lowest bit of the stored metadata CRC. Exactly one
            ' ErrorAcknowledge is expected, and it must be UnbaleToReadSFXMetaData.
            Assert.False(bsl.BslSendFirmware(Pack(SampleImage(), "1.0", metadatachecksumerror:=1)))
        Finally
            port.Close()
        End Try
        Assert.Equal(Bsl_Ack.UnbaleToReadSFXMetaData, Assert.Single(errors))
    End Sub

    <Fact>
    Sub BslSendFirmwareFailsForAPackageThatIsNotThere()
        Dim port As New ComPortHelper(DevicePort, 115200)
        Try
            ' A random name under the temp folder that was never created stands for a missing
            ' package.
            Assert.False(New Bsl(port).BslSendFirmware(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())))
        Finally
            port.Close()
        End Try
    End Sub

    <Fact>
    Sub BslInitHandshakeFailsOnAPortThatDoesNotOpen()
        ' No port exists under this name, so the handshake fails and exactly one InvalidComPort
        ' error is reported.
        Dim bsl As New Bsl(New ComPortHelper("/dev/ttyUSB-none", 115200))
        Dim errors As New List(Of Bsl_Ack)
        AddHandler bsl.ErrorAcknowledge, Sub(e) errors.Add(e)
        Assert.False(bsl.BslInitHandshake())
        Assert.Equal(Bsl_Ack.InvalidComPort, Assert.Single(errors))
    End Sub

    ''' <summary>Takes the device into update mode as the setup program does.</summary>
    Private Sub EnterUpdateMode(bsl As Bsl)
        ' The order matters: handshake, mode change (the device sends no answer), a waitfor(1000)
        ' pause, ResumeComport, then the update command. The command number is below the device's
        ' known-command count, so it gets status 0.
        Assert.True(bsl.BslInitHandshake())
        bsl.BslChangeModeToUpdate()
        waitfor(1000)
        Assert.True(bsl.ResumeComport())
        Assert.True(bsl.BslRequestCommand(BSL_Command.BSL_CMD_UPDATE_FW_WITH_BACKUP))
    End Sub

    <Fact>
    Sub InitiateDriverInstallationSucceedsWhileTheDeviceIsRegistered()
        ' The expected result holds while the device's USB key exists under Enum\USB and the
        ' driver INF lists that hardware id.
        Assert.Equal(DriverInstallationStatus.DriverInstallSeccess, InitiateDriverInstallation())
    End Sub

End Class
