Public Class frmFirstAssistRun


    Private Sub frmFirstAssistRun_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblStatus.Text = "Where Am I"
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
