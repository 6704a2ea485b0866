' Acquires, loads and analyzes single-star spectra: camera exposures (dark-subtracted), saved
' camera images or a FITS file all end up in the 1-based ImageData grid. That grid is then drawn
' as a contrast-stretched grey picture. Its rows between the star crop band are averaged into a
' per-column stripe, and the background band (or a constant 100) is subtracted. The net stripe is
' plotted, mapped to wavelength by CalcWavelength, and split into 100 Å bins that feed the binned
' plot and the false-colour strip. The drawing routines share ObjGraphData, the stripe arrays and
' the crop settings, so any new frame must run autocontrast (or set Background/Range),
' RedrawImage, then ShowTheGraph, in that order.
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO

Public Class ElleDorMainForm

    ''' <summary>
    ''' Shared so the contrast dialog can read and write these values; mnuAdjustContrast_Click
    ''' copies them to and from Background and Range.
    ''' </summary>
    Public Shared PBackground, PRange As UInteger
    ''' <summary>
    ''' Crop rows shared with the slider dialog and CropData.txt: 1 and 2 bound the star band and 3
    ''' and 4 the background band, where a 0 in either of 3 or 4 turns background subtraction off.
    ''' </summary>
    Public Shared PSlider1, PSlider2, PSlider3, PSlider4 As UInteger
    ''' <summary>
    ''' PSlider5 is the pixel subtracted in CalcWavelength (copied into HgCalLine), and PSlider6
    ''' multiplies that offset (copied into WaveScaleFactor).
    ''' </summary>
    Public Shared PSlider5, PSlider6 As Double

    ''' <summary>
    ''' Camera driver and the image buffer it fills; CamImage also holds pixels loaded from disk and
    ''' is what the save menu writes.
    ''' </summary>
    Dim SBIGcam As New Aplegen.CameraLib.Camera
    Dim CamImage As New Aplegen.CameraLib.SBIGImage
    ''' <summary>
    ''' Off-screen bitmaps behind the four picture boxes; each is one pixel larger than the highest
    ''' index drawn because drawing uses 1-based coordinates.
    ''' </summary>
    Dim m_PicData, m_GraphData, m_BinnedData, m_ColoredData As Bitmap

    ''' <summary>
    ''' Indexed (column, row) from 1; index 0 of each dimension is never filled by the loaders. The
    ''' flat camera array maps as ImageData(x + 1, y + 1) = PixelData(x + y * 648).
    ''' </summary>
    Dim ImageData(648, 486), DarkImageData(648, 486), NewImageData(648, 486) As UInteger
    Dim Background, Range As UInteger
    Dim ExposureTime As Single
    Dim ImageHeight, ImageWidth As Integer
    ''' <summary>
    ''' 1025 bins of 64 counts each, so values up to 65599 can be counted by autocontrast.
    ''' </summary>
    Dim Histogram(1024) As Long
    ''' <summary>
    ''' Per-column averages over the star band and the background band; their difference is the net
    ''' signal used by the plots, the hover text, binning and the text export. NormalizedStripe is
    ''' that net scaled to 0–250 for drawing.
    ''' </summary>
    Dim NormalizedStripe(648), StarStripe(648), BackgroundStripe(648) As Single
    Dim ObjGraphData As Graphics
    Dim RedPen, GreenPen, BackPen, ColoredPen As Pen
    ''' <summary>
    ''' Set by ShowTheGraph; until then the mouse handlers only update the text and do not draw
    ''' cursors.
    ''' </summary>
    Dim GraphInit As Boolean
    ''' <summary>
    ''' Column where each plot's cursor line was last drawn, so that the next mouse move can erase
    ''' it.
    ''' </summary>
    Dim LastMouseXPixelG, LastMouseXPixelB As Integer
    Dim FirstShowSlider, ShowCropBars, FocusMode As Boolean
    Dim RedFeature, GreenFeature, ColoredFeature, BackFeature As Color
    ''' <summary>
    ''' HgCalLine and WaveScaleFactor come from the crop settings; A0, A1, LambdaNaught and B0–B6
    ''' are fixed coefficients set in MainForm_Load and used only by CalcWavelength.
    ''' </summary>
    Dim HgCalLine, A0, A1, LambdaNaught, WaveScaleFactor As Double
    Dim B0, B1, B2, B3, B4, B5, B6 As Double
    Dim BinData(75) As Single
    Dim NormBinData(75) As Single
    ''' <summary>
    ''' TWrap is the carriage return plus line feed pair used to end lines in the text output.
    ''' </summary>
    Dim TWrap, Wrap As String

    ''' <summary>
    ''' Opens the USB driver and links to the camera; a thrown exception or a failed link ends with
    ''' a message box and leaves the status text unchanged.
    ''' </summary>
    Private Sub LaunchCamera()
        Try
            SBIGcam.OpenDriver(Aplegen.CameraLib.SBIG_DEVICE_TYPE.DEV_USB)
        Catch ex As Exception
            MessageBox.Show("No camera was found")
            Exit Sub
        End Try
        If Not SBIGcam.EstablishLink() Then
            MessageBox.Show("No camera was found")
            Exit Sub
        End If
        PixelData.Text = "Link Established"
    End Sub

    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Crop settings are loaded first because HgCalLine and WaveScaleFactor are copied from
        ' them further down.
        LoadCropData()
        txtTime.Visible = False
        RedFeature = Color.FromArgb(255, 0, 0)
        GreenFeature = Color.FromArgb(0, 255, 0)
        BackFeature = GraphData.BackColor
        RedPen = New Pen(RedFeature, 1)
        GreenPen = New Pen(GreenFeature, 1)
        BackPen = New Pen(BackFeature, 1)
        Wrap = Chr(10) + Chr(13)
        TWrap = Chr(13) + Chr(10)

        Dim XPixel, YPixel As Integer
        ' Fills rows 1–121 with the column number as a ramp, so hovering before any image is
        ' loaded reads values in range.
        For YPixel = 1 To 121
            For XPixel = 1 To 648
                ImageData(XPixel, YPixel) = XPixel
            Next
        Next

        GraphInit = False
        LastMouseXPixelG = 0
        LastMouseXPixelB = 0
        FirstShowSlider = True
        ShowCropBars = False
        FocusMode = False

        ' Wavelength calibration stays at these values until the crop dialog is accepted.
        HgCalLine = PSlider5
        WaveScaleFactor = PSlider6

        ExposureTime = 0.1
        A0 = 0.0003829539
        A1 = -0.0000008228358
        B0 = -4.675291
        B1 = 47.753205
        B2 = -70.702425
        B3 = 34.726858
        B4 = -8.189002
        B5 = 0.94451
        B6 = -0.040919
        LambdaNaught = 2840
        ' The picture holds columns 1–648 and rows 1–121, the graph holds 648 columns plus a
        ' border, and the binned and colour panels hold 283 or 281 data columns plus margins.
        m_PicData = New Bitmap(649, 122, PixelFormat.Format24bppRgb)
        m_GraphData = New Bitmap(650, 260, PixelFormat.Format24bppRgb)
        m_BinnedData = New Bitmap(292, 260, PixelFormat.Format24bppRgb)
        m_ColoredData = New Bitmap(292, 122, PixelFormat.Format24bppRgb)
    End Sub

    ''' <summary>
    ''' Draws a grey test ramp in which brightness is half the column number, capped at 255, so the
    ''' picture reaches white at column 510 and stays white.
    ''' </summary>
    Private Sub mnuTestGraphics_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim PaletteColors(255) As Color
        Dim XPixel, YPixel, YVal As Integer

        For XPixel = 0 To 255
            PaletteColors(XPixel) = Color.FromArgb(XPixel, XPixel, XPixel)
        Next
        For YPixel = 1 To 121
            For XPixel = 1 To 640
                YVal = XPixel / 2
                If YVal > 255 Then YVal = 255
                m_PicData.SetPixel(XPixel, YPixel, PaletteColors(YVal))
            Next
        Next
        PicData.Image = m_PicData
        PicData.Refresh()
    End Sub

    Private Sub PicData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicData.MouseMove
        'Shows the x and y pixel values and data value when in the realtime image is passed over

        ObjGraphData?.Dispose()
        ' The shared Graphics object is recreated over the graph bitmap because other routines may
        ' have left it pointing at the binned or colour bitmap.
        ObjGraphData = Graphics.FromImage(m_GraphData)
        ' Wavelength is shown only when both edges of the pixel, at ±0.5, fall between 3800 and
        ' 11200 Å, the same window CalcBins uses.
        If (CalcWavelength(e.X + 0.5) < 11200) And (CalcWavelength(e.X - 0.5) > 3800) Then
            PixelData.Text = Str(e.X) + ", " + Str(e.Y) + "= " + Str(ImageData(e.X, e.Y)) + "       Slice Value = " + Str(StarStripe(e.X) - BackgroundStripe(e.X)) + _
            "   Wavelength (A) = " + Format(CalcWavelength(e.X), "#####0.0")
        Else
            PixelData.Text = Str(e.X) + ", " + Str(e.Y) + "= " + Str(ImageData(e.X, e.Y)) + "       Slice Value = " + Str(StarStripe(e.X) - BackgroundStripe(e.X))
        End If


        ' Cursor drawing: the old green line is painted over with the background colour, the new
        ' one is drawn, and then the two red trace segments touching the old column are redrawn,
        ' because the erase line cut through them.
        If GraphInit = True Then
            ' Columns 2–646 are used so that the neighbours at ±1 stay inside the stripe arrays
            ' and the bitmap.
            If (LastMouseXPixelG > 1) And (LastMouseXPixelG < 647) And (e.X > 1) And (e.X < 647) Then
                ObjGraphData.DrawLine(BackPen, LastMouseXPixelG, 6, LastMouseXPixelG, 254)
                ObjGraphData.DrawLine(GreenPen, e.X, 6, e.X, 254)
                ObjGraphData.DrawLine(RedPen, LastMouseXPixelG - 1, 255 - CInt(NormalizedStripe(LastMouseXPixelG - 1)), LastMouseXPixelG, 255 - CInt(NormalizedStripe(LastMouseXPixelG)))
                ObjGraphData.DrawLine(RedPen, LastMouseXPixelG, 255 - CInt(NormalizedStripe(LastMouseXPixelG)), LastMouseXPixelG + 1, 255 - CInt(NormalizedStripe(LastMouseXPixelG + 1)))
                ObjGraphData.DrawImage(m_GraphData, 0, 0)
                LastMouseXPixelG = e.X
            Else
                ' When the mouse moves to or from the edge, only the cursor line at the edge
                ' column is erased and the trace is not repaired.
                If LastMouseXPixelG < 2 Then ObjGraphData.DrawLine(BackPen, 2, 6, 2, 254)
                If LastMouseXPixelG > 646 Then ObjGraphData.DrawLine(BackPen, 646, 6, 646, 254)
                LastMouseXPixelG = e.X
            End If
            GraphData.Image = m_GraphData
            GraphData.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Renders ImageData into the picture using the current Background and Range; ShowLines = 1
    ''' also draws the crop rows in green (star band) and red (background band).
    ''' </summary>
    Private Sub RedrawImage(ByVal ShowLines As Integer)

        Dim PaletteColors(255) As Color
        Dim YPixel, XPixel, YVal As Integer
        Dim GreenFeature, RedFeature As Color
        Dim CalcVal As Single
        Dim DataRange As Single

        RedFeature = Color.FromArgb(255, 0, 0)
        GreenFeature = Color.FromArgb(0, 255, 0)

        For XPixel = 0 To 255
            PaletteColors(XPixel) = Color.FromArgb(XPixel, XPixel, XPixel)
        Next
        ' Range spans the 255 grey levels. Example: Background 1000 and Range 2550 give 10 counts
        ' per level, so a pixel of 1500 is drawn at level 50.
        DataRange = Range / 255

        For YPixel = 1 To ImageHeight
            For XPixel = 1 To ImageWidth
                CalcVal = (CSng(ImageData(XPixel, YPixel)) - Background) / DataRange
                ' Pixels below Background are shown at level 1 and anything above Background +
                ' Range saturates at 255.
                If CalcVal < 0 Then CalcVal = 1
                If CalcVal > 255 Then CalcVal = 255
                YVal = CUInt(CalcVal)
                m_PicData.SetPixel(XPixel, YPixel, PaletteColors(YVal))
            Next
        Next

        If ShowLines = 1 Then
            For XPixel = 1 To ImageWidth
                m_PicData.SetPixel(XPixel, PSlider1, GreenFeature)
                m_PicData.SetPixel(XPixel, PSlider2, GreenFeature)
                ' Background rows are marked only when both of them are set, which matches the
                ' test ShowTheGraph uses.
                If (PSlider3 > 0) And (PSlider4 > 0) Then
                    m_PicData.SetPixel(XPixel, PSlider3, RedFeature)
                    m_PicData.SetPixel(XPixel, PSlider4, RedFeature)
                End If
            Next
        End If
        PicData.Image = m_PicData
        PicData.Refresh()

    End Sub

    ''' <summary>
    ''' Closes the camera device before End ends the process immediately.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        SBIGcam.CloseDevice()
        End
    End Sub

    ''' <summary>
    ''' Reads a 16-bit FITS image of 640×480 from a fixed sample path into ImageData, writes the
    ''' numbered header cards to OutputText and to a text file, then auto-contrasts and redraws
    ''' everything.
    ''' </summary>
    Private Sub mnuLoadFitsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadFitsImage.Click

        Dim EndLine As Boolean = False
        Dim strLine, Headers As String
        strLine = ""
        Headers = ""
        Dim HeaderBuffer(2879) As Byte
        Dim ImageBuffer(1279) As Byte
        Dim LineCount As Integer = 0
        Dim FitCard As FileStream
        Dim SkipSize As Integer
        Dim XPixel, YPixel As Integer
        Dim PixelVal As Long
        Dim HeaderWrite As StreamWriter

        If Not File.Exists("C:\Images12\VBTest\Sample.fit") Then
            MessageBox.Show("C:\Images12\VBTest\Sample.fit was not found")
            Exit Sub
        End If
        FitCard = File.Open("C:\Images12\VBTest\Sample.fit", FileMode.Open)

        ' FITS headers are 80-byte cards; reading stops after the card starting with END, or at
        ' the end of a file that has none.
        Do Until EndLine
            ' A read that returns nothing means the file ended before an END card.
            If FitCard.Read(HeaderBuffer, 0, 80) = 0 Then
                FitCard.Close()
                MessageBox.Show("There was a problem opening the file - was it .FITS?")
                Exit Sub
            End If
            LineCount = LineCount + 1
            For XPixel = 0 To 79
                strLine = strLine + Chr(HeaderBuffer(XPixel))
            Next
            Headers = Headers + Str(LineCount) + ": " + strLine + TWrap
            ' Only the first three characters are checked, so any card beginning with END stops
            ' the header.
            If Strings.Left(strLine, 3) = "END" Then
                EndLine = True
            End If
            strLine = ""
        Loop

        ' The header is padded to a multiple of 2880 bytes, so the rest of the block is skipped.
        ' Example: 10 cards are 800 bytes, so 2080 more are read and discarded; 36 cards fill the
        ' block and nothing is.
        LineCount = LineCount * 80
        SkipSize = LineCount Mod 2880
        SkipSize = (2880 - SkipSize) Mod 2880
        FitCard.Read(HeaderBuffer, 0, SkipSize)
        YPixel = 0
        ' Each row is 1280 bytes (640 pixels × 2); reading stops at 480 rows or at the end of the
        ' file.
        Do Until (FitCard.Read(ImageBuffer, 0, 1280) <= 0) Or (YPixel >= 480)
            YPixel = YPixel + 1
            For XPixel = 1 To 640
                ' Pixels are big-endian 16-bit values. Example: bytes 128 and 0 give 32768, which
                ' becomes −32768 as a signed value and then 0 after the offset; bytes 0 and 0 give
                ' 32768.
                PixelVal = 256 * ImageBuffer((XPixel * 2) - 2) + ImageBuffer((XPixel * 2) - 1)
                If PixelVal > 32767 Then
                    PixelVal = PixelVal - 65536
                End If
                ' Adding 32768 moves the signed range −32768…32767 onto 0…65535, which fits the
                ' unsigned ImageData.
                PixelVal = PixelVal + 32768
                ImageData(XPixel, YPixel) = PixelVal
            Next
        Loop
        OutputText.Text = Headers
        FitCard.Close()
        FitCard.Dispose()

        ' The file is overwritten each time with the header text shown on screen.
        HeaderWrite = New StreamWriter("C:\Images12\VBTest\FitsHeader.txt")
        HeaderWrite.Write(Headers)
        HeaderWrite.Close()
        ' The picture shows the frame's 640 columns and its first 121 rows.
        ImageHeight = 121
        ImageWidth = 640
        autocontrast()
        ShowCropBars = True
        RedrawImage(1)
        ShowTheGraph()

    End Sub

    ''' <summary>
    ''' Builds a 64-count histogram of the displayed area. Background is set to the lower edge of
    ''' the bin where the cumulative count first reaches 5% of the pixels. Range is the distance
    ''' from there to the bin where all but 100 pixels are included.
    ''' </summary>
    Private Sub autocontrast()

        'Automatically sets the background and range values based on histogram
        Dim CutValue As Long
        Dim BackgroundFin As Long
        Dim Count, XPixel, YPixel As Integer
        Dim HVal As Integer
        Dim RangeFin As Long
        Dim ReadData As Long

        ' The histogram is cleared because it is a form field and would otherwise add up across
        ' frames.
        For Count = 0 To 1024
            Histogram(Count) = 0
        Next

        For YPixel = 1 To ImageHeight
            For XPixel = 1 To ImageWidth
                ReadData = ImageData(XPixel, YPixel)
                ' Integer division puts counts 0–63 in bin 0, 64–127 in bin 1, and so on.
                HVal = ReadData \ 64
                Histogram(HVal) = Histogram(HVal) + 1
            Next
        Next

        CutValue = 0
        ' Example: 640 × 121 = 77440 pixels gives a 3872-pixel threshold for the background bin.
        BackgroundFin = (ImageWidth * ImageHeight) \ 20
        Background = 0
        ' The search stops at bin 500 (about 32000 counts); if the threshold is never reached,
        ' Background stays 0.
        For Count = 0 To 500
            CutValue = CutValue + Histogram(Count)
            If CutValue >= BackgroundFin Then
                Background = Count * 64
                Exit For
            End If
        Next

        CutValue = 0
        ' Example: 77440 pixels gives 77340, so the 100 brightest pixels are allowed to saturate.
        ' Range is not reset, so if bin 510 is passed without reaching this, the previous Range is
        ' kept.
        RangeFin = (CLng(ImageHeight) * CLng(ImageWidth)) - 100
        For Count = 0 To 510
            CutValue = CutValue + Histogram(Count)
            If CutValue >= RangeFin Then
                Range = Count * 64 - Background
                Exit For
            End If
        Next

        ' A floor of 256 keeps at least one count per grey level, so flat frames do not get a
        ' division smaller than 1 in RedrawImage.
        If Range < 256 Then Range = 256
        OutputText.Text = "Background = " & Str(Background) & "; Range = " & Str(Range)

    End Sub

    ''' <summary>
    ''' Saves whatever CamImage currently holds, adding the .SBIG extension to the chosen name.
    ''' </summary>
    Private Sub SaveSBIGFormatImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSBIGFormatImageToolStripMenuItem.Click
        SaveFileDialog1.Title = "Specify Destination Filename"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        Else
            CamImage.SaveImage(SaveFileDialog1.FileName & ".SBIG", Aplegen.CameraLib.SBIGImageFormat.SBIGSBI)
        End If
    End Sub

    ''' <summary>
    ''' The image is redrawn without crop lines whether the dialog is accepted or cancelled.
    ''' </summary>
    Private Sub mnuAdjustContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdjustContrast.Click
        PBackground = Background
        PRange = Range
        If AdjustContrastDialog.ShowDialog() = DialogResult.OK Then
            Background = PBackground
            Range = PRange
            PixelData.Text = Str(Background)
        End If
        RedrawImage(0)
    End Sub

    ''' <summary>
    ''' Copies the loaded image into ImageData and takes Background and Range from the file rather
    ''' than from autocontrast.
    ''' </summary>
    Private Sub NewLoadSBIGImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewLoadSBIGImageToolStripMenuItem.Click
        'Loads standard SBIG exposure file and displays in realtime form.

        OpenFileDialog1.Title = "Specify SBIG Filename to Open"
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        Else
            CamImage.OpenImage(OpenFileDialog1.FileName)
            ImageHeight = CamImage.Height
            ImageWidth = CamImage.Width
            Background = CamImage.Background
            Range = CamImage.Range

            Dim XPixel, YPixel As Integer
            ' Rows are copied up to the image height, but always 648 columns per row, the stride
            ' of the flat array.
            For YPixel = 0 To ImageHeight - 1
                For XPixel = 0 To 647
                    ImageData(XPixel + 1, YPixel + 1) = CamImage.PixelData(XPixel + YPixel * 648)
                Next
            Next
            ' This redraw without lines is followed straight away by one with lines below; the
            ' lines and the graph are also drawn when the dialog is cancelled.
            RedrawImage(0)
        End If
        ShowCropBars = True
        RedrawImage(1)
        ShowTheGraph()
    End Sub

    ''' <summary>
    ''' Tilts the spectrum by moving each column vertically in proportion to its position, to
    ''' straighten a trace that slopes across the frame, then writes the result back into CamImage
    ''' so it can be saved.
    ''' </summary>
    Private Sub SmallSpectralRotationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallSpectralRotationToolStripMenuItem.Click

        Dim YShifted, YPixel, XPixel As Long
        Dim SpectralShift As Single
        Dim SpectralString As String
        SpectralString = InputBox("Enter Shift at Right Edge (minus shifts pixels up)", "Spectral Shift", "0.0")
        If Not IsNumeric(SpectralString) Then Exit Sub
        SpectralShift = CSng(SpectralString)
        ' The limit keeps row lookups inside the array for the rows processed below.
        If Math.Abs(SpectralShift) > 5 Then
            MsgBox("Shift rate must be no greater than +/- 5!")
            Exit Sub
        End If

        ' Only rows 6–115 are moved; with the ±5 limit this keeps YShifted within 1–120.
        For YPixel = 6 To 115
            For XPixel = 1 To 648
                ' The shift grows linearly from 0 at the left edge to the full value at column
                ' 648, rounded to whole rows. Example: −4 gives YShifted = YPixel + 4 at the right
                ' edge, so that column moves up by four rows.
                YShifted = YPixel - CInt(SpectralShift * (XPixel / 648.0F))
                NewImageData(XPixel, YPixel) = ImageData(XPixel, YShifted)
            Next
        Next
        For YPixel = 6 To 115
            For XPixel = 1 To 648
                ImageData(XPixel, YPixel) = NewImageData(XPixel, YPixel)
            Next
        Next
        ' Copies 121 rows back into the flat camera array so that saving keeps the rotation.
        For YPixel = 0 To 120
            For XPixel = 0 To 647
                CamImage.PixelData(XPixel + YPixel * 648) = ImageData(XPixel + 1, YPixel + 1)
            Next
        Next
        RedrawImage(0)
    End Sub

    Private Sub EstablishLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstablishLinkToolStripMenuItem.Click
        LaunchCamera()
    End Sub

    ''' <summary>
    ''' Takes a light frame and then a dark frame at the same exposure and keeps light − dark + 100
    ''' in ImageData before auto-contrast and redraw.
    ''' </summary>
    Private Sub TakeExposureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakeExposureToolStripMenuItem.Click
        Dim ExposureTimeString As String
        ExposureTimeString = InputBox("Enter Exposure Time in seconds", "Exposure Time", Format(ExposureTime, "###0.00000"))

        If ExposureTimeString = "" Then
            Exit Sub
        End If

        If IsNumeric(ExposureTimeString) Then
            SBIGcam.ExposureTime = CSng(ExposureTimeString)
            ExposureTime = CSng(ExposureTimeString)
            PixelData.Text = "Starting Exposure"
            PixelData.Refresh()

            SBIGcam.FastReadout = False
            SBIGcam.ReadoutMode = Aplegen.CameraLib.ReadoutModes.RM_1X1
            ' The light frame is copied out first because the dark grab below reuses and
            ' overwrites CamImage.
            SBIGcam.GrabImage(CamImage, Aplegen.CameraLib.SBIGDarkFrame.NoDarkFrame)
            ImageHeight = CamImage.Height
            ImageWidth = CamImage.Width
            Dim XPixel, YPixel As Long
            For YPixel = 0 To ImageHeight - 1
                For XPixel = 0 To 647
                    ImageData(XPixel + 1, YPixel + 1) = CamImage.PixelData(XPixel + YPixel * 648)
                Next
            Next
            SBIGcam.GrabImage(CamImage, Aplegen.CameraLib.SBIGDarkFrame.DoDarkFrame)
            For YPixel = 0 To ImageHeight - 1
                For XPixel = 0 To 647
                    ' A pedestal of 100 keeps small negative differences visible; any pixel where
                    ' the dark is at least 100 above the light is set to 0, so the unsigned
                    ' subtraction never goes below zero. Example: light 1200 and dark 1150 store
                    ' 150.
                    If (100 + ImageData(XPixel + 1, YPixel + 1)) > CamImage.PixelData(XPixel + YPixel * 648) Then
                        ImageData(XPixel + 1, YPixel + 1) = ImageData(XPixel + 1, YPixel + 1) + 100 - CamImage.PixelData(XPixel + YPixel * 648)
                    Else
                        ImageData(XPixel + 1, YPixel + 1) = 0
                    End If
                Next
            Next
            PixelData.Text = "Performing Autocontrast"
            PixelData.Refresh()
            autocontrast()
            ShowCropBars = True
            RedrawImage(1)
            ShowTheGraph()
            PixelData.Text = "Move Cursor over Image"
        End If

    End Sub

    ''' <summary>
    ''' Focus loop: one dark frame is taken at the start, then light frames are taken repeatedly,
    ''' dark-subtracted with the same +100 pedestal, and fully redrawn until the abort button clears
    ''' FocusMode.
    ''' </summary>
    Private Sub ContinuousUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinuousUpdateToolStripMenuItem.Click
        Dim ExposureTimeString As String
        ExposureTimeString = InputBox("Enter Exposure Time in seconds", "Exposure Time", Format(ExposureTime, "###0.00000"))

        If ExposureTimeString = "" Then
            Exit Sub
        End If

        If IsNumeric(ExposureTimeString) Then
            SBIGcam.ExposureTime = CSng(ExposureTimeString)
            ExposureTime = CSng(ExposureTimeString)
            PixelData.Text = "Starting Exposure"
            PixelData.Refresh()
            btnAbort.Visible = True
            FocusMode = True

            SBIGcam.FastReadout = False
            SBIGcam.ReadoutMode = Aplegen.CameraLib.ReadoutModes.RM_1X1
            ' The dark frame is kept in DarkImageData because CamImage is overwritten by every
            ' light frame in the loop.
            SBIGcam.GrabImage(CamImage, Aplegen.CameraLib.SBIGDarkFrame.DoDarkFrame)
            ImageHeight = CamImage.Height
            ImageWidth = CamImage.Width
            Dim XPixel, YPixel As Long
            For YPixel = 0 To ImageHeight - 1
                For XPixel = 0 To 647
                    DarkImageData(XPixel + 1, YPixel + 1) = CamImage.PixelData(XPixel + YPixel * 648)
                Next
            Next
            While FocusMode
                SBIGcam.GrabImage(CamImage, Aplegen.CameraLib.SBIGDarkFrame.NoDarkFrame)
                For YPixel = 0 To ImageHeight - 1
                    For XPixel = 0 To 647
                        ' Same floor rule as single exposures: a result that would be below zero
                        ' is set to 0.
                        If (100 + CamImage.PixelData(XPixel + YPixel * 648)) > DarkImageData(XPixel + 1, YPixel + 1) Then
                            ImageData(XPixel + 1, YPixel + 1) = CamImage.PixelData(XPixel + YPixel * 648) + 100 - DarkImageData(XPixel + 1, YPixel + 1)
                        Else
                            ImageData(XPixel + 1, YPixel + 1) = 0
                        End If
                    Next
                Next

                PixelData.Text = "Performing Autocontrast"
                PixelData.Refresh()
                autocontrast()
                ShowCropBars = True
                RedrawImage(1)
                ShowTheGraph()
                ' DoEvents lets the abort click run inside this loop; without it FocusMode would
                ' never change and the form would stop responding.
                System.Windows.Forms.Application.DoEvents()
            End While

            btnAbort.Visible = False
            btnAbort.BackColor = Color.Red
        End If

    End Sub

    Private Sub ShowGraphToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowGraphToolStripMenuItem.Click
        ShowTheGraph()
    End Sub

    ''' <summary>
    ''' Computes the star and background stripes from the crop bands, plots the net spectrum, runs
    ''' CalcBins, plots the binned spectrum and then the colour strip. It leaves ObjGraphData
    ''' drawing onto the graph bitmap for the mouse handler.
    ''' </summary>
    Private Sub ShowTheGraph()

        Dim AddList As Single
        Dim ScaleFactor As Integer
        Dim XPixel, YPixel As Integer

        ' The picture is redrawn with crop lines first so that the bands shown match the rows
        ' being averaged.
        ShowCropBars = True
        RedrawImage(1)

        ObjGraphData?.Dispose()
        ObjGraphData = Graphics.FromImage(m_GraphData)
        ObjGraphData.Clear(GraphData.BackColor)

        ' The outer variable runs across the 648 columns and the inner one down the band rows, so
        ' each column gets the mean of rows PSlider1…PSlider2 inclusive.
        For YPixel = 1 To 648
            AddList = 0
            For XPixel = PSlider1 To PSlider2
                AddList = AddList + ImageData(YPixel, XPixel)
            Next
            StarStripe(YPixel) = AddList / (PSlider2 - PSlider1 + 1)
        Next

        ' The background band is used only when both of its rows are non-zero.
        If (PSlider3 > 0) And (PSlider4 > 0) Then
            For YPixel = 1 To 648
                AddList = 0
                For XPixel = PSlider3 To PSlider4
                    AddList = AddList + ImageData(YPixel, XPixel)
                Next
                BackgroundStripe(YPixel) = AddList / (PSlider4 - PSlider3 + 1)
            Next
        Else
            ' With no background band, the constant 100 cancels the pedestal added during dark
            ' subtraction.
            For YPixel = 1 To 648
                BackgroundStripe(YPixel) = 100
            Next
        End If

        ' A frame with no net signal keeps the scale 1, so its trace lies flat.
        ScaleFactor = 1
        ' Scale is the largest net value across the stripe; it is stored as an Integer, so it is
        ' rounded to a whole number.
        For YPixel = 1 To 648
            If StarStripe(YPixel) - BackgroundStripe(YPixel) > ScaleFactor Then ScaleFactor = StarStripe(YPixel) - BackgroundStripe(YPixel)
        Next


        For YPixel = 1 To 648
            ' Net values map to 0–250 and negatives are clipped to 0. Example: a peak of 500 puts
            ' a column with net 250 at 125, which is drawn at y = 130.
            NormalizedStripe(YPixel) = 250.0 * (StarStripe(YPixel) - BackgroundStripe(YPixel)) / ScaleFactor
            If NormalizedStripe(YPixel) < 0 Then NormalizedStripe(YPixel) = 0
        Next

        For YPixel = 2 To 648
            ' Y runs downward, so 255 − value puts zero on the lower green guide at 255 and the
            ' peak near the upper guide at 5.
            ObjGraphData.DrawLine(RedPen, YPixel - 1, 255 - CInt(NormalizedStripe(YPixel - 1)), YPixel, 255 - CInt(NormalizedStripe(YPixel)))
        Next
        ObjGraphData.DrawLine(GreenPen, 1, 5, 648, 5)
        ObjGraphData.DrawLine(GreenPen, 1, 255, 648, 255)

        ObjGraphData.DrawLine(RedPen, 0, 0, 649, 0)
        ObjGraphData.DrawLine(RedPen, 0, 259, 649, 259)
        ObjGraphData.DrawLine(RedPen, 0, 0, 0, 259)
        ObjGraphData.DrawLine(RedPen, 649, 0, 649, 259)

        ObjGraphData.DrawImage(m_GraphData, 0, 0)
        GraphData.Image = m_GraphData
        GraphData.Refresh()
        GraphInit = True
        ' CalcBins must run here, after the stripes are filled, because it reads StarStripe and
        ' BackgroundStripe.
        CalcBins()

        ObjGraphData?.Dispose()
        ObjGraphData = Graphics.FromImage(m_BinnedData)
        ObjGraphData.Clear(BinnedData.BackColor)
        ObjGraphData.DrawLine(GreenPen, 1, 5, 290, 5)
        ObjGraphData.DrawLine(GreenPen, 1, 255, 290, 255)

        ObjGraphData.DrawLine(RedPen, 0, 0, 291, 0)
        ObjGraphData.DrawLine(RedPen, 0, 259, 291, 259)
        ObjGraphData.DrawLine(RedPen, 0, 0, 0, 259)
        ObjGraphData.DrawLine(RedPen, 291, 0, 291, 259)

        ' Ticks every 40 pixels mark every tenth bin, that is every 1000 Å from 4000.
        For XPixel = 0 To 7
            ObjGraphData.DrawLine(RedPen, XPixel * 40 + 4, 256, XPixel * 40 + 4, 258)
            ObjGraphData.DrawLine(RedPen, XPixel * 40 + 4, 1, XPixel * 40 + 4, 4)
        Next
        ' Each bin is drawn 4 pixels wide (index \ 4), so 283 columns cover bins 0–70.
        For YPixel = 1 To 283
            ObjGraphData.DrawLine(RedPen, YPixel - 1, 255 - CInt(NormBinData((YPixel - 1) \ 4)), YPixel, 255 - CInt(NormBinData(YPixel \ 4)))
        Next

        ObjGraphData.DrawImage(m_BinnedData, 0, 0)
        BinnedData.Image = m_BinnedData
        BinnedData.Refresh()
        GraphInit = True
        ShowColors()
        ' Points the shared Graphics back at the graph bitmap so the next mouse move over the
        ' picture draws on the right surface.
        ObjGraphData?.Dispose()
        ObjGraphData = Graphics.FromImage(m_GraphData)
    End Sub

    ''' <summary>
    ''' Shows the crop and calibration dialog, checks the bands it returns, then redraws and saves
    ''' the settings, including after a cancel.
    ''' </summary>
    Private Sub ShowCropDialogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowCropDialogToolStripMenuItem.Click
        LoadCropData()
        If SliderDialog.ShowDialog() = DialogResult.OK Then
            ' A band warned of brings back the settings from before the dialog.
            If PSlider2 <= PSlider1 Then
                MsgBox("Bottom of star crop region must be greater value than top!")
                LoadCropData()
            End If
            ' The background band is checked only when its top row is set.
            If PSlider3 <> 0 Then
                If PSlider4 <= PSlider3 Then
                    MsgBox("Bottom of background crop region must be greater value than top!")
                    LoadCropData()
                End If
            End If
            ' Calibration values are copied even after a band warning; those values come from the
            ' file that was just reloaded.
            HgCalLine = PSlider5
            WaveScaleFactor = PSlider6
        End If
        ShowCropBars = True
        RedrawImage(1)
        ShowTheGraph()
        ' The settings are written to CropData.txt each time the dialog closes.
        SaveCropData()
    End Sub

    Private Sub ToggleCropLinesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToggleCropLinesToolStripMenuItem.Click
        If ShowCropBars = False Then
            ShowCropBars = True
            RedrawImage(1)
        Else
            ShowCropBars = False
            RedrawImage(0)
        End If
    End Sub

    ''' <summary>
    ''' Writes 648 tab-separated lines of pixel, wavelength and net value; the wavelength is left
    ''' blank outside 3800–11200 Å.
    ''' </summary>
    Private Sub SaveDataAsTextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveDataAsTextFileToolStripMenuItem.Click

        Dim LDestFileName As String
        Dim XPixel As Integer
        SaveFileDialog1.Title = "Specify Spectral Text File Name"
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            LDestFileName = ""
        Else
            LDestFileName = SaveFileDialog1.FileName
        End If

        If LDestFileName <> "" Then
            Dim WriteFile As StreamWriter

            WriteFile = New StreamWriter(LDestFileName)
            For XPixel = 1 To 648
                ' Unlike the hover text and CalcBins, this tests the pixel centre rather than both
                ' edges.
                If (CalcWavelength(XPixel) < 11200) And (CalcWavelength(XPixel) > 3800) Then
                    WriteFile.WriteLine(Str(XPixel) + Chr(9) + Format(CalcWavelength(XPixel), "#####0.0") + Chr(9) + Chr(9) + Format(StarStripe(XPixel) - BackgroundStripe(XPixel), "#####0.00"))
                Else
                    WriteFile.WriteLine(Str(XPixel) + Chr(9) + "    " + Chr(9) + Chr(9) + Format(StarStripe(XPixel) - BackgroundStripe(XPixel), "#####0.00"))
                End If
            Next
            WriteFile.Close()
        End If
        PixelData.Text = LDestFileName + " saved"
    End Sub

    ''' <summary>
    ''' Maps a fractional pixel position to wavelength in Å. The offset from HgCalLine is scaled by
    ''' WaveScaleFactor and passed through a reciprocal term, and then a sixth-degree polynomial
    ''' correction is subtracted.
    ''' </summary>
    Private Function CalcWavelength(ByVal PixelSlider As Double) As Double
        Dim BinFreq, UsePixel, UseWave As Double
        ' At PixelSlider = HgCalLine the offset is 0, so the first estimate is LambdaNaught +
        ' 1/A0.
        UsePixel = PixelSlider - HgCalLine
        UsePixel = UsePixel * WaveScaleFactor
        ' The reciprocal form means the pixel-to-wavelength step is not constant across the
        ' detector.
        BinFreq = LambdaNaught + 1 / ((A1 * UsePixel) + A0)
        ' The polynomial variable is the first estimate relative to 4000 Å in units of 1000 Å; an
        ' estimate of 6000 gives 2.
        UseWave = (BinFreq - 4000) / 1000
        BinFreq = BinFreq - B0 - (B1 * UseWave) - (B2 * UseWave ^ 2) - (B3 * UseWave ^ 3) - (B4 * UseWave ^ 4) - (B5 * UseWave ^ 5) - (B6 * UseWave ^ 6)
        CalcWavelength = BinFreq
    End Function

    ''' <summary>
    ''' Redistributes the net stripe into 100 Å bins centred on 4000 + 100·n. A pixel lying across a
    ''' bin edge has its signal split in proportion to the part of its wavelength span on each side.
    ''' The per-bin text goes to OutputText and NormBinData is rescaled for drawing.
    ''' </summary>
    Private Sub CalcBins()

        Dim MaxVal, BinEnd, BinStart, Pwave, WaveLen As Double
        Dim BinSum As Single
        Dim WriteString As String
        Dim BinIdent, XPixel As Integer
        Dim BinTimer As New System.Diagnostics.Stopwatch()
        BinTimer.Start()

        For XPixel = 0 To 75
            BinData(XPixel) = 0
        Next

        WriteString = ""
        BinSum = 0
        ' Bin 0 covers 3950–4050; each later bin moves up by 100.
        BinStart = 3950
        BinEnd = 4050
        BinIdent = 0
        ' This value is replaced inside the loop before it is used.
        Pwave = CalcWavelength(-0.5)
        For XPixel = 1 To 648
            ' Pixels are used only when their full span lies within 3800–11200 Å; once BinStart
            ' reaches 10999, later pixels are ignored. Wavelength is assumed to rise with the
            ' column.
            If (CalcWavelength(XPixel + 0.5) < 11200) And (CalcWavelength(XPixel - 0.5) > 3800) And (BinStart < 10999) Then
                Pwave = CalcWavelength(XPixel - 0.5)
                WaveLen = CalcWavelength(XPixel + 0.5)
                ' Bins that a pixel skips over completely are recorded as 0 and logged, so the bin
                ' index keeps pace with wavelength.
                Do While Pwave > BinEnd
                    BinData(BinIdent) = 0
                    WriteString = WriteString + Format(4000 + (100 * BinIdent), "#####") + Chr(9) + Format(BinData(BinIdent), "######0.00") + TWrap
                    BinSum = BinSum + BinData(BinIdent)
                    BinStart = BinStart + 100
                    BinEnd = BinEnd + 100
                    BinIdent = BinIdent + 1
                Loop

                ' A pixel lying fully inside the current bin adds all of its net value.
                If (Pwave >= BinStart) And (WaveLen < BinEnd) Then
                    BinData(BinIdent) = BinData(BinIdent) + (StarStripe(XPixel) - BackgroundStripe(XPixel))
                End If

                ' A pixel crossing the lower edge adds only the share above BinStart. Example: a
                ' span of 3940–3960 with net 10 adds 5.
                If (WaveLen >= BinStart) And (Pwave < BinStart) Then
                    BinData(BinIdent) = BinData(BinIdent) + (StarStripe(XPixel) - BackgroundStripe(XPixel)) * (WaveLen - BinStart) / (WaveLen - Pwave)
                End If
                ' A pixel crossing the upper edge closes the bin with its share below BinEnd,
                ' starts the next bin with the rest, and advances. Example: a span of 4040–4060
                ' with net 10 gives bin 0 five and sets bin 1 to 5.
                If (WaveLen >= BinEnd) And (Pwave <= BinEnd) Then
                    BinData(BinIdent) = BinData(BinIdent) + (StarStripe(XPixel) - BackgroundStripe(XPixel)) * (BinEnd - Pwave) / (WaveLen - Pwave)
                    WriteString = WriteString + Format(4000 + (100 * BinIdent), "#####") + Chr(9) + Format(BinData(BinIdent), "######0.00") + TWrap
                    BinSum = BinSum + BinData(BinIdent)
                    ' This is an assignment rather than an add, so the next bin starts from this
                    ' remainder alone.
                    BinData(BinIdent + 1) = (StarStripe(XPixel) - BackgroundStripe(XPixel)) * (WaveLen - BinEnd) / (WaveLen - Pwave)
                    BinStart = BinStart + 100
                    BinEnd = BinEnd + 100
                    BinIdent = BinIdent + 1
                End If
            End If
        Next
        BinTimer.Stop()
        txtTime.Text = Str(BinTimer.Elapsed.TotalMilliseconds)


        MaxVal = 0
        ' Only bins 0–70 (4000–11000 Å) are clipped to 0 and normalized; that is the range that is
        ' plotted and exported.
        For XPixel = 0 To 70
            If BinData(XPixel) < 0 Then BinData(XPixel) = 0
            If BinData(XPixel) > MaxVal Then MaxVal = BinData(XPixel)
        Next
        ' When no bin exceeds 1, NormBinData keeps its earlier values.
        If MaxVal > 1 Then
            For XPixel = 0 To 70
                NormBinData(XPixel) = 250.0 * BinData(XPixel) / MaxVal
            Next
        End If

        ' The final line is the total of the bins that were logged, including those closed at an
        ' upper edge.
        WriteString = WriteString + Str(BinSum) + TWrap
        OutputText.Text = WriteString

    End Sub

    ''' <summary>
    ''' Writes 71 lines of bin centre wavelength and bin value, separated by a tab.
    ''' </summary>
    Private Sub SaveBinnedDataAsTextFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveBinnedDataAsTextFileToolStripMenuItem.Click

        Dim LDestFileName As String
        Dim XPixel As Integer
        SaveFileDialog1.Title = "Specify Binned Text File Name"
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog() = DialogResult.Cancel Then
            LDestFileName = ""
        Else
            LDestFileName = SaveFileDialog1.FileName
        End If

        If LDestFileName <> "" Then
            Dim WriteFile As StreamWriter

            WriteFile = New StreamWriter(LDestFileName)
            For XPixel = 0 To 70
                WriteFile.WriteLine(Format((XPixel * 100) + 4000, "#####") + Chr(9) + Format(BinData(XPixel), "#####0.00"))
            Next
            WriteFile.Close()
        End If
        PixelData.Text = LDestFileName + " saved"
    End Sub

    ''' <summary>
    ''' Paints one vertical line per 25 Å from 4000 Å: hue follows wavelength and brightness follows
    ''' the normalized bin value, so each bin covers four adjacent lines.
    ''' </summary>
    Private Sub ShowColors()
        Dim XIdent As Integer
        Dim XVal As Single

        ObjGraphData?.Dispose()
        ObjGraphData = Graphics.FromImage(m_ColoredData)
        ObjGraphData.Clear(ColoredData.BackColor)

        ' 281 lines span 4000–11000 Å and line up with the 4-pixel bins of the binned plot.
        For XIdent = 0 To 280
            XVal = (XIdent * 25) + 4000
            ' Up to about 4500 Å the colour is pure blue; above 6250 Å it is pure red.
            If XVal <= 4501 Then
                ColoredFeature = Color.FromArgb(0, 0, CByte(NormBinData(XIdent \ 4)))
            ElseIf XVal > 6250 Then
                ColoredFeature = Color.FromArgb(CByte(NormBinData(XIdent \ 4)), 0, 0)
            Else
                ' Between those, t = (λ − 4500)/1750 runs from 0 to 1 through
                ' blue→cyan→green→yellow→red, where 1020 = 4 × 255 makes each quarter a full ramp.
                ' Example: 5375 Å gives t = 0.5, which is pure green.
                XVal = (XVal - 4500) / 1750
                If XVal <= 1 / 2 Then
                    If XVal <= 1 / 4 Then
                        ' Each channel is also scaled by NormBinData/256; at most 250/256 of full,
                        ' so the result fits in a byte.
                        ColoredFeature = Color.FromArgb(0, CByte(1020.0 * XVal * NormBinData(XIdent \ 4) / 256), CByte(255 * NormBinData(XIdent \ 4) / 256.0))
                    Else
                        ColoredFeature = Color.FromArgb(0, CByte(255 * NormBinData(XIdent \ 4) / 256.0), CByte(1020.0 * (1 / 2 - XVal) * NormBinData(XIdent \ 4) / 256))
                    End If
                Else
                    If XVal <= 3 / 4 Then
                        ColoredFeature = Color.FromArgb(CByte(1020.0 * (XVal - 1 / 2) * NormBinData(XIdent \ 4) / 256), CByte(255 * NormBinData(XIdent \ 4) / 256.0), 0)
                    Else
                        ColoredFeature = Color.FromArgb(CByte(255 * NormBinData(XIdent \ 4) / 256.0), CByte(1020.0 * (1.0 - XVal) * NormBinData(XIdent \ 4) / 256), 0)
                    End If
                End If
            End If
            ' A new pen is needed for each colour and is disposed straight after drawing.
            ColoredPen = New Pen(ColoredFeature, 1)

            ObjGraphData.DrawLine(ColoredPen, XIdent + 4, 1, XIdent + 4, 121)
            ColoredPen.Dispose()
        Next
        ObjGraphData.DrawImage(m_ColoredData, 0, 0)
        ColoredData.Image = m_ColoredData
        ColoredData.Refresh()
    End Sub

    ''' <summary>
    ''' Hover handler for the colour strip. It reports the bin under the cursor and draws the cursor
    ''' on the binned plot, using the same erase-and-repair method as the picture handler.
    ''' </summary>
    Private Sub ColoredData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ColoredData.MouseMove
        ObjGraphData?.Dispose()
        ObjGraphData = Graphics.FromImage(m_BinnedData)
        ' Column \ 4 gives the bin index. The normalized value is divided by 2.4999 so that 250
        ' shows as just over 100.
        If (e.X > 0) And (e.X < 283) Then
            PixelData.Text = "   Wavelength (A) = " + Str((e.X \ 4) * 100 + 4000) + ": Binned Interval Counts = " + _
            Format(BinData(e.X \ 4), "######0.00") + ", Normalized Value (0 to 100) = " + Format(NormBinData(e.X \ 4) / 2.4999, "##0.00")
        Else
            PixelData.Text = ""
        End If


        If GraphInit = True Then
            ' Columns 2–283 are used so that the neighbours at ±1 still map to bins 0–70.
            If (LastMouseXPixelB > 1) And (LastMouseXPixelB < 284) And (e.X > 1) And (e.X < 284) Then
                ObjGraphData.DrawLine(BackPen, LastMouseXPixelB, 6, LastMouseXPixelB, 254)
                ObjGraphData.DrawLine(GreenPen, e.X, 6, e.X, 254)
                ObjGraphData.DrawLine(RedPen, LastMouseXPixelB - 1, 255 - CInt(NormBinData((LastMouseXPixelB - 1) \ 4)), LastMouseXPixelB, 255 - CInt(NormBinData(LastMouseXPixelB \ 4)))
                ObjGraphData.DrawLine(RedPen, LastMouseXPixelB, 255 - CInt(NormBinData(LastMouseXPixelB \ 4)), LastMouseXPixelB + 1, 255 - CInt(NormBinData((LastMouseXPixelB + 1) \ 4)))
                ObjGraphData.DrawImage(m_BinnedData, 0, 0)
                LastMouseXPixelB = e.X
            Else
                If LastMouseXPixelB < 2 Then ObjGraphData.DrawLine(BackPen, 2, 6, 2, 254)
                If LastMouseXPixelB > 283 Then ObjGraphData.DrawLine(BackPen, 283, 6, 283, 254)
                LastMouseXPixelB = e.X
            End If
            BinnedData.Image = m_BinnedData
            BinnedData.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Writes the six crop and calibration values to CropData.txt in the working directory, in the
    ''' order LoadCropData reads them.
    ''' </summary>
    Private Sub SaveCropData()

        Dim LDestFileName As String
        SaveFileDialog1.Title = "Specify Binned Text File Name"
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"
        SaveFileDialog1.OverwritePrompt = True
        ' The name is fixed, so the dialog properties set above do not change where the file goes.
        LDestFileName = "CropData.txt"
        If LDestFileName <> "" Then
            Dim WriteFile As StreamWriter

            WriteFile = New StreamWriter(LDestFileName)
            WriteFile.WriteLine(Format(PSlider1, "####0"))
            WriteFile.WriteLine(Format(PSlider2, "####0"))
            WriteFile.WriteLine(Format(PSlider3, "####0"))
            WriteFile.WriteLine(Format(PSlider4, "####0"))
            WriteFile.WriteLine(Format(PSlider5, "####0.0000"))
            WriteFile.WriteLine(Format(PSlider6, "####0.0000"))
            WriteFile.Close()
        End If
        PixelData.Text = LDestFileName + " saved"
    End Sub

    ''' <summary>
    ''' Reads the six settings from CropData.txt if it exists, one per line in save order; otherwise
    ''' it uses a star band of rows 55–65, no background band, calibration pixel 349 and scale 1.
    ''' </summary>
    Private Sub LoadCropData()

        Dim LFileName As String
        LFileName = "CropData.txt"

        ' The file must hold six numeric lines; the conversions expect each line to be present and
        ' numeric.
        If File.Exists(LFileName) Then
            Dim ReadFile As StreamReader
            ReadFile = New StreamReader(LFileName)
            PSlider1 = CInt(ReadFile.ReadLine())
            PSlider2 = CInt(ReadFile.ReadLine())
            PSlider3 = CInt(ReadFile.ReadLine())
            PSlider4 = CInt(ReadFile.ReadLine())
            PSlider5 = CSng(ReadFile.ReadLine())
            PSlider6 = CSng(ReadFile.ReadLine())
            ReadFile.Close()
        Else
            PSlider1 = 55
            PSlider2 = 65
            PSlider3 = 0
            PSlider4 = 0
            PSlider5 = 349.0
            PSlider6 = 1.0
        End If

    End Sub

    ''' <summary>
    ''' Clearing FocusMode ends the continuous-update loop after its current frame, and the lime
    ''' colour shows the request was seen.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        FocusMode = False
        btnAbort.BackColor = Color.Lime
    End Sub
End Class
