Public Class AdjustContrastDialog

    Private Sub AdjustContrastDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows whole numbers, with zero as "0".
        txtBackground.Text = Format(MainForm.PBackground, "#####0")
        txtRange.Text = Format(MainForm.PRange, "#####0")
    End Sub


    Private Sub btnAcceptContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptContrast.Click
        ' CUInt throws on empty, negative or non-numeric text, and background is saved before
        ' range is parsed.
        MainForm.PBackground = CUInt(txtBackground.Text)
        MainForm.PRange = CUInt(txtRange.Text)
    End Sub
End Class
