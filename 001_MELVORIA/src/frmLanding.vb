''' <summary>
''' Borderless welcome screen; its message text is loaded from the form's resources.
''' </summary>
Public Class frmLanding

    Private Sub lblMsg_Click(sender As Object, e As EventArgs) Handles lblMsg.Click

    End Sub
End Class
