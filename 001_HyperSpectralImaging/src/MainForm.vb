' Drives an SBIG camera over USB and turns its 648 by 486 frames, or frames loaded from SBIG and
' FITS files, into displayed images and eight spectral band images. Every source first lands in
' ImageData, a 1-based array, and camera frames are dark-subtracted with a 100-count offset on the
' way in. autocontrast derives Background and Range from a histogram and writes them to
' BackTextBox and RangeTextBox, and RedrawImage reads those boxes back to scale the chosen plane
' into the bitmap, so edits typed in the boxes override the automatic values. ProcessSavedImages
' walks a numbered file series, shifts each frame with RotateImage and averages the columns of
' each of eight bands into one column of HypImageData per frame. FocusMode is the run flag of
' every long loop; btnAbort clears it, and the loops call Application.DoEvents so that the click
' can be handled.
Imports Aplegen.CameraLib
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Text.RegularExpressions
Imports System.IO

Public Class MainForm
    ''' <summary>
    ''' Public Shared, so they can be read and set without a MainForm instance.
    ''' mnuAdjustContrast_Click copies Background and Range here before showing AdjustContrastDialog
    ''' and copies them back on OK, and autocontrast refreshes them after each histogram pass.
    ''' </summary>
    Public Shared PBackground, PRange As UInt32
    ''' <summary>
    ''' Set and cleared only by the flat toggle menu; ImageData is copied into FlatImageData when it
    ''' turns on, and turning it off leaves that copy in place.
    ''' </summary>
    Public Shared FlatLoaded As Boolean
    ''' <summary>
    ''' Starts True. When set, SaveStackedImage writes LumImageData at 648 by 486 instead of a 1296
    ''' by 972 colour mosaic, and file loads redraw plane 0 instead of plane 5; LoadSBIGImage sets
    ''' it True on every load.
    ''' </summary>
    Public Shared Monochrome As Boolean

    '  Program defined global variables
    Public LumBackground As UInt32, LastX As Integer, LastY As Integer
    Public RAverage, GAverage, BAverage As Single
    Public XCen, YCen, WavePower1, WavePower2, WavePower3 As Single
    Public RedOffsetX, GreenOffsetX, BlueOffsetX, RedOffsetY, GreenOffsetY, BlueOffsetY As Integer


    '  Camera link variables
    Private SBIGcam As New Camera
    ''' <summary>
    ''' Library image object reused by every grab and file open; the SBIG save menu and the capture
    ''' loop save this object, not the processed ImageData.
    ''' </summary>
    Private CamImage As New SBIGImage


    ''' <summary>
    ''' Display bitmap, one pixel larger than the frame each way, so the 1-based indices 1..648 and
    ''' 1..486 are valid coordinates; column 0 and row 0 are never drawn.
    ''' </summary>
    Private m_PicData As Bitmap
    ''' <summary>
    ''' ShowImage is cleared during ProcessSavedImages, so LoadSBIGImage skips its autocontrast and
    ''' redraw for each frame.
    ''' </summary>
    Private CameraConnected, ShowImage As Boolean

    ''' <summary>
    ''' All image arrays are indexed (column, row) over 1..648 by 1..486; the loaders do not fill
    ''' index 0. Camera pixel data is row-major with width 648, so PixelData(i + j * 648) goes to (i
    ''' + 1, j + 1).
    ''' </summary>
    Public ImageData(648, 486) As UInt32
    ''' <summary>
    ''' Dark frame held for the whole of a continuous or capture run and subtracted from every frame
    ''' of it.
    ''' </summary>
    Public DarkImageData(648, 486) As UInt32
    Public FlatImageData(648, 486) As UInt32
    ''' <summary>
    ''' Scratch buffer for the row shift: results go here first and are copied back, so the shift
    ''' never reads a row it has already moved.
    ''' </summary>
    Public NewImageData(648, 486) As UInt32
    Public LumImageData(648, 486) As UInt32
    Public RedImageData(648, 486) As UInt32
    Public GreenImageData(648, 486) As UInt32
    Public BlueImageData(648, 486) As UInt32
    ''' <summary>
    ''' Band images: the first index is the band 1..8, then column and row. After ProcessSavedImages
    ''' the column is the frame's position in the series, not a sensor column; the row is still the
    ''' sensor row.
    ''' </summary>
    Public HypImageData(8, 648, 486) As UInt32


    ''' <summary>
    ''' Background is the display black level and Range the count span mapped onto 255 display
    ''' steps; both come from autocontrast, the contrast dialog or the text boxes.
    ''' </summary>
    Private Background, Range As UInt32, FramesSummed As Integer, SharpMultiplier As Single
    ''' <summary>
    ''' Histogram has 4097 bins of 16 counts each; bins 0..4095 cover values 0..65535.
    ''' </summary>
    Private ImageHeight As Integer, ImageWidth As Integer, Histogram(4096) As Long, ExposureTime As Single

    ''' <summary>
    ''' SelectedColor names the plane shown: 0 is ImageData, 1..4 are HypImageData bands 1, 3, 5 and
    ''' 7, and 5 is the RGB composite; PicData_MouseMove uses it to choose what to read out.
    ''' </summary>
    Private SelectedColor As Integer, RedScaleFactor, GreenScaleFactor, BlueScaleFactor As Single
    ''' <summary>
    ''' FocusMode is the run flag of the continuous, capture and batch loops; btnAbort_Click clears
    ''' it.
    ''' </summary>
    Private FocusMode, LRGBMode As Boolean, FrameCounter As UInt32, FitsFile, WithinRange As Boolean
    ''' <summary>
    ''' Wrap is LF followed by CR and ends each SBIG header line; TWrap is CR LF for text shown on
    ''' screen. InProcess makes LoadFitsImage report failure through InProcessError instead of a
    ''' message box.
    ''' </summary>
    Private InProcessError As Boolean, Wrap, TWrap As String, InProcess As Boolean, AutoFileNumber As UInt32, AutoFileName As String
    ''' <summary>
    ''' ShiftRate is the row shift at the right edge, set by the spectral rotation menu and reused
    ''' by RotateImage on every batch frame.
    ''' </summary>
    Private FileNameString, FileScanData As String, SnapShotFileName As String, ShiftRate As Single


    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer
        ' ImageData starts as the ramp i + j, from 2 at (1,1) up to 1134 at (648,486), so the
        ' readout and redraw have values before any image arrives.
        For j = 1 To 486
            For i = 1 To 648
                ImageData(i, j) = i + j
            Next
        Next
        m_PicData = New Bitmap(649, 487, PixelFormat.Format24bppRgb)

        ' Initial colour balance weights red (1.1) and blue (1.2) against green (1.0); the text
        ' boxes mirror these, and RedrawImage reads the boxes, not the fields.
        SelectedColor = 0
        RedScaleFactor = 1.1
        GreenScaleFactor = 1.0
        BlueScaleFactor = 1.2
        SharpMultiplier = 1.05


        RedTextBox.Text = Format(RedScaleFactor, "#0.00")
        GreenTextBox.Text = Format(GreenScaleFactor, "#0.00")
        BlueTextBox.Text = Format(BlueScaleFactor, "#0.00")

        FocusMode = False
        CameraConnected = False
        ExposureTime = 0.1
        Wrap = Chr(10) & Chr(13)
        TWrap = Chr(13) & Chr(10)

        LastX = 0
        LastY = 0

        LRGBMode = False
        FitsFile = False
        FlatLoaded = False
        Monochrome = True
        InProcessError = False
        InProcess = False

        ShowImage = True
        ' With a rate of 0, CInt(0) is 0 for every column, so RotateImage leaves frames unchanged
        ' until the rotation menu sets a rate.
        ShiftRate = 0.0

        ' Default bands are six columns wide, band i spanning 75i..75i + 5, so band 8 is 600..605.
        ' LoadBandLimitData falls back to the same values.
        For i = 1 To 8
            BandLowLimit(i) = i * 75
        Next
        For i = 1 To 8
            BandHighLimit(i) = i * 75 + 5
        Next

    End Sub

    ''' <summary>
    ''' CameraConnected is set from EstablishLink alone, so a driver that opens but finds no camera
    ''' still leaves it False and the exposure menus refuse to run.
    ''' </summary>
    Private Sub LaunchCamera()
        ' First, open the driver.
        Try
            SBIGcam.OpenDriver(SBIG_DEVICE_TYPE.DEV_USB)
        Catch ex As Exception
            MessageBox.Show("No camera was found")
            Exit Sub
        End Try

        Dim success As Boolean

        ' Set once the link is made; the exposure commands check only this flag.
        success = SBIGcam.EstablishLink()
        CameraConnected = success
        If Not success Then
            MessageBox.Show("No camera was found")
            Exit Sub
        End If
        OutputText.Text = "Link Established"
    End Sub

    Private Sub EstablishLinkToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EstablishLinkToolStripMenuItem.Click
        LaunchCamera()
    End Sub

    ''' <summary>
    ''' Takes one light frame and one dark frame at the same exposure, subtracts them with an offset
    ''' of 100, then autocontrasts and draws plane 0. An empty answer from the prompt (Cancel) or
    ''' non-numeric input ends the handler with no change.
    ''' </summary>
    Private Sub TakeExposureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TakeExposureToolStripMenuItem.Click

        Dim i, j As Integer, InputString As String


        If CameraConnected = False Then
            MessageBox.Show("No camera connected!")
            Exit Sub
        End If

        InputString = InputBox("Enter Exposure Time in seconds", "Exposure Time", Format(ExposureTime, "###0.00000"))
        If InputString = "" Then Exit Sub

        If IsNumeric(InputString) Then
            ' Both the camera and the remembered ExposureTime change, so later continuous and
            ' capture runs use this value.
            SBIGcam.ExposureTime = CSng(InputString)
            ExposureTime = CSng(InputString)
            OutputText.Text = "Starting Exposure"
            OutputText.Refresh()
            SBIGcam.FastReadout = False
            SBIGcam.ReadoutMode = ReadoutModes.RM_1x1
            SBIGcam.GrabImage(CamImage, SBIGDarkFrame.NoDarkFrame)
            ImageHeight = CamImage.Height
            ImageWidth = CamImage.Width
            ' Only 648 columns are copied per row whatever CamImage.Width reports; the row count
            ' follows the camera's height.
            For j = 0 To ImageHeight - 1
                For i = 0 To 647
                    ImageData(i + 1, j + 1) = CamImage.PixelData(i + j * 648)
                Next i
            Next j

            OutputText.Text = "Taking Dark Frame"
            OutputText.Refresh()
            ' The second grab is treated as the dark frame and subtracted from the light frame
            ' already in ImageData.
            SBIGcam.GrabImage(CamImage, SBIGDarkFrame.DoDarkFrame)
            For j = 0 To ImageHeight - 1
                For i = 0 To 647
                    ' The comparison keeps the unsigned result from going below zero: light 500
                    ' with dark 450 gives 500 + 100 - 450 = 150, while light 300 with dark 450
                    ' fails 400 > 450 and is set to 0. A pixel up to 99 counts below its dark
                    ' value still gives a positive result.
                    If (100 + ImageData(i + 1, j + 1)) > CamImage.PixelData(i + j * 648) Then
                        ImageData(i + 1, j + 1) = ImageData(i + 1, j + 1) + 100 - CamImage.PixelData(i + j * 648)

                    Else
                        ImageData(i + 1, j + 1) = 0
                    End If
                Next i
            Next j

            OutputText.Text = "Separating Colors"
            OutputText.Refresh()

            OutputText.Text = "Performing Autocontrast"
            OutputText.Refresh()
            ' Autocontrast must run before the redraw, because RedrawImage takes Background and
            ' Range from the text boxes that autocontrast fills.
            SelectedColor = 0
            autocontrast(SelectedColor)
            OutputText.Text = "Drawing Image"
            OutputText.Refresh()
            RedrawImage(SelectedColor)
        End If

    End Sub
    ''' <summary>
    ''' Repeats light frames until btnAbort clears FocusMode, subtracting one dark frame taken at
    ''' the start. No autocontrast runs per frame, so each redraw uses whatever Background and Range
    ''' the text boxes hold.
    ''' </summary>
    Private Sub ContinuousUpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinuousUpdateToolStripMenuItem.Click
        Dim TimerSW As New Stopwatch
        Dim x As Long, y As Long


        If CameraConnected = False Then
            MessageBox.Show("No camera connected!")
            Exit Sub
        End If

        FrameCounter = 1
        ' Uses the exposure from the last single-exposure or capture prompt, 0.1 s at start.
        SBIGcam.ExposureTime = ExposureTime
        OutputText.Text = "Taking Dark Frame"
        OutputText.Refresh()

        btnAbort.Visible = True
        FocusMode = True

        SBIGcam.FastReadout = False
        SBIGcam.ReadoutMode = ReadoutModes.RM_1x1
        ' The dark is grabbed once and kept in DarkImageData for the whole run.
        SBIGcam.GrabImage(CamImage, SBIGDarkFrame.DoDarkFrame)
        ImageHeight = CamImage.Height
        ImageWidth = CamImage.Width
        For y = 0 To ImageHeight - 1
            For x = 0 To 647
                DarkImageData(x + 1, y + 1) = CamImage.PixelData(x + y * 648)
            Next x
        Next y

        TimerSW.Start()

        Do While (FocusMode)
            OutputText.Text = "Starting Exposure " & Str(FrameCounter)
            OutputText.Refresh()

            SBIGcam.GrabImage(CamImage, SBIGDarkFrame.NoDarkFrame)

            For y = 0 To ImageHeight - 1
                For x = 0 To 647
                    ' Same offset-100 subtraction as a single exposure, here against the stored
                    ' dark: camera 1000 with dark 950 gives 150.
                    If (100 + CamImage.PixelData(x + y * 648)) > DarkImageData(x + 1, y + 1) Then
                        ImageData(x + 1, y + 1) = CamImage.PixelData(x + y * 648) + 100 - DarkImageData(x + 1, y + 1)
                    Else
                        ImageData(x + 1, y + 1) = 0
                    End If
                Next x
            Next y
            ' DoEvents lets a click on btnAbort run between frames; the redraw below still
            ' completes, and the loop stops at its next FocusMode test.
            Application.DoEvents()
            OutputText.Text = "Separating Colors "
            OutputText.Refresh()

            SelectedColor = 0

            OutputText.Text = "Drawing Image " & Str(FrameCounter)
            OutputText.Refresh()

            RedrawImage(SelectedColor)

            ' Mean time per frame in milliseconds, timed from after the dark frame: after 3 frames
            ' and 1500 ms it reads 500.
            txtTime.Text = Str(TimerSW.Elapsed.TotalMilliseconds / FrameCounter)
            FrameCounter = FrameCounter + 1
        Loop
        TimerSW.Stop()
        btnAbort.Visible = False
        OutputText.Text = "Continuous Update Halted"
        OutputText.Refresh()
    End Sub

    ''' <summary>
    ''' Shows the value under the cursor from the array behind the current plane, using the mouse
    ''' position directly as the (column, row) index at which RedrawImage drew that pixel; plane 5
    ''' shows all three colour channels.
    ''' </summary>
    Private Sub PicData_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PicData.MouseMove

        Select Case SelectedColor
            Case 0
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= " & Str(ImageData(e.X, e.Y))
            Case 1
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= " & Str(HypImageData(1, e.X, e.Y))

            Case 2
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= " & Str(HypImageData(3, e.X, e.Y))

            Case 3
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= " & Str(HypImageData(5, e.X, e.Y))

            Case 4
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= " & Str(HypImageData(7, e.X, e.Y))

            Case 5
                FileIOTextBox.Text = Str(e.X) & ", " & Str(e.Y) & "= (R, G, B) " & Str(RedImageData(e.X, e.Y)) & "," & Str(GreenImageData(e.X, e.Y)) & "," & Str(BlueImageData(e.X, e.Y))

        End Select


    End Sub

    ''' <summary>
    ''' Scales one plane into m_PicData. Background maps to 0 and Background + Range to 255 because
    ''' RNG = Range / 255: with Background 1000 and Range 2550, RNG is 10 and a pixel of 1500 gives
    ''' (1500 - 1000) / 10 = 50. Background, Range and the three scale factors are parsed from the
    ''' text boxes on every call, so the boxes must hold numbers.
    ''' </summary>
    Private Sub RedrawImage(ByVal ColorPlane As Integer)
        Dim ColorLookup(255) As Color, j, ColorValue As Integer, RawLum As Single, L As Single
        Dim UseColor As Drawing.Color, RawBlue, RawGreen, RawRed As Single, Back, RNG As Single
        Dim ModRed, ModGreen, ModBlue As Byte
        ' Grey ramp: entry j is the colour with red, green and blue all equal to j.
        For j = 0 To 255
            ColorLookup(j) = Drawing.Color.FromArgb(j, j, j)
        Next

        ' The text is converted implicitly; whatever the user typed in the boxes overrides the
        ' fields set by autocontrast or the track bars.
        Background = BackTextBox.Text
        Range = RangeTextBox.Text
        RedScaleFactor = RedTextBox.Text
        GreenScaleFactor = GreenTextBox.Text
        BlueScaleFactor = BlueTextBox.Text


        Back = Background


        RNG = Range / 255
        For j = 1 To 486
            For i = 1 To 648
                Select Case ColorPlane
                    Case 0
                        ' The subtraction is done in Single because Back is Single, so a pixel
                        ' below the black level gives a negative value instead of wrapping as
                        ' UInt32.
                        RawLum = (ImageData(i, j) - Back) / RNG

                    Case 1
                        RawLum = (HypImageData(1, i, j) - Back) / RNG

                    Case 2
                        RawLum = (HypImageData(3, i, j) - Back) / RNG

                    Case 3
                        RawLum = (HypImageData(5, i, j) - Back) / RNG

                    Case 4
                        RawLum = (HypImageData(7, i, j) - Back) / RNG

                    Case 5
                        RawRed = ((RedImageData(i, j) - Back) * RedScaleFactor) / RNG
                        RawGreen = ((GreenImageData(i, j) - Back) * GreenScaleFactor) / RNG
                        RawBlue = ((BlueImageData(i, j) - Back) * BlueScaleFactor) / RNG
                        ' RawLum is the mean of the three scaled channels; on this plane it serves
                        ' only as the divisor for LRGB scaling.
                        RawLum = (RawRed + RawGreen + RawBlue) / 3

                        If LRGBMode = False Then
                            L = 1.0
                        Else
                            ' In LRGB mode each channel is multiplied by luminance over the RGB
                            ' mean, so the mean becomes the luminance and the channel ratios stay:
                            ' R = G = B = 40 with a scaled luminance of 80 gives L = 2 and 80 in
                            ' each channel. Means of 4 or below keep L = 1, so a near-zero mean is
                            ' never the divisor.
                            If RawLum > 4 Then
                                L = (LumImageData(i, j) - Back) / RNG / RawLum
                            Else
                                L = 1.0
                            End If

                        End If
                        RawRed = RawRed * L
                        RawGreen = RawGreen * L
                        RawBlue = RawBlue * L

                        ' Each channel is clamped to 5..255 before CByte, which throws outside
                        ' 0..255.
                        If RawRed < 5 Then RawRed = 5
                        If RawRed > 255 Then RawRed = 255
                        ModRed = CByte(RawRed)

                        If RawGreen < 5 Then RawGreen = 5
                        If RawGreen > 255 Then RawGreen = 255
                        ModGreen = CByte(RawGreen)

                        If RawBlue < 5 Then RawBlue = 5
                        If RawBlue > 255 Then RawBlue = 255
                        ModBlue = CByte(RawBlue)


                        UseColor = System.Drawing.Color.FromArgb(ModRed, ModGreen, ModBlue)
                End Select

                ' Grey planes clamp to 1..255, a negative value becoming 1, and the result indexes
                ' the 256-entry lookup.
                If ColorPlane <> 5 Then
                    If RawLum < 0 Then RawLum = 1.0
                    If RawLum > 255 Then RawLum = 255
                    ColorValue = CUInt(RawLum)
                    ' SetPixel runs once per pixel, 314,928 times per redraw.
                    m_PicData.SetPixel(i, j, ColorLookup(ColorValue))
                Else
                    m_PicData.SetPixel(i, j, UseColor)
                End If
            Next i
        Next j
        PicData.Image = m_PicData
        PicData.Refresh()
    End Sub

    ''' <summary>
    ''' Closes the camera device, then End stops the process at once without raising the form's
    ''' closing events.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        SBIGcam.CloseDevice()
        End
    End Sub

    Private Sub mnuLoadFitsImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLoadFitsImage.Click
        OpenFileDialog1.Title = "Specify FITS Filename to Open"
        If OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
            LoadFitsImage(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Reads a FITS file into ImageData as 486 rows of 648 pixels. Header cards are read 80 bytes
    ''' at a time until one starts with END; their values are not parsed, so size, bit depth and
    ''' scaling are taken as fixed. Pixels are big-endian 16-bit signed words shifted by 32768 into
    ''' 0..65535.
    ''' </summary>
    Private Sub LoadFitsImage(ByVal ImageFileName As String)
        Dim HeaderData(2879) As Byte, CharString As String, ByteString As String
        Dim FileStream As System.IO.FileStream
        Dim CharacterNumber As Integer, WordNumber As Integer, column As Integer, row As Integer
        Dim ImBytes(1295) As Byte, Found As Boolean, word As Long

        ' The open is outside the Try, so a missing or locked file throws to the caller; in
        ' ProcessSavedImages that Catch shows the message and ends the series.
        FileStream = System.IO.File.Open(ImageFileName, IO.FileMode.Open)
        Try
            Found = False
            CharString = ""
            ByteString = ""
            WordNumber = 0

            Do While (Found = False)
                ' Running out of file before an END card throws into the Catch below.
                If FileStream.Read(HeaderData, 0, 80) = 0 Then Throw New System.Exception

                WordNumber += 1
                For CharacterNumber = 0 To 79 ' length of a card (in bytes)
                    CharString = CharString & Chr(HeaderData(CharacterNumber))
                Next
                ByteString = ByteString & Str(WordNumber) & ": " & CharString & TWrap
                If Strings.Left(CharString, 3) = "END" Then Found = True
                CharString = ""
            Loop
            ' After the END card the header is padded to a multiple of 2880 bytes. For example, 20
            ' cards are 1600 bytes, so 2880 - 1600 = 1280 pad bytes are skipped before the pixel
            ' data; 36 cards fill the block and nothing is skipped.
            WordNumber = WordNumber * 80 ' length of a card (in bytes)
            CharacterNumber = WordNumber Mod 2880 ' now only the leftover bytes past a multiple of 2880
            CharacterNumber = (2880 - CharacterNumber) Mod 2880
            ' The pad count is at most 2879, which fits the 2880-byte HeaderData buffer reused for
            ' the skip.
            FileStream.Read(HeaderData, 0, CharacterNumber)
            row = 0
            ' Each row is 1296 bytes, two per pixel for 648 pixels, and at most 486 rows are
            ' stored.
            Do While ((FileStream.Read(ImBytes, 0, 1296) > 0) And (row < 486))
                row = row + 1
                column = 1
                Do
                    ' Big-endian: bytes 0x01 0x02 give 256 * 1 + 2 = 258. The word is read as
                    ' signed and shifted by 32768, so 0x80 0x00 (-32768) becomes 0, 0x00 0x00
                    ' becomes 32768, and 0x7F 0xFF becomes 65535.
                    word = 256 * ImBytes((column * 2) - 2) + ImBytes((column * 2) - 1)
                    If word > 32767 Then word = word - 65536
                    word = word + 32768
                    ImageData(column, row) = word
                    column = column + 1
                Loop Until column > 648
            Loop
            FileStream.Close()
            FileStream.Dispose()
        Catch
            FileStream.Close()
            If InProcess = True Then
                InProcessError = True
            Else
                MessageBox.Show("There was a problem opening the file - was it .FITS?")

            End If
            Exit Sub
        End Try

        ImageHeight = 486
        ImageWidth = 648

        ' A successful load always autocontrasts and redraws, even in batch mode, unlike
        ' LoadSBIGImage, which skips this when ShowImage is False.
        autocontrast(0)
        LumBackground = Background
        SelectedColor = 0
        LRGBMode = False
        FitsFile = True

        If Monochrome = False Then
            RedrawImage(5)
        Else
            SelectedColor = 0
            RedrawImage(0)
        End If
    End Sub


    ''' <summary>
    ''' Finds the display black level and range from a histogram of 16-count bins. Background is the
    ''' low edge of the bin where the running count first reaches a tenth of the pixels; Range runs
    ''' from there to the bin where it reaches all but 20 pixels. For 648 by 486 pixels the
    ''' thresholds are 31,492 and 314,908; if they are met in bins 62 and 250, Background is 992 and
    ''' Range is 4000 - 992 = 3008.
    ''' </summary>
    Private Sub autocontrast(ByVal ColorPlane As Integer)
        Dim N, A, Sum, Thresh, Value, B As Long, SumThresh As Long


        For A = 0 To 4096
            Histogram(A) = 0
        Next
        For Y = 1 To ImageHeight


            For A = 1 To ImageWidth

                Select Case ColorPlane
                    Case 0
                        Value = ImageData(A, Y)


                    Case 1
                        Value = HypImageData(1, A, Y)

                    Case 2
                        Value = HypImageData(3, A, Y)

                    Case 3
                        Value = HypImageData(5, A, Y)

                    Case 4
                        Value = HypImageData(7, A, Y)

                    ' For the colour plane each pixel counts once, at the brightest of its three
                    ' channels.
                    Case 5
                        B = 0
                        If (BlueImageData(A, Y) > B) Then B = BlueImageData(A, Y)
                        If (GreenImageData(A, Y) > B) Then B = GreenImageData(A, Y)
                        If (RedImageData(A, Y) > B) Then B = RedImageData(A, Y)
                        Value = B


                End Select


                ' Integer division by 16 picks the bin: 1000 lands in bin 62.
                N = Value \ 16
                Histogram(N) = Histogram(N) + 1
            Next
        Next

        Sum = 0

        Thresh = CLng(ImageWidth * ImageHeight) \ 10
        Background = 0
        For A = 0 To 4095
            Sum = Sum + Histogram(A)
            If Sum >= Thresh Then
                Background = A * 16
                Exit For
            End If
        Next

        Sum = 0
        SumThresh = CLng(ImageHeight) * ImageWidth - 20

        For A = 0 To 4095
            Sum = Sum + Histogram(A)

            If Sum >= SumThresh Then
                Range = A * 16 - Background
                Exit For
            End If
        Next


        ' Range is held at 256 or more, so the RNG that RedrawImage derives from it is above 1 and
        ' a flat image is stretched by less than one display step per count.
        If Range < 256 Then Range = 256

        PBackground = Background
        PRange = Range

        BackTextBox.Text = Format(Background, "#####0")
        RangeTextBox.Text = Format(Range, "######")


    End Sub

    ''' <summary>
    ''' Saves CamImage through the library, so the file holds the image object as last grabbed or
    ''' opened, not the dark-subtracted ImageData; ".SBIG" is appended to whatever name the dialog
    ''' returns.
    ''' </summary>
    Private Sub SaveSBIGFormatImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveSBIGFormatImageToolStripMenuItem.Click
        SaveFileDialog1.Title = "Specify Destination Filename"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then
            CamImage.SaveImage(SaveFileDialog1.FileName & ".SBIG", SBIGImageFormat.SBIGSBI)
        End If


    End Sub


    ''' <summary>
    ''' Hands Background and Range to AdjustContrastDialog through the shared fields and takes them
    ''' back only on OK; the image is redrawn either way from the text boxes.
    ''' </summary>
    Private Sub mnuAdjustContrast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAdjustContrast.Click
        PBackground = Background
        PRange = Range
        If (AdjustContrastDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            Background = PBackground
            Range = PRange
            BackTextBox.Text = Format(Background, "#####0")
            RangeTextBox.Text = Format(Range, "#####0")
        End If

        RedrawImage(SelectedColor)


    End Sub

    Private Sub NewLoadSBIGImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewLoadSBIGImageToolStripMenuItem.Click
        OpenFileDialog1.Title = "Specify SBIG Filename to Open"
        If OpenFileDialog1.ShowDialog <> DialogResult.Cancel Then
            LoadSBIGImage(OpenFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Opens a file through the library image and copies 486 rows of 648 pixels into ImageData.
    ''' Monochrome is forced True here, so the redraw below is always of plane 0, and loading an
    ''' SBIG file switches later saves and refreshes to monochrome.
    ''' </summary>
    Private Sub LoadSBIGImage(ByVal ImageFileName As String)
        Dim x, y As Integer

        Monochrome = True

        CamImage.OpenImage(ImageFileName)

        For y = 0 To 485
            For x = 0 To 647
                ImageData(x + 1, y + 1) = CamImage.PixelData(x + y * 648)
            Next x
        Next y
        ImageHeight = CamImage.Height
        ImageWidth = CamImage.Width


        FileIOTextBox.Text = ImageFileName

        ' ShowImage is False during ProcessSavedImages, so batch loads skip the histogram and
        ' redraw.
        If ShowImage Then

            autocontrast(0)
            LumBackground = Background
            SelectedColor = 0
            LRGBMode = False
            FitsFile = False

            If Monochrome = False Then
                RedrawImage(5)
            Else
                SelectedColor = 0
                RedrawImage(0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Plane 3 is HypImageData band 5; the red and blue menus show bands 3 and 7, and the luminance
    ''' menu shows band 1.
    ''' </summary>
    Private Sub ShowGreenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowGreenToolStripMenuItem.Click
        SelectedColor = 3
        autocontrast(SelectedColor)
        RedrawImage(3)
    End Sub

    Private Sub ShowRedToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowRedToolStripMenuItem.Click
        SelectedColor = 2
        autocontrast(SelectedColor)
        RedrawImage(2)
    End Sub

    Private Sub ShowBlueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowBlueToolStripMenuItem.Click
        SelectedColor = 4
        autocontrast(SelectedColor)
        RedrawImage(4)
    End Sub

    ''' <summary>
    ''' Colour composite from the three colour arrays, with LRGB scaling off and the histogram taken
    ''' from each pixel's brightest channel.
    ''' </summary>
    Private Sub ShowColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowColorToolStripMenuItem.Click
        LRGBMode = False
        SelectedColor = 5
        autocontrast(SelectedColor)
        RedrawImage(5)

    End Sub

    ''' <summary>
    ''' Redraws without autocontrast, so edits to the background, range and colour text boxes take
    ''' effect while the current levels are kept.
    ''' </summary>
    Private Sub btnRefreshColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefreshColor.Click
        If Monochrome = False Then
            SelectedColor = 5
            RedrawImage(5)
        Else
            RedrawImage(SelectedColor)
        End If

    End Sub

    ''' <summary>
    ''' Only clears the flag; the running loop stops at its next FocusMode test once DoEvents has
    ''' let this handler run.
    ''' </summary>
    Private Sub btnAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbort.Click
        FocusMode = False
    End Sub

    Private Sub ShowLumToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowLumToolStripMenuItem.Click
        SelectedColor = 1
        autocontrast(SelectedColor)
        RedrawImage(SelectedColor)
    End Sub

    ''' <summary>
    ''' LRGBMode changes only plane 5, so this draws the same picture as the luminance menu; the
    ''' flag then applies to later colour redraws and stacked saves.
    ''' </summary>
    Private Sub ShowSharpenedImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowSharpenedImageToolStripMenuItem.Click
        SelectedColor = 1
        autocontrast(SelectedColor)
        LRGBMode = True
        RedrawImage(SelectedColor)
    End Sub

    Private Sub ShowStackedDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowStackedDataToolStripMenuItem.Click
        SelectedColor = 12
        autocontrast(SelectedColor)
        RedrawImage(SelectedColor)
    End Sub

    ''' <summary>
    ''' Colour redraw with LRGB scaling by LumImageData, keeping the current Background and Range.
    ''' </summary>
    Private Sub ShowStackedColorDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowStackedColorDataToolStripMenuItem.Click
        LRGBMode = True
        SelectedColor = 5
        RedrawImage(5)
    End Sub

    ''' <summary>
    ''' Builds the eight band images from a numbered series that begins at the file last chosen in
    ''' OpenFileDialog1. Frame k of the series, k = 1..648, becomes column k of every band image:
    ''' after the frame is row-shifted by ShiftRate, each of its rows is averaged across each band's
    ''' column limits. The run ends on abort, after 648 frames, or when a file fails to load.
    ''' </summary>
    Private Sub ProcessSavedImages()
        Dim z, x, y, band, n, fileindex As Integer
        Dim FileNumberString, Extension As String
        Dim TimerSW As New Stopwatch

        ' The series follows the file last opened, whose name ends in three digits before its
        ' extension.
        n = InStrRev(OpenFileDialog1.FileName, ".")
        ' A name such as scan017.SBIG passes; a name with no dot, fewer than three characters
        ' before the dot, or non-digits there is refused.
        If n < 4 OrElse Not Mid(OpenFileDialog1.FileName, n - 3, 3) Like "###" Then
            MessageBox.Show("Open the first file of the series (NAME001.SBIG or NAME001.fit) first")
            Exit Sub
        End If

        Extension = "Nada"
        SelectedColor = 3

        BackTextBox.Text = Format(Background, "#####0")
        RangeTextBox.Text = Format(Range, "#####0")

        ' All band data is cleared, so columns past the last frame loaded stay 0.
        For band = 1 To 8
            For x = 1 To 648
                For y = 1 To 486
                    HypImageData(band, x, y) = 0
                Next
            Next
        Next


        btnAbort.Visible = True
        ' InProcess and ShowImage change how the two loaders behave for the rest of the run and
        ' are restored at the end.
        InProcess = True
        ShowImage = False


        AutoFileName = OpenFileDialog1.FileName
        FileNameString = AutoFileName
        ' The name ends in three digits just before the last '.'. For "scan017.fit", n = 8, the
        ' number is Mid(…, 5, 3) = "017", the base is "scan" and the extension is ".fit".
        n = InStrRev(FileNameString, ".")
        fileindex = Mid(FileNameString, n - 3, 3)
        AutoFileNumber = fileindex
        FileScanData = "Frame Thresh Sharp     DX     DY   Used?" & TWrap
        FramesSummed = 0

        y = 0
        AutoFileNumber = 0
        FocusMode = True

        ' InStrRev returns the dot position, and any non-zero value counts as True. AutoFileName
        ' becomes the name without its digits and extension: "C:\d\scan017.fit" gives "C:\d\scan"
        ' and ".fit".
        If (InStrRev(FileNameString, ".")) Then
            AutoFileName = Mid(FileNameString, 1, InStrRev(FileNameString, ".") - 4)
            Extension = Mid(FileNameString, InStrRev(FileNameString, "."))
        End If

        ' Only .fit and .FIT select the FITS loader; any other extension, .fits included, goes to
        ' the SBIG loader.
        If Extension = ".fit" Or Extension = ".FIT" Then
            FitsFile = True
        Else
            FitsFile = False
        End If

        ' The start number comes from the three digits before the dot, "017" giving 17, so the
        ' first file loaded is the one chosen.
        n = InStrRev(FileNameString, ".")
        fileindex = Mid(FileNameString, n - 3, 3)
        AutoFileNumber = fileindex
        TimerSW.Start()
        ' y counts frames and caps the run at 648, the column count of HypImageData;
        ' AutoFileNumber stays above 0 until the Catch sets it to 0.
        Do While (AutoFileNumber > 0 And FocusMode And y < 648)
            y = y + 1
            ' Pads to three digits: 7 gives "007" and 42 gives "042".
            FileNumberString = Format(AutoFileNumber, "###")
            If Len(FileNumberString) = 1 Then FileNumberString = "00" & FileNumberString
            If Len(FileNumberString) = 2 Then FileNumberString = "0" & FileNumberString
            FileNameString = AutoFileName & FileNumberString & Extension
            Try

                If FitsFile = False Then
                    LoadSBIGImage(FileNameString)
                    If InProcessError Then Throw New System.Exception("No more files found!")


                Else
                    LoadFitsImage(FileNameString)
                    If InProcessError Then Throw New System.Exception("No more files found!")

                End If

                x = y ' save the column for the array
                ' RotateImage shifts ImageData in place by the ShiftRate last set from the menu;
                ' at 0 the frame stays as loaded.
                RotateImage() ' Rotation made easier this way! Yea!

                ' For every row z and band, fileindex is reused as the running sum and n as the
                ' column count. With the default band 1 over columns 75..80, n = 6, and values
                ' summing to 6000 give 1000 in HypImageData(1, x, z).
                For z = 1 To 486
                    For band = 1 To 8
                        n = 0
                        fileindex = 0
                        For w = BandLowLimit(band) To BandHighLimit(band)
                            n = n + 1
                            fileindex = fileindex + ImageData(w, z)
                        Next

                        HypImageData(band, x, z) = fileindex / n
                    Next
                Next

                ' Every 50th frame the partial band 5 image is drawn, scaled by whatever
                ' Background and Range the text boxes hold.
                If y Mod 50 = 0 Then
                    RedrawImage(3)
                End If
                Application.DoEvents()
                txtFrameCounter.Text = Str(y)
                txtFrameCounter.Refresh()

                ' After file 999 the number is set to 0, and the increment below makes it 1, so
                ' the series carries on at 001.
                If AutoFileNumber = 999 Then AutoFileNumber = 0
            Catch ex As Exception
                ' A load failure, including the InProcessError raised above, shows its message and
                ' ends the series; the frames read so far remain in HypImageData.
                MessageBox.Show(ex.Message)
                AutoFileNumber = 0
                btnAbort.Visible = False
                Exit Do
            End Try


            AutoFileNumber = AutoFileNumber + 1
        Loop
        TimerSW.Stop()
        If (FramesSummed > 0) Then
            FrameCounter = FramesSummed
        Else
            MessageBox.Show("Spectral data has now been parsed into band image data")
        End If

        ' Shows the whole run's time in milliseconds.
        txtTime.Text = Str(TimerSW.ElapsedMilliseconds)
        txtTime.Refresh()

        SelectedColor = 3
        RedrawImage(SelectedColor)

        btnAbort.Visible = False
        InProcess = False
        InProcessError = False
        ShowImage = True
    End Sub


    Private Sub ProcessFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProcessFolderToolStripMenuItem.Click
        ProcessSavedImages()
    End Sub

    ''' <summary>
    ''' Writes the colour planes, or LumImageData in monochrome mode, as an SBIG-style file: a text
    ''' header padded to 2048 bytes, then 16-bit pixels. Most header fields are fixed text;
    ''' Background, Range, FrameCounter, date, time and year come from the current state.
    ''' </summary>
    Private Sub SaveStackedImageToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveStackedImageToolStripMenuItem.Click
        Dim ImageHeader As String, CX, CY As Integer, Red, Green, Blue, Grayscale As Single
        Dim CR As Single, CB, CG As UInt16, LumMod As Single, RCS As UInt16

        Dim MyNow As Date = Now()
        Dim Mydate As Date
        Dim MyYear As Integer = DateAndTime.Year(MyNow)

        Dim PadCount As Integer

        Mydate = TimeOfDay() ' current time of day

        Background = BackTextBox.Text
        CR = Background
        RedScaleFactor = RedTextBox.Text
        GreenScaleFactor = GreenTextBox.Text
        BlueScaleFactor = BlueTextBox.Text

        ImageHeader = "ST-i Image" & Wrap
        ImageHeader = ImageHeader & "File_version = 3" & Wrap
        ImageHeader = ImageHeader & "Data_version = 1" & Wrap
        ImageHeader = ImageHeader & "Exposure = " & Str(10) & Wrap
        ImageHeader = ImageHeader & "Focal_length = 1000.00" & Wrap
        ImageHeader = ImageHeader & "Aperture = 1000.000" & Wrap
        ImageHeader = ImageHeader & "Response_factor = 3000.000" & Wrap
        ImageHeader = ImageHeader & "Note = Stacked Data" & Wrap
        ImageHeader = ImageHeader & "Background = " & Str(Background) & Wrap
        ImageHeader = ImageHeader & "Range = " & Str(Range) & Wrap
        If Monochrome = False Then
            ImageHeader = ImageHeader & "Height = 972" & Wrap
            ImageHeader = ImageHeader & "Width = 1296" & Wrap
        Else
            ImageHeader = ImageHeader & "Height = 486" & Wrap
            ImageHeader = ImageHeader & "Width = 648" & Wrap
        End If

        ImageHeader = ImageHeader & "Date = " & MyNow.ToString("MM/dd/yyyy") & Wrap
        ImageHeader = ImageHeader & "Time = " & Mydate.ToString("HH.mm.ss") & Wrap
        ImageHeader = ImageHeader & "Exposure_state = 228" & Wrap
        ImageHeader = ImageHeader & "Temperature = 10.00" & Wrap
        ImageHeader = ImageHeader & "Number_exposures = " & Str(FrameCounter) & Wrap
        ImageHeader = ImageHeader & "Each_exposure = 10" & Wrap
        ImageHeader = ImageHeader & "History = No History" & Wrap
        ImageHeader = ImageHeader & "Observer = ST-i Color Software" & Wrap
        ImageHeader = ImageHeader & "X_pixel_size = 0.0074" & Wrap
        ImageHeader = ImageHeader & "Y_pixel_size = 0.0074" & Wrap
        ImageHeader = ImageHeader & "Pedestal = 0" & Wrap
        ImageHeader = ImageHeader & "E_gain = 0.8" & Wrap
        ImageHeader = ImageHeader & "User_1 = ST-i Color Ver 1.0" & Wrap
        If Monochrome = False Then
            ImageHeader = ImageHeader & "User_2 = SBIG ST-i Color CCD Camera" & Wrap
        Else
            ImageHeader = ImageHeader & "User_2 = SBIG ST-i CCD Camera" & Wrap
        End If

        ImageHeader = ImageHeader & "User_3 = -" & Wrap
        ImageHeader = ImageHeader & "User_4 = Y2KYear = " & Str(MyYear) & Wrap
        ImageHeader = ImageHeader & "Filter = None" & Wrap
        ImageHeader = ImageHeader & "Readout_mode = 1" & Wrap
        ImageHeader = ImageHeader & "Track_time = 0" & Wrap
        ImageHeader = ImageHeader & "Sat_level = 65535" & Wrap
        ImageHeader = ImageHeader & "End" & Wrap

        ' The header ends with "End", character 26 and spaces up to 2048 characters; a longer
        ' header gets no padding, and only its first 2048 characters are written.
        ImageHeader = ImageHeader + ChrW(26)
        PadCount = Len(ImageHeader)
        PadCount = 2048 - PadCount
        For x = 1 To PadCount
            ImageHeader = ImageHeader & " "
        Next

        Dim FileName As String, BW As BinaryWriter
        ' Create the new, empty data file.

        SaveFileDialog1.Title = "Specify New File Name"
        SaveFileDialog1.Filter = "SBIG Files (*.SBIG)|*.SBIG"

        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then
            FileName = SaveFileDialog1.FileName
        Else
            FileName = ""
        End If

        If FileName <> "" Then
            BW = New BinaryWriter(File.Open(FileName, FileMode.Create))
            Try


                ' Write Data to the File
                For PadCount = 1 To 2048
                    ' Each header character becomes one byte, its Asc code.
                    BW.Write(CByte(Asc(Mid$(ImageHeader, PadCount, 1))))
                Next

                ' Colour output doubles each axis: CX = (x + 2) \ 2 maps output columns 0 and 1 to
                ' source column 1, 2 and 3 to column 2, up to 1295 to 648, and rows map the same
                ' way. BinaryWriter writes each UInt16 low byte first.
                If Monochrome = False Then
                    For y = 0 To 971
                        CY = (y + 2) \ 2
                        For x = 0 To 1295
                            CX = (x + 2) \ 2
                                Red = (RedImageData(CX, CY) - CR) * RedScaleFactor
                                Green = (GreenImageData(CX, CY) - CR) * GreenScaleFactor
                                Blue = (BlueImageData(CX, CY) - CR) * BlueScaleFactor
                                Grayscale = (Red + Green + Blue) / 3
                                If LRGBMode = False Then
                                    LumMod = 1.0
                                Else
                                    If Grayscale > 4 Then
                                        ' LumMod sets the channel mean to the luminance as
                                        ' RedrawImage does, here on raw counts above CR with no
                                        ' 255 scaling.
                                        LumMod = (LumImageData(CX, CY) - CR) / Grayscale
                                    Else
                                        LumMod = 1.0
                                    End If

                                End If

                                ' An offset of 100 is added back before the clamps; red is limited
                                ' to 0..65535 and green and blue to 1..65534 ahead of the UInt16
                                ' conversions.
                                Red = Red * LumMod + 100.0
                                Green = Green * LumMod + 100.0
                                Blue = Blue * LumMod + 100.0

                                If Red < 0 Then Red = 0
                                If Red > 65535 Then Red = 65535
                                RCS = CUShort(Red)
                                If Green < 1 Then Green = 1
                                If Green > 65534 Then Green = 65534
                                CG = CUShort(Green)
                                If Blue < 1 Then Blue = 1
                                If Blue > 65534 Then Blue = 65534
                                CB = CUShort(Blue)



                            ' Each 2 by 2 output cell gets one red, two green and one blue value:
                            ' odd column with odd row takes red, even column with even row takes
                            ' blue, and the mixed cases take green. Only that one channel of the
                            ' source pixel is written.
                            If x Mod 2 = 1 Then
                                If y Mod 2 = 1 Then
                                    BW.Write(RCS)
                                Else
                                    BW.Write(CG)
                                End If

                            Else
                                If y Mod 2 = 1 Then
                                    BW.Write(CG)
                                Else
                                    BW.Write(CB)
                                End If
                            End If
                        Next
                    Next
                Else
                    For y = 0 To 485
                        For x = 0 To 647
                            ' Monochrome output writes LumImageData at the sensor size, row by
                            ' row.
                            BW.Write(CUShort(LumImageData(x + 1, y + 1)))
                        Next
                    Next
                End If
                BW.Close()
            Finally
                ' Close the file
                If Not BW Is Nothing Then

                    BW.Dispose()
                End If
            End Try
        End If
        ' The status line is set even after Cancel, when FileName is empty.
        OutputText.Text = FileName & " saved"
    End Sub

    Private Sub ShowSharpnessDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowSharpnessDataToolStripMenuItem.Click
        OutputText.Text = FileScanData
        OutputText.Refresh()
    End Sub

    ''' <summary>
    ''' Saves the bitmap PicData currently shows as a PNG, whatever plane was last drawn.
    ''' </summary>
    Private Sub SaveColorImageAsBitmapToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveColorImageAsBitmapToolStripMenuItem.Click
        Dim FileName As String
        SaveFileDialog1.Title = "Specify New File Name"


        SaveFileDialog1.Filter = "PNG Files (*.png)|*.png"
        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then
            FileName = SaveFileDialog1.FileName
        Else
            FileName = ""
        End If
        If FileName <> "" Then
            PicData.Image.Save(FileName, ImageFormat.Png)
        End If
        OutputText.Text = FileName & " saved"
    End Sub

    ''' <summary>
    ''' Toggles the flat. Turning it on copies ImageData into FlatImageData, each value below 200
    ''' being replaced by FlatImageData(x, y), the entry one row up and one column left, which this
    ''' pass has already set except on the first row and column. Turning it off only clears the flag
    ''' and leaves the copy.
    ''' </summary>
    Private Sub UseImageAsFlatToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UseImageAsFlatToolStripMenuItem.Click
        Dim y, x As Integer
        If FlatLoaded = False Then
            FlatLoaded = True
            btnFlatLoaded.Visible = True
            UseImageAsFlatToolStripMenuItem.BackColor = Color.Lime
            For y = 0 To 485
                For x = 0 To 647
                    FlatImageData(x + 1, y + 1) = ImageData(x + 1, y + 1)
                    If FlatImageData(x + 1, y + 1) < 200 Then FlatImageData(x + 1, y + 1) = FlatImageData(x, y)
                Next
            Next

            ElleDorColorMathRoutines.AverageImage(RedImageData, RAverage)
            ElleDorColorMathRoutines.AverageImage(GreenImageData, GAverage)
            ElleDorColorMathRoutines.AverageImage(BlueImageData, BAverage)
        Else
            FlatLoaded = False
            btnFlatLoaded.Visible = False
            UseImageAsFlatToolStripMenuItem.BackColor = Color.WhiteSmoke

        End If
    End Sub

    ''' <summary>
    ''' Captures a numbered series of dark-subtracted frames and saves each as NAME001.SBIG,
    ''' NAME002.SBIG and so on, the naming ProcessSavedImages reads back. The count is clamped to
    ''' 1..999, each frame is autocontrasted and drawn as it arrives, and btnAbort stops the series
    ''' after the current frame.
    ''' </summary>
    Private Sub CaptureToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CaptureToolStripMenuItem.Click
        Dim TotalNumberofExposure As Integer
        Dim FileNumberString, InputString, FileName As String, TimerSW As Stopwatch
        Dim x As Long, y As Long, ExposureString As String


        InputString = ""
        FileName = ""
        If CameraConnected = False Then
            MessageBox.Show("No camera connected!")
            Exit Sub
        End If
        ExposureString = InputBox("Enter Exposure Time in seconds", "Exposure Time", Format(ExposureTime, "###0.00000"))
        If ExposureString = "" Then Exit Sub

        If IsNumeric(ExposureString) Then
            SBIGcam.ExposureTime = CSng(ExposureString)
            ExposureTime = CSng(ExposureString)
            InputString = InputBox("Enter number of exposures to capture", "Number of Exposures (< 1000)", Format(InputString, "###"))
            If InputString = "" Then Exit Sub
            If IsNumeric(InputString) Then
                ' The Single is rounded on assignment to Integer, halves going to even, so 2.5
                ' gives 2 and 3.5 gives 4.
                TotalNumberofExposure = CSng(InputString)
                If TotalNumberofExposure > 999 Then TotalNumberofExposure = 999
                If TotalNumberofExposure < 1 Then TotalNumberofExposure = 1

                SaveFileDialog1.Title = "Specify Destination Filename"
                SaveFileDialog1.OverwritePrompt = True

                If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then
                    FileName = SaveFileDialog1.FileName
                End If
                ' The name is cut at the last '.', so "C:\data\scan.SBIG" becomes "C:\data\scan"
                ' and frames are saved as scan001.SBIG, scan002.SBIG and so on. On Cancel FileName
                ' stays empty, and the names become "001.SBIG" and so on in the current directory.
                Dim n As Integer = InStrRev(FileName, ".")
                If n > 0 Then FileName = Mid(FileName, 1, n - 1)

                TimerSW = New Stopwatch
                FrameCounter = 1

                SBIGcam.ExposureTime = ExposureTime
                OutputText.Text = "Taking Dark Frame"
                OutputText.Refresh()
                btnAbort.Visible = True
                FocusMode = True
                SBIGcam.FastReadout = False
                SBIGcam.ReadoutMode = ReadoutModes.RM_1x1
                ' One dark frame is taken before the series and reused for every exposure.
                SBIGcam.GrabImage(CamImage, SBIGDarkFrame.DoDarkFrame)
                ImageHeight = CamImage.Height
                ImageWidth = CamImage.Width
                For y = 0 To ImageHeight - 1
                    For x = 0 To 647
                        DarkImageData(x + 1, y + 1) = CamImage.PixelData(x + y * 648)
                    Next x
                Next y

                TimerSW.Start()
                FrameCounter = 1
                ' FrameCounter runs 1..TotalNumberofExposure and doubles as the file number.
                Do While (FocusMode And FrameCounter < TotalNumberofExposure + 1)
                    AutoFileNumber = FrameCounter
                    FileNumberString = Format(AutoFileNumber, "###")
                    If Len(FileNumberString) = 1 Then FileNumberString = "00" & FileNumberString
                    If Len(FileNumberString) = 2 Then FileNumberString = "0" & FileNumberString

                    FileNameString = FileName & FileNumberString

                    SBIGcam.GrabImage(CamImage, SBIGDarkFrame.NoDarkFrame)

                    For y = 0 To ImageHeight - 1
                        For x = 0 To 647
                            If (100 + CamImage.PixelData(x + y * 648)) > DarkImageData(x + 1, y + 1) Then
                                ImageData(x + 1, y + 1) = CamImage.PixelData(x + y * 648) + 100 - DarkImageData(x + 1, y + 1)
                            Else
                                ImageData(x + 1, y + 1) = 0
                            End If
                        Next x
                    Next y
                    Application.DoEvents()
                    SelectedColor = 0

                    ' Each captured frame gets its own histogram contrast before it is drawn.
                    autocontrast(0)


                    RedrawImage(0)

                    ' The file is written from CamImage as the library holds it after the grab,
                    ' not from the dark-subtracted ImageData on screen.
                    CamImage.SaveImage(FileNameString & ".SBIG", SBIGImageFormat.SBIGSBI)

                    OutputText.Text = FileNameString & ".SBIG saved"
                    OutputText.Refresh()
                    FrameCounter = FrameCounter + 1
                Loop
                TimerSW.Stop()
                btnAbort.Visible = False
                OutputText.Text = "Capture Mode Ended"
                OutputText.Refresh()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Toggles Monochrome; btnMonochrome is visible and the menu item lime exactly while it is
    ''' True.
    ''' </summary>
    Private Sub MonochromeImagesToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MonochromeImagesToolStripMenuItem.Click
        If Monochrome = False Then
            Monochrome = True
            btnMonochrome.Visible = True
            MonochromeImagesToolStripMenuItem.BackColor = Color.Lime
        Else
            Monochrome = False
            btnMonochrome.Visible = False
            MonochromeImagesToolStripMenuItem.BackColor = Color.WhiteSmoke

        End If
    End Sub

    ''' <summary>
    ''' Track bar values are hundredths, so 110 gives a factor of 1.10; the text box is updated too,
    ''' and RedrawImage takes the factor from there.
    ''' </summary>
    Private Sub GreenTrackBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GreenTrackBar.ValueChanged
        GreenScaleFactor = GreenTrackBar.Value / 100.0
        GreenTextBox.Text = Format(GreenScaleFactor, "#0.00")
    End Sub

    Private Sub BlueTrackBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BlueTrackBar.ValueChanged
        BlueScaleFactor = BlueTrackBar.Value / 100.0
        BlueTextBox.Text = Format(BlueScaleFactor, "#0.00")
    End Sub

    Private Sub RedTrackBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedTrackBar.ValueChanged
        RedScaleFactor = RedTrackBar.Value / 100.0
        RedTextBox.Text = Format(RedScaleFactor, "#0.00")
    End Sub

    ''' <summary>
    ''' Shears the current image: the pixel at column x, row y takes its value from row y -
    ''' CInt(ShiftRate * x / 648), so the shift grows from 0 at the left edge to ShiftRate at the
    ''' right. With -4, the right edge takes row y + 4, moving content up four rows; source rows
    ''' outside 1..486 give 100.
    ''' </summary>
    Private Sub SmallSpectralRotationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SmallSpectralRotationToolStripMenuItem.Click


        Dim x, y, yNew As Long
        Dim StringInput As String


        StringInput = InputBox("Enter Shift at Right Edge (minus shifts pixels up)", "Spectral Shift", "0.0")
        ' Cancel, non-numeric input and a refused shift leave ShiftRate as it was.
        If Not IsNumeric(StringInput) Then Exit Sub
        If Math.Abs(CSng(StringInput)) > 10 Then
            MsgBox("Shift rate must be no greater than +/- 10!")
            Exit Sub
        End If
        ' ShiftRate is kept for RotateImage, which applies the same shear to every frame of
        ' ProcessSavedImages.
        ShiftRate = CSng(StringInput)

        For y = 1 To 486
            For x = 1 To 648
                yNew = y - CInt(ShiftRate * (x / 648))
                If yNew > 0 And yNew < 487 Then
                    NewImageData(x, y) = ImageData(x, yNew)
                Else
                    NewImageData(x, y) = 100
                End If
            Next
        Next
        ' The copy back waits for the whole pass, because the shift reads rows other than the one
        ' it writes.
        For y = 1 To 486
            For x = 1 To 648
                ImageData(x, y) = NewImageData(x, y)
            Next
        Next

        RedrawImage(0)

    End Sub

    Private Sub RotateImage() ' Used by Process Saved Images for hyperspectral images
        Dim x, y, yNew As Long


        For y = 1 To 486
            For x = 1 To 648
                ' CInt rounds halves to even. With ShiftRate 3 at x = 324, CInt(1.5) = 2, so yNew
                ' = y - 2; at x = 648, yNew = y - 3.
                yNew = y - CInt(ShiftRate * (x / 648))
                ' Same bounds rule as the menu shear: a source row outside 1..486 yields 100.
                If yNew > 0 And yNew < 487 Then
                    NewImageData(x, y) = ImageData(x, yNew)
                Else
                    NewImageData(x, y) = 100
                End If
            Next
        Next
        For y = 1 To 486
            For x = 1 To 648
                ImageData(x, y) = NewImageData(x, y)
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes the eight band images, naming them after the chosen name plus 001..008 and .SBIG:
    ''' "C:\d\cube.SBIG" gives C:\d\cube001.SBIG through C:\d\cube008.SBIG.
    ''' </summary>
    Private Sub SaveHyperSpectralComponentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveHyperSpectralComponentsToolStripMenuItem.Click
        Dim t As Integer, n As Integer

        SaveFileDialog1.Title = "Specify New File Name without extension"
        SaveFileDialog1.Filter = "SBIG Files (*.SBIG)|*.SBIG"

        SaveFileDialog1.OverwritePrompt = True
        If SaveFileDialog1.ShowDialog <> DialogResult.Cancel Then
            SnapShotFileName = SaveFileDialog1.FileName
            n = InStrRev(SnapShotFileName, ".")
            ' Everything from the last '.' onward is dropped.
            If n > 0 Then SnapShotFileName = Mid(SnapShotFileName, 1, n - 1)
        Else
            SnapShotFileName = ""
        End If

        If SnapShotFileName <> "" Then
            For t = 1 To 8
                SaveSnapShots(t)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Writes band Snapshot of HypImageData as a 648 by 486 SBIG-style file with the same 2048-byte
    ''' header layout as the stacked save; the header records the band number and the current
    ''' Background, Range and FrameCounter.
    ''' </summary>
    Private Sub SaveSnapShots(ByRef Snapshot As Integer)
        Dim ImageHeader As String

        Dim MyNow As Date = Now()
        Dim Mydate As Date
        Dim MyYear As Integer = DateAndTime.Year(MyNow)

        Dim PadCount, x, y As Integer

        Mydate = TimeOfDay() ' current time of day

        Background = BackTextBox.Text
        RedScaleFactor = RedTextBox.Text
        GreenScaleFactor = GreenTextBox.Text
        BlueScaleFactor = BlueTextBox.Text

        ImageHeader = "ST-i Image" & Wrap
        ImageHeader = ImageHeader & "File_version = 3" & Wrap
        ImageHeader = ImageHeader & "Data_version = 1" & Wrap
        ImageHeader = ImageHeader & "Exposure = " & Str(10) & Wrap
        ImageHeader = ImageHeader & "Focal_length = 1000.00" & Wrap
        ImageHeader = ImageHeader & "Aperture = 1000.000" & Wrap
        ImageHeader = ImageHeader & "Response_factor = 3000.000" & Wrap
        ImageHeader = ImageHeader & "Note = Snapshot # " & Str(Snapshot) & Wrap
        ImageHeader = ImageHeader & "Background = " & Str(Background) & Wrap
        ImageHeader = ImageHeader & "Range = " & Str(Range) & Wrap

        ImageHeader = ImageHeader & "Height = 486" & Wrap
        ImageHeader = ImageHeader & "Width = 648" & Wrap


        ImageHeader = ImageHeader & "Date = " & MyNow.ToString("MM/dd/yyyy") & Wrap
        ImageHeader = ImageHeader & "Time = " & Mydate.ToString("HH.mm.ss") & Wrap
        ImageHeader = ImageHeader & "Exposure_state = 228" & Wrap
        ImageHeader = ImageHeader & "Temperature = 10.00" & Wrap
        ImageHeader = ImageHeader & "Number_exposures = " & Str(FrameCounter) & Wrap
        ImageHeader = ImageHeader & "Each_exposure = 10" & Wrap
        ImageHeader = ImageHeader & "History = No History" & Wrap
        ImageHeader = ImageHeader & "Observer = ST-i Color Software" & Wrap
        ImageHeader = ImageHeader & "X_pixel_size = 0.0074" & Wrap
        ImageHeader = ImageHeader & "Y_pixel_size = 0.0074" & Wrap
        ImageHeader = ImageHeader & "Pedestal = 0" & Wrap
        ImageHeader = ImageHeader & "E_gain = 0.8" & Wrap
        ImageHeader = ImageHeader & "User_1 = ST-i Color Ver 1.0" & Wrap

        ImageHeader = ImageHeader & "User_2 = SBIG ST-i CCD Camera" & Wrap


        ImageHeader = ImageHeader & "User_3 = -" & Wrap
        ImageHeader = ImageHeader & "User_4 = Y2KYear = " & Str(MyYear) & Wrap
        ImageHeader = ImageHeader & "Filter = None" & Wrap
        ImageHeader = ImageHeader & "Readout_mode = 1" & Wrap
        ImageHeader = ImageHeader & "Track_time = 0" & Wrap
        ImageHeader = ImageHeader & "Sat_level = 65535" & Wrap
        ImageHeader = ImageHeader & "End" & Wrap

        ImageHeader = ImageHeader + ChrW(26)
        PadCount = Len(ImageHeader)
        PadCount = 2048 - PadCount
        For x = 1 To PadCount
            ImageHeader = ImageHeader & " "
        Next




        Dim FileName As String, BW As BinaryWriter, TString As String
        ' Create the new, empty data file.

        TString = Format(Snapshot, "###")

        If Len(TString) = 1 Then TString = "00" & TString
        If Len(TString) = 2 Then TString = "0" & TString

        FileName = SnapShotFileName & TString & ".SBIG"

        BW = New BinaryWriter(File.Open(FileName, FileMode.Create))
        Try


            ' Write Data to the File
            For PadCount = 1 To 2048
                BW.Write(CByte(Asc(Mid$(ImageHeader, PadCount, 1))))
            Next


            For y = 0 To 485
                For x = 0 To 647
                    ' Values are written row by row as UInt16, low byte first; CUShort throws on a
                    ' value above 65535.
                    BW.Write(CUShort(HypImageData(Snapshot, x + 1, y + 1)))
                Next
            Next

            BW.Close()
        Finally
            ' Close the file
            If Not BW Is Nothing Then

                BW.Dispose()
            End If
        End Try

        FileIOTextBox.Text = FileName & " saved"
    End Sub

    ''' <summary>
    ''' Always writes BandLimitData.txt in the current directory; no dialog is shown. The file holds
    ''' the eight low limits, then the eight high limits, one per line.
    ''' </summary>
    Private Sub SaveBandLimitData()
        Dim BandLimitFile As System.IO.StreamWriter, FileName As String, i As Integer

        SaveFileDialog1.Title = "Specify Binned Text File Name"
        SaveFileDialog1.Filter = "Text Files (*.txt)|*.txt"

        SaveFileDialog1.OverwritePrompt = True
        FileName = "BandLimitData.txt"
        If FileName <> "" Then
            BandLimitFile = New System.IO.StreamWriter(FileName)
            For i = 1 To 8
                BandLimitFile.WriteLine(Format(BandLowLimit(i), "####0"))
            Next
            For i = 1 To 8
                BandLimitFile.WriteLine(Format(BandHighLimit(i), "####0"))
            Next
            BandLimitFile.Close()
        End If
        FileIOTextBox.Text = FileName & " saved"
    End Sub

    ''' <summary>
    ''' Reads the sixteen lines in the order SaveBandLimitData writes them; without the file, the
    ''' defaults from MainForm_Load are restored.
    ''' </summary>
    Private Sub LoadBandLimitData()
        Dim BandLimitFile As System.IO.StreamReader, FileName As String, i As Integer

        FileName = "BandLimitData.txt"
        If System.IO.File.Exists(FileName) Then
            BandLimitFile = New System.IO.StreamReader(FileName)
            For i = 1 To 8
                BandLowLimit(i) = CInt(BandLimitFile.ReadLine())
            Next
            For i = 1 To 8
                BandHighLimit(i) = CInt(BandLimitFile.ReadLine())
            Next

            BandLimitFile.Close()
        Else
            For i = 1 To 8
                BandLowLimit(i) = i * 75
            Next
            For i = 1 To 8
                BandHighLimit(i) = i * 75 + 5
            Next
        End If
    End Sub

    Private Sub SetBandsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetBandsToolStripMenuItem.Click
        Dim i As Integer
        ' Limits are reloaded from the file before SliderDialog opens, replacing any set in memory
        ' since the last save.
        LoadBandLimitData()
        If (SliderDialog.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
            For i = 1 To 8
                ' The checks only warn, and the limits are saved whatever they hold;
                ' ProcessSavedImages uses them as ImageData column indexes, which run 1..648.
                If BandHighLimit(i) < BandLowLimit(i) Then MsgBox("High Limits must be equal to or greater than Low Limits")
                If BandHighLimit(i) < 1 Then MsgBox("Values must be greater than 0")
                If BandLowLimit(i) < 1 Then MsgBox("Values must be greater than 0")
                If BandHighLimit(i) > 648 Then MsgBox("Values must be less than 649")
                If BandLowLimit(i) > 648 Then MsgBox("Values must be less than 649")
            Next
            SaveBandLimitData()
        End If

    End Sub

    ''' <summary>
    ''' Index 0 is unused, and bands are 1..8; Public Shared, so they can be read and set without a
    ''' MainForm instance.
    ''' </summary>
    Public Shared BandLowLimit(8) As UInt32, BandHighLimit(8) As UInt32

End Class
