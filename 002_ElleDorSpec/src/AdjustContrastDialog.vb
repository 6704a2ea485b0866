Public Class AdjustContrastDialog

    Private Sub AdjustContrastDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtBackground.Text = Format(ElleDorMainForm.PBackground, "#####0")
        txtRange.Text = Format(ElleDorMainForm.PRange, "#####0")
    End Sub


    Private Sub btnAcceptContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptContrast.Click
        ElleDorMainForm.PBackground = CUInt(txtBackground.Text)
        ElleDorMainForm.PRange = CUInt(txtRange.Text)
    End Sub
End Class
