Public Class mdiMain
    Private Sub mdiMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' An empty number returns False before any pattern or checksum runs.
        CommonMod.VerifyGSTNo("")

    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        mdiMain_Load(New Object, New EventArgs)
    End Sub

End Class
