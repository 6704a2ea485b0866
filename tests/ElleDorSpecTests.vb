Imports Aplegen.CameraLib
Imports ElleDorSpec

''' <summary>
''' Each test here starts the program from a new empty folder, so no CropData.txt exists at first
''' and the shared crop settings take their defaults; writing the file and starting again shows they
''' are then read from it.
''' </summary>
Public Class ElleDorSpecStartTests
    <Fact>
    Public Sub StartReadsCropDataOrUsesTheDefaults()
        NewFolder()
        Start(Of ElleDorMainForm)(Sub(Main) Assert.Equal("ST-i Spectroscopy Program Version 1.0", Main.Text))
        ' Defaults: star crop rows 55 to 65, background crop 0 to 0, reference pixel 349 and scale
        ' 1.0.
        Assert.Equal({55UI, 65UI, 0UI, 0UI}, {ElleDorMainForm.PSlider1, ElleDorMainForm.PSlider2, ElleDorMainForm.PSlider3, ElleDorMainForm.PSlider4})
        Assert.Equal({349.0, 1.0}, {ElleDorMainForm.PSlider5, ElleDorMainForm.PSlider6})
        ' The six lines are PSlider1 to PSlider6 in order; the fifth and sixth carry four
        ' decimals, the form the crop dialog saves.
        File.WriteAllLines("CropData.txt", {"40", "50", "10", "20", "300.5000", "1.0500"})
        ' The calibration read is the one the wavelength readout uses: pixel 349 lies 48.5 × 1.05
        ' scaled pixels right of the mercury line (5769.1 Å unscaled).
        Start(Of ElleDorMainForm)(Sub(Main) Assert.EndsWith("Wavelength (A) = 5786.5", Hover(Main, "PicData", 349, 30, "PixelData")))
        Assert.Equal({40UI, 50UI, 10UI, 20UI}, {ElleDorMainForm.PSlider1, ElleDorMainForm.PSlider2, ElleDorMainForm.PSlider3, ElleDorMainForm.PSlider4})
        ' PSlider6 is compared after rounding to the four places the file holds.
        Assert.Equal({300.5, 1.05}, {ElleDorMainForm.PSlider5, Math.Round(ElleDorMainForm.PSlider6, 4)})
    End Sub
End Class

''' <summary>
''' xUnit builds a new instance for each test, so every test gets its own folder and main window
''' from these initializers, and Dispose undoes both.
''' </summary>
Public Class ElleDorSpecTests
    Implements IDisposable
    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Window As ElleDorMainForm = Open(Of ElleDorMainForm)()
    ''' <summary>
    ''' The colour the crop lines are drawn in.
    ''' </summary>
    Private Shared ReadOnly Green As Color = Color.FromArgb(0, 255, 0)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Clearing SBIG_CAMERA_SCENE makes Camera.OpenDriver throw in the next test until Link
        ' sets it again.
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Nothing)
        Close(Window)
    End Sub

    ''' <summary>
    ''' A 648 × 121 frame with Background 100 and Range 2550 in its header.
    ''' </summary>
    Private Function Sbig(ByVal Name As String, ByVal Value As Func(Of Integer, Integer, Integer)) As String
        Return Ui.Sbig(Name, 121, Value, 100, 2550)
    End Function

    ''' <summary>
    ''' Rows 55-65 (1-based) hold a spectrum of 10 counts per column above the 100 pedestal; the
    ''' rest reads 100.
    ''' </summary>
    Private Function Spectrum(ByVal Column As Integer, ByVal Row As Integer) As Integer
        ' Column is a 0-based index, so picture column 349 is index 348 and reads 100 + 3480 =
        ' 3580 inside the band.
        Return If(Row >= 54 AndAlso Row <= 64, 100 + 10 * Column, 100)
    End Function

    Private Function ReadOut(ByVal X As Integer, ByVal Y As Integer) As String
        ' Readout coordinates count from 1: (349, 60) is element 348 + 59 × 648, the element the
        ' save test reads back.
        Return Hover(Window, "PicData", X, Y, "PixelData")
    End Function

    Private Sub LoadSpectrum()
        ' Sbig writes star.SBIG and returns its path, which is typed into the dialog the menu item
        ' opens.
        Click(Window, "File I/O > Load SBIG Format Image", Enter(Sbig("star.SBIG", AddressOf Spectrum)))
    End Sub

    <Fact>
    Public Sub LoadSbigFormatImageShowsPictureCropLinesGraphBinsAndStrip()
        LoadSpectrum()
        ' Picture: (pixel - 100) / (2550 / 255), with the star crop rows 55 and 65 in green.
        Assert.Equal(Grey(199), Pixel(Window, "PicData", 200, 60))
        ' Rows 55 and 65 are PSlider1 and PSlider2; both lie inside the spectrum rows, so green
        ' replaces the 199 grey there.
        Assert.Equal(Green, Pixel(Window, "PicData", 200, 55))
        ' On the graph, 3230 / 6470 × 250 = 124.8, which gives the 125 rows that the next check
        ' counts.
        Assert.Equal(Green, Pixel(Window, "PicData", 200, 65))
        ' Graph: column 324 nets 3230 of the largest 6470, drawn 125 of 250 up from y = 255.
        Assert.Equal(Color.FromArgb(255, 0, 0), Pixel(Window, "GraphData", 324, 130))
        ' Bins: 100 Å steps from 4000 Å, the first three before the spectrum starts at 4327 Å.
        Dim Bins() As String = Find(Window, "OutputText").Text.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        ' RemoveEmptyEntries drops the blank entry a trailing line break would leave; the labels
        ' step 100 Å, so the fourth bin is 4300.
        Assert.Equal({"4000" & vbTab & "0.00", "4100" & vbTab & "0.00", "4200" & vbTab & "0.00", "4300" & vbTab & "617.49"}, Bins.Take(4))
        ' Strip: 5000 Å (columns 40-43) is one quarter along blue to green, so green and blue.
        Dim Strip As Color = Pixel(Window, "ColoredData", 41, 60)
        ' The colour is passed as the failure message, so a mismatch shows all three channels.
        Assert.True(Strip.R = 0 AndAlso Strip.G > 0 AndAlso Strip.B > 0, Strip.ToString())
        ' A blank frame has no spectrum to scale: the trace lies flat on the lower guide line.
        Click(Window, "File I/O > Load SBIG Format Image", Enter(Sbig("blank.SBIG", Function(Column, Row) 100)))
        ' Every pixel equals the 100 Background, so (100 - 100) / 10 = 0 and the picture is black.
        Assert.Equal(Grey(0), Pixel(Window, "PicData", 200, 60))
        ' Row 130 is where column 324 of the spectrum was drawn; the flat trace no longer reaches
        ' it.
        Assert.NotEqual(Color.FromArgb(255, 0, 0), Pixel(Window, "GraphData", 324, 130))
    End Sub

    <Fact>
    Public Sub MouseReadoutsGivePixelSliceWavelengthAndBin()
        LoadSpectrum()
        ' 3580 is 100 + 10 × 348, the slice value is 100 less, and 5460.0 Å is the wavelength at
        ' the default reference pixel 349.
        Assert.Equal(" 349,  60=  3580       Slice Value =  3480   Wavelength (A) = 5460.0", ReadOut(349, 60))
        Assert.StartsWith("   Wavelength (A) =  5000: Binned Interval Counts = 64139.5", Hover(Window, "ColoredData", 41, 60, "PixelData"))
        ' If each bin takes four strip columns, as 5000 Å does (40 to 43), the 71 bins end at
        ' column 283, and 290 lies past them, so the readout is empty.
        Assert.Equal("", Hover(Window, "ColoredData", 290, 60, "PixelData"))
    End Sub

    <Fact>
    Public Sub SaveSbigFormatImageWritesAFileThatLoadsAgain()
        LoadSpectrum()
        ' The name is typed without an extension; the file read back below is copy.SBIG.
        Click(Window, "File I/O > Save SBIG Format Image", Enter(Path.Combine(Folder, "copy")))
        Dim Image As New SBIGImage
        Image.OpenImage(Path.Combine(Folder, "copy.SBIG"))
        ' Height, Width, Background and Range all survive the trip through SaveImage and
        ' OpenImage.
        Assert.Equal({121, 648, 100, 2550}, {Image.Height, Image.Width, CInt(Image.Background), CInt(Image.Range)})
        ' Element 348 + 59 × 648 is readout (349, 60), which showed 3580.
        Assert.Equal(3580, CInt(Image.PixelData(348 + 59 * 648)))
    End Sub

    <Fact>
    Public Sub LoadFitsImageReadsTheFixedFileAndWritesItsHeader()
        ' The FITS path is fixed, so no file name is typed; while the file is absent the only
        ' result is this message.
        Click(Window, "File I/O > Load Fits Image", Says("C:\Images12\VBTest\Sample.fit was not found"))
        ' A header of 36 cards fills its block exactly, and the pixels follow it with no padding.
        Fits("C:\Images12\VBTest\Sample.fit", 640, 480, Function(Column, Row) Column Mod 256, 30)
        Click(Window, "File I/O > Load Fits Image")
        ' Picture column 200 holds file column 199, drawn with Background 0 and Range 256 taken
        ' from the frame: 199 / (256 / 255) = 198.2.
        Assert.StartsWith(" 200,  60=  199", ReadOut(200, 60))
        Assert.Equal(Grey(198), Pixel(Window, "PicData", 200, 60))
        ' FitsHeader.txt lists each header card after its 1-based number, so SIMPLE is card 1 and
        ' END is card 36.
        Assert.StartsWith(" 1: SIMPLE  = T", File.ReadAllText("C:\Images12\VBTest\FitsHeader.txt"))
        Assert.Contains(" 36: END", File.ReadAllText("C:\Images12\VBTest\FitsHeader.txt"))
    End Sub

    <Fact>
    Public Sub ShowCropDialogShowsTheSettingsAndSavesTheNewOnes()
        LoadSpectrum()
        Click(Window, "Tools > Show Crop Dialog", Sub(Dialog)
                                                        ' The boxes show each value after a leading space,
                                                        ' as " 55" and " 349".
                                                        Assert.Equal(" 55", Find(Dialog, "txtSlider1").Text)
                                                        Assert.Equal(" 349", Find(Dialog, "txtSlider5").Text)
                                                        ' Only five boxes are typed; txtSlider6 keeps its
                                                        ' 1.0.
                                                        Fill("Done", "txtSlider1", "50", "txtSlider2", "70", "txtSlider3", "10", "txtSlider4", "20", "txtSlider5", "300.5")(Dialog)
                                                    End Sub)
        ' CropData.txt holds the six settings in order, the last two with four decimals.
        Assert.Equal({"50", "70", "10", "20", "300.5000", "1.0000"}, File.ReadAllLines("CropData.txt"))
    End Sub

    <Fact>
    Public Sub ShowCropDialogWarnsOfBandsWithoutHeightAndKeepsTheSettings()
        LoadSpectrum()
        ' A top of 60 over a bottom of 50 fails the star crop check.
        Click(Window, "Tools > Show Crop Dialog", Fill("Done", "txtSlider1", "60", "txtSlider2", "50", "txtSlider5", "300"),
              Says("Bottom of star crop region must be greater value than top!"))
        ' Equal top and bottom also fail: the bottom must be strictly greater.
        Click(Window, "Tools > Show Crop Dialog", Fill("Done", "txtSlider3", "20", "txtSlider4", "20"),
              Says("Bottom of background crop region must be greater value than top!"))
        ' The settings from before the dialog are kept, saved and used.
        Assert.Equal({"55", "65", "0", "0", "349.0000"}, File.ReadAllLines("CropData.txt").Take(5))
        ' The readout still uses the kept settings.
        Assert.Equal(" 349,  60=  3580       Slice Value =  3480   Wavelength (A) = 5460.0", ReadOut(349, 60))
        ' A box that holds no number keeps the dialog open and changes nothing.
        Click(Window, "Tools > Show Crop Dialog", Sub(Dialog)
                                                        ' Clearing txtSlider6 fails the number check, so
                                                        ' Done leaves the dialog open and Cancel then closes
                                                        ' it.
                                                        Fill("Done", "txtSlider1", "50", "txtSlider6", "")(Dialog)
                                                        Fill("Cancel")(Dialog)
                                                    End Sub, Says("Values must be numbers of 0 or more"))
        ' The 50 typed into txtSlider1 before Cancel is not saved.
        Assert.Equal("55", File.ReadAllLines("CropData.txt")(0))
    End Sub

    <Fact>
    Public Sub ToggleCropLinesHidesAndShowsThem()
        LoadSpectrum()
        ' Row 55 lies inside the spectrum rows, so with the lines hidden it shows the same 199
        ' grey as row 60.
        Click(Window, "Tools > Toggle Crop Lines")
        Assert.Equal(Grey(199), Pixel(Window, "PicData", 200, 55))
        Click(Window, "Tools > Toggle Crop Lines")
        Assert.Equal(Green, Pixel(Window, "PicData", 200, 55))
    End Sub

    <Fact>
    Public Sub SmallSpectralRotationShiftsRowsAndRefusesMoreThanFive()
        ' Row is 0-based, so readout row 50 is index 49 and reads 1049 in every column before any
        ' shift.
        Click(Window, "File I/O > Load SBIG Format Image", Enter(Sbig("rows.SBIG", Function(Column, Row) 1000 + Row)))
        ' A rate of 6 is over the limit of 5, so the frame is left as it was.
        Click(Window, "Tools > Small Spectral Rotation", Enter("6"), Says("Shift rate must be no greater than +/- 5!"))
        Assert.StartsWith(" 648,  50=  1049", ReadOut(648, 50))
        Click(Window, "Tools > Small Spectral Rotation", Fill("Cancel"))
        ' Row y takes row y - CInt(4 × x / 648): unmoved at the left, four down at the right.
        Click(Window, "Tools > Small Spectral Rotation", Enter("4"))
        ' At x = 1, CInt(4 / 648) is 0; at x = 648 the shift is 4, so 1049 becomes 1045.
        Assert.StartsWith(" 1,  50=  1049", ReadOut(1, 50))
        Assert.StartsWith(" 648,  50=  1045", ReadOut(648, 50))
        ' The shifted frame is what a save writes.
        Click(Window, "File I/O > Save SBIG Format Image", Enter(Path.Combine(Folder, "shifted")))
        Dim Image As New SBIGImage
        Image.OpenImage(Path.Combine(Folder, "shifted.SBIG"))
        ' Element 647 + 49 × 648 is readout (648, 50).
        Assert.Equal(1045, CInt(Image.PixelData(647 + 49 * 648)))
    End Sub

    <Fact>
    Public Sub SaveDataAsTextFileWritesPixelWavelengthAndNetCounts()
        LoadSpectrum()
        Click(Window, "Tools > Save  Spectral Data as Text File", Enter(Path.Combine(Folder, "spectrum.txt")))
        Dim Lines() As String = File.ReadAllLines("spectrum.txt")
        ' One line for each of the 648 picture columns.
        Assert.Equal(648, Lines.Length)
        ' Line index 348 is column 349; its wavelength and net counts match the readout at (349,
        ' 60).
        Assert.Equal(" 349" & vbTab & "5460.0" & vbTab & vbTab & "3480.00", Lines(348))
    End Sub

    <Fact>
    Public Sub SaveBinnedDataAsTextFileWritesTheBins()
        LoadSpectrum()
        Click(Window, "Tools > Save Binned Data as Text File", Enter(Path.Combine(Folder, "bins.txt")))
        Dim Lines() As String = File.ReadAllLines("bins.txt")
        ' 4000 to 11000 Å in 100 Å steps makes 71 bins.
        Assert.Equal(71, Lines.Length)
        Assert.Equal("5000" & vbTab & "64139.53", Lines(10))
        Assert.Equal("11000" & vbTab & "0.00", Lines(70))
    End Sub

    <Fact>
    Public Sub AdjustContrastShowsTheValuesAndAppliesThemOnlyOnDoIt()
        LoadSpectrum()
        ' Cancel discards the typed 5 and 5000, so column 200 still draws 199.
        Click(Window, "Display > Adjust Contrast", Fill("Cancel", "txtBackground", "5", "txtRange", "5000"))
        Assert.Equal(Grey(199), Pixel(Window, "PicData", 200, 60))
        ' The dialog opens with the Background 100 and Range 2550 read from the file header.
        Click(Window, "Display > Adjust Contrast", Shows("Cancel", "txtBackground", "100", "txtRange", "2550"))
        Click(Window, "Display > Adjust Contrast", Fill("Do It!", "txtBackground", "1000", "txtRange", "5100"))
        Assert.Equal(" 1000", Find(Window, "PixelData").Text)
        ' (2090 - 1000) / 20 = 54.5 at column 200.
        Assert.Equal(Grey(54), Pixel(Window, "PicData", 200, 60))
        ' A box that holds no number keeps the dialog open and changes neither value.
        Click(Window, "Display > Adjust Contrast", Sub(Dialog)
                                                         Fill("Do It!", "txtBackground", "900", "txtRange", "")(Dialog)
                                                         Fill("Cancel")(Dialog)
                                                     End Sub, Says("Values must be numbers of 0 or more"))
        ' The failed check left Background 1000 and Range 5100 in place.
        Assert.Equal(Grey(54), Pixel(Window, "PicData", 200, 60))
    End Sub

    Private Sub Link()
        ' Camera.OpenDriver reads this variable, and Camera.EstablishLink opens the file it names
        ' as the scene.
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Sbig("scene.SBIG", AddressOf Spectrum))
        Click(Window, "ST-i Camera > Establish Link")
        Assert.Equal("Link Established", Find(Window, "PixelData").Text)
    End Sub

    <Fact>
    Public Sub EstablishLinkWithoutACameraSaysSo()
        ' With SBIG_CAMERA_SCENE unset, Camera.OpenDriver throws.
        Click(Window, "ST-i Camera > Establish Link", Says("No camera was found"))
        ' The driver opens, but no camera answers on the link.
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Path.Combine(Folder, "missing.SBIG"))
        ' Camera.EstablishLink returns False when the scene file does not exist.
        Click(Window, "ST-i Camera > Establish Link", Says("No camera was found"))
        Assert.NotEqual("Link Established", Find(Window, "PixelData").Text)
    End Sub

    <Fact>
    Public Sub TakeExposureShowsTheDarkSubtractedFrameAndItsSpectrum()
        Link()
        ' Camera.GrabImage gives the light frame 1000 + 2 × 3580 = 8160 at column 349, and the
        ' dark frame the 1000 bias alone.
        Click(Window, "ST-i Camera > Take Exposure", Enter("2"))
        Assert.Equal("Move Cursor over Image", Find(Window, "PixelData").Text)
        ' Light minus dark plus the 100 pedestal: 2 × 3580 + 100 at column 349.
        Assert.StartsWith(" 349,  60=  7260       Slice Value =  7160", ReadOut(349, 60))
        ' The crop lines are drawn on exposed frames too.
        Assert.Equal(Green, Pixel(Window, "PicData", 200, 55))
    End Sub

    <Fact>
    Public Sub ContinuousUpdateDrawsFramesUntilAbort()
        Link()
        ' A 1 s exposure gives 1000 + 3580 light and 1000 dark, so 3680 with the 100 pedestal.
        ClickThenAbort(Window, "ST-i Camera > Continuous Update", Enter("1"))
        ' btnAbort is hidden again once the loop stops.
        Assert.False(Find(Window, "btnAbort").Visible)
        Assert.StartsWith(" 349,  60=  3680       Slice Value =  3580", ReadOut(349, 60))
    End Sub
End Class
