''' <summary>
''' Runs a one-time setup sequence when the form is shown: it lists connected devices in a
''' short-lived window, installs the driver, and extracts driver files into a folder under My
''' Documents. If a command-line argument is given, it is flashed as firmware to each detected port.
''' Captions go through ShowProgress so the form repaints during the blocking steps. Firmware
''' updates share the devicebsl field and the deviceerror flag with the Bsl event handlers. The
''' finish window shows success only when the driver installed and every update succeeded.
''' </summary>
Public Class frmFirstAssistRun

    Private WithEvents devicebsl As Bsl
    Private deviceerror As Boolean

    Private Sub frmFirstAssistRun_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblStatus.Text = "Where Am I"
    End Sub

    Private Sub frmFirstAssistRun_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        pnlProgress.BringToFront()
        ShowProgress("Detecting the connected devices..")
        Dim devices As New BriraraDevices("1209", "0001")
        Dim frmDevices As New frmBeforeBeginSetup
        frmDevices.Show()
        devices.Update()
        frmDevices.lstConnectedDevices.Items.AddRange(devices.GetConnectedDevices().ToArray())
        Application.DoEvents()
        frmDevices.Refresh()
        waitfor(2000)
        frmDevices.Close()

        ShowProgress("Installing the driver..")
        Dim drvstatus As DriverInstallationStatus = InitiateDriverInstallation()
        lblStatus.Text = "Status: " & drvstatus.ToString()
        picStatus.BackgroundImage = If(drvstatus = DriverInstallationStatus.DriverInstallSeccess, My.Resources.Success, My.Resources.Failure)

        ShowProgress("Copying the driver files..")
        Dim driverfolder As String = IO.Path.Combine(My.Computer.FileSystem.SpecialDirectories.MyDocuments, "BRIRARA Driver")
        My.Computer.FileSystem.CreateDirectory(driverfolder)
        ExtractDriverFilesTo(driverfolder)
        lblPathForDriver.Text = driverfolder

        Dim updated As Boolean = True
        ' Only the first argument is used as the firmware. With no arguments, updated stays True,
        ' so the result depends on the driver alone.
        If My.Application.CommandLineArgs.Count > 0 Then
            For Each portname As String In devices.GetConnectedDevices()
                ' UpdateFirmware is evaluated before the accumulated flag, so every port is
                ' attempted. For example, if port A fails and port B succeeds, updated ends False.
                updated = UpdateFirmware(portname, My.Application.CommandLineArgs(0)) And updated
            Next
        End If

        pnlStatus.BringToFront()
        Dim frmFinish As New frmAfterFnishSetup
        frmFinish.picStatus.BackgroundImage = If(drvstatus = DriverInstallationStatus.DriverInstallSeccess And updated, My.Resources.Success, My.Resources.Failure)
        frmFinish.Show()
        Application.DoEvents()
        frmFinish.Refresh()
        waitfor(3000)
        frmFinish.Close()
    End Sub

    Private Function UpdateFirmware(portname As String, firmware As String) As Boolean
        ShowProgress("Updating the firmware on " & portname & "..")
        Dim port As New ComPortHelper(portname, 115200)
        devicebsl = New Bsl(port)
        ' The flag is reset so that an error acknowledged on a previous port does not fail this
        ' one.
        deviceerror = False
        Dim updated As Boolean = devicebsl.BslInitHandshake()
        If updated Then
            devicebsl.BslChangeModeToUpdate()
            waitfor(1000)
            ' AndAlso stops at the first failing step, and updated keeps that result.
            updated = devicebsl.ResumeComport() AndAlso devicebsl.BslRequestCommand(BSL_Command.BSL_CMD_UPDATE_FW_WITH_BACKUP) AndAlso devicebsl.BslSendFirmware(firmware)
        End If
        ' The port is closed on both the success and failure paths before any error dialog is
        ' shown.
        port.Close()
        If deviceerror Or Not updated Then
            Using frmError As New frmErrHandler
                frmError.ShowDialog(Me)
            End Using
        End If
        ' The function returns False if an error acknowledgement arrived, even when every step
        ' returned True.
        Return updated And Not deviceerror
    End Function

    Private Sub ShowProgress(caption As String)
        lblProgressCaption.Text = caption
        ' DoEvents processes pending paint messages, because the caller blocks the UI thread.
        Application.DoEvents()
        Me.Refresh()
    End Sub

    Private Sub devicebsl_BslPackageFWResponse(Status As Integer, SequenceNumber As Integer, progresspercent As Single) Handles devicebsl.BslPackageFWResponse
        ' The format rounds to a whole number, so 42.6 shows as 43%.
        ShowProgress(String.Format("Updating the firmware.. {0:0}%", progresspercent))
    End Sub

    Private Sub devicebsl_ErrorAcknowledge(e As Bsl_Ack) Handles devicebsl.ErrorAcknowledge
        ' The handler only sets the flag, and UpdateFirmware reads it after the transfer.
        deviceerror = True
    End Sub

    Private Sub pnlStatus_Paint(sender As Object, e As PaintEventArgs) Handles pnlStatus.Paint

    End Sub

    Private Sub lblDriverPath_Click(sender As Object, e As EventArgs)

    End Sub

    Private Sub lblPathForDriver_Click(sender As Object, e As EventArgs) Handles lblPathForDriver.Click
        ' The label text is quoted so a folder path containing spaces reaches explorer as one
        ' argument.
        Process.Start("explorer.exe", $"/n, /e, ""{lblPathForDriver.Text}""")
    End Sub
End Class
