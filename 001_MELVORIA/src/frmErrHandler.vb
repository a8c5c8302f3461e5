''' <summary>
''' Closes itself without user action. The Shown handler turns on tmrUnload, and the timer's first
''' Tick calls Close, so the form stays visible for about one timer interval after it appears. The
''' Load handler does nothing.
''' </summary>
Public Class frmErrHandler
    Private Sub tmrUnload_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrUnload.Tick
        Me.Close()
    End Sub

    Private Sub frmErrHandler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub frmErrHandler_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        'enable timer for unload this small form automatically
        tmrUnload.Enabled = True
    End Sub
End Class
