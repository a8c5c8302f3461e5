Namespace My

    'The start of the setup program: the splash screen, then the setup assistant.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateSplashScreen()
            Me.SplashScreen = Global.MELVORIA.frmLanding
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.MELVORIA.frmFirstAssistRun
        End Sub
    End Class
End Namespace
