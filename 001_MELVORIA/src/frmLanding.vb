''' <summary>
''' When the form loads, writes the application's assembly version, prefixed with "v", into the
''' version label.
''' </summary>
Public Class frmLanding

    Private Sub frmLanding_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblVersion.Text = "v" & My.Application.Info.Version.ToString()
    End Sub

    Private Sub lblMsg_Click(sender As Object, e As EventArgs) Handles lblMsg.Click

    End Sub
End Class
