Imports Xunit

Public Class FormsTests

    <Fact>
    Sub FrmErrHandlerClosesItselfAfterFiveSeconds()
        Dim shown As Stopwatch = Stopwatch.StartNew()
        Using frmError As New frmErrHandler
            frmError.ShowDialog()
        End Using
        ' ShowDialog returns only when the form closes. The range leaves slack around five
        ' seconds.
        Assert.InRange(shown.Elapsed.TotalSeconds, 4.5, 15)
    End Sub

End Class
