''' <summary>
''' Lets the user edit the contrast settings held in ElleDorMainForm's shared PBackground and
''' PRange. Loading shows both as whole numbers. Accepting writes both back only after each box
''' passes the check.
''' </summary>
Public Class AdjustContrastDialog

    Private Sub AdjustContrastDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtBackground.Text = Format(ElleDorMainForm.PBackground, "#####0")
        txtRange.Text = Format(ElleDorMainForm.PRange, "#####0")
    End Sub


    Private Sub btnAcceptContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptContrast.Click
        ' Both boxes must hold numbers of 0 or more before either value changes; otherwise the
        ' dialog stays open.
        For Each Box As TextBox In {txtBackground, txtRange}
            If Not IsNumeric(Box.Text) OrElse CDbl(Box.Text) < 0 Then
                MsgBox("Values must be numbers of 0 or more")
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        Next
        ' CUInt rounds a fraction to the nearest whole number, halves to even, so a typed 2.5 is
        ' stored as 2 and 3.5 as 4.
        ElleDorMainForm.PBackground = CUInt(txtBackground.Text)
        ElleDorMainForm.PRange = CUInt(txtRange.Text)
    End Sub
End Class
