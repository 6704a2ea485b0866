''' <summary>
''' Lets the user view and edit the low and high limits for eight bands, held at indices 1 through 8
''' of MainForm's BandLowLimit and BandHighLimit arrays. Loading copies each limit into its own text
''' box. Accepting first checks every text box on the form, and only if all of them pass does it
''' write all sixteen values back, so a single rejected entry leaves every limit unchanged.
''' </summary>
Public Class SliderDialog

    ''' <summary>
    ''' Str puts a leading space before a non-negative number, so 5 shows as " 5"; IsNumeric and
    ''' CUInt both accept that space when the text is read back.
    ''' </summary>
    Private Sub SliderDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'get the values of the band limits
        Band1Low.Text = Str(MainForm.BandLowLimit(1))
        Band2Low.Text = Str(MainForm.BandLowLimit(2))
        Band3Low.Text = Str(MainForm.BandLowLimit(3))
        Band4Low.Text = Str(MainForm.BandLowLimit(4))
        Band5Low.Text = Str(MainForm.BandLowLimit(5))
        Band6Low.Text = Str(MainForm.BandLowLimit(6))
        Band7Low.Text = Str(MainForm.BandLowLimit(7))
        Band8Low.Text = Str(MainForm.BandLowLimit(8))

        Band1High.Text = Str(MainForm.BandHighLimit(1))
        Band2High.Text = Str(MainForm.BandHighLimit(2))
        Band3High.Text = Str(MainForm.BandHighLimit(3))
        Band4High.Text = Str(MainForm.BandHighLimit(4))
        Band5High.Text = Str(MainForm.BandHighLimit(5))
        Band6High.Text = Str(MainForm.BandHighLimit(6))
        Band7High.Text = Str(MainForm.BandHighLimit(7))
        Band8High.Text = Str(MainForm.BandHighLimit(8))

    End Sub

    ''' <summary>
    ''' Done carries DialogResult.OK, so the dialog closes once this handler returns, unless a box
    ''' holds no number of 0 or more: then no limit changes and the dialog stays open.
    ''' </summary>
    Private Sub btnAcceptSlider_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAcceptSlider.Click
        For Each Box As TextBox In Controls.OfType(Of TextBox)()
            ' OrElse skips CDbl when the text is not numeric, so text that cannot convert never
            ' reaches the conversion.
            If Not IsNumeric(Box.Text) OrElse CDbl(Box.Text) < 0 Then
                MsgBox("Values must be numbers of 0 or more")
                DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        Next

        'assign the new band limits to the global variables
        MainForm.BandLowLimit(1) = CUInt(Band1Low.Text)
        MainForm.BandLowLimit(2) = CUInt(Band2Low.Text)
        MainForm.BandLowLimit(3) = CUInt(Band3Low.Text)
        MainForm.BandLowLimit(4) = CUInt(Band4Low.Text)
        MainForm.BandLowLimit(5) = CUInt(Band5Low.Text)
        MainForm.BandLowLimit(6) = CUInt(Band6Low.Text)
        MainForm.BandLowLimit(7) = CUInt(Band7Low.Text)
        MainForm.BandLowLimit(8) = CUInt(Band8Low.Text)

        MainForm.BandHighLimit(1) = CUInt(Band1High.Text)
        MainForm.BandHighLimit(2) = CUInt(Band2High.Text)
        MainForm.BandHighLimit(3) = CUInt(Band3High.Text)
        MainForm.BandHighLimit(4) = CUInt(Band4High.Text)
        MainForm.BandHighLimit(5) = CUInt(Band5High.Text)
        MainForm.BandHighLimit(6) = CUInt(Band6High.Text)
        MainForm.BandHighLimit(7) = CUInt(Band7High.Text)
        MainForm.BandHighLimit(8) = CUInt(Band8High.Text)


    End Sub

End Class
