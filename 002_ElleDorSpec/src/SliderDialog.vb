Public Class SliderDialog

    Private Sub SliderDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Str$ puts a leading space before non-negative numbers and always uses a period as
        ' decimal separator.
        txtSlider1.Text = Str$(ElleDorMainForm.PSlider1)
        txtSlider2.Text = Str$(ElleDorMainForm.PSlider2)
        txtSlider3.Text = Str$(ElleDorMainForm.PSlider3)
        txtSlider4.Text = Str$(ElleDorMainForm.PSlider4)
        txtSlider5.Text = Str$(ElleDorMainForm.PSlider5)
        txtSlider6.Text = Str$(ElleDorMainForm.PSlider6)
    End Sub

    ''' <summary>
    ''' Only Done writes values back, so Cancel leaves the main form's settings unchanged. A box
    ''' that holds no number of 0 or more changes nothing and keeps the dialog open.
    ''' </summary>
    Private Sub btnAcceptSlider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptSlider.Click
        For Each Box As TextBox In Controls.OfType(Of TextBox)()
            If Not IsNumeric(Box.Text) OrElse CDbl(Box.Text) < 0 Then
                MsgBox("Values must be numbers of 0 or more")
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        Next
        ElleDorMainForm.PSlider1 = txtSlider1.Text
        ElleDorMainForm.PSlider2 = txtSlider2.Text
        ElleDorMainForm.PSlider3 = txtSlider3.Text
        ElleDorMainForm.PSlider4 = txtSlider4.Text
        ElleDorMainForm.PSlider5 = txtSlider5.Text
        ElleDorMainForm.PSlider6 = txtSlider6.Text
    End Sub
End Class
