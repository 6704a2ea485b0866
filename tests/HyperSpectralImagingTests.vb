Imports Aplegen.CameraLib
Imports HyperSpectralImaging

''' <summary>
''' The main window starts in a new empty folder, so no BandLimitData.txt exists and the band limits
''' take their defaults.
''' </summary>
Public Class HyperSpectralImagingStartTests
    <Fact>
    Public Sub StartOpensMainWindowWithRampAndDefaultBands()
        NewFolder()
        ' A nonzero band 1 low limit set beforehand shows that starting replaces it with the
        ' default 75.
        MainForm.BandLowLimit(1) = 0
        Dim Started As MainForm = Start(Of MainForm)(Sub(Main)
                                                         ' The buffer holds i + j until a frame is loaded.
                                                         Assert.Equal(" 10,  20=  30", Hover(Main, "PicData", 10, 20, "FileIOTextBox"))
                                                     End Sub)
        Assert.Equal("HyperSpectral Imaging Utilities Program Version 1.0", Started.Text)
        ' Index 0 is not a band and stays 0; band b runs from 75b to 75b + 5.
        Assert.Equal({0UI, 75UI, 150UI, 225UI, 300UI, 375UI, 450UI, 525UI, 600UI}, MainForm.BandLowLimit)
        Assert.Equal({0UI, 80UI, 155UI, 230UI, 305UI, 380UI, 455UI, 530UI, 605UI}, MainForm.BandHighLimit)
    End Sub
End Class

''' <summary>
''' xUnit builds a new instance for each test, so each test has its own folder and main window, and
''' Dispose clears the camera scene and closes the window.
''' </summary>
Public Class HyperSpectralImagingTests
    Implements IDisposable
    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Window As MainForm = Open(Of MainForm)()

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Nothing)
        Close(Window)
    End Sub

    Private Function Sbig(ByVal Name As String, ByVal Value As Func(Of Integer, Integer, Integer)) As String
        ' Full 648 × 486 frames, with no Background or Range passed.
        Return Ui.Sbig(Name, 486, Value)
    End Function

    Private Function Fits(ByVal Name As String, ByVal Value As Func(Of Integer, Integer, Integer)) As String
        Return Ui.Fits(Name, 648, 486, Value)
    End Function

    Private Function ColumnRamp(ByVal Column As Integer, ByVal Row As Integer) As Integer
        ' Column is 0-based, so readout column 300 reads 1299.
        Return 1000 + Column
    End Function

    Private Function ReadOut(ByVal X As Integer, ByVal Y As Integer) As String
        Return Hover(Window, "PicData", X, Y, "FileIOTextBox")
    End Function

    Private Sub LoadRamp()
        Click(Window, "File I/O > Load SBIG ST-i Image", Enter(Sbig("ramp.SBIG", AddressOf ColumnRamp)))
    End Sub

    <Fact>
    Public Sub LoadSbigImageFillsContrastAndDrawsGrey()
        LoadRamp()
        ' 10% of the pixels lie below bin 66 (1056), and all but 20 below bin 102 (1632).
        Assert.Equal("1056", Find(Window, "BackTextBox").Text)
        ' The bins are 16 counts wide (bin 66 starts at 66 × 16 = 1056, bin 102 at 1632), and the
        ' range is 1632 - 1056 = 576.
        Assert.Equal("576", Find(Window, "RangeTextBox").Text)
        ' Column 300 reads 1299: (1299 - 1056) / (576 / 255) = 107.6.
        Assert.Equal(Grey(108), Pixel(Window, "PicData", 300, 10))
        ' This readout has no slice or wavelength part.
        Assert.Equal(" 300,  10=  1299", ReadOut(300, 10))
    End Sub

    <Fact>
    Public Sub LoadFitsImageReadsBigEndianFrame()
        ' A header of 36 cards fills its block exactly, and the pixels follow it with no padding.
        Click(Window, "File I/O > Load Fits Image", Enter(Ui.Fits("ramp.fit", 648, 486, AddressOf ColumnRamp, 30)))
        Assert.Equal("1056", Find(Window, "BackTextBox").Text)
        Assert.Equal("576", Find(Window, "RangeTextBox").Text)
        Assert.Equal(Grey(108), Pixel(Window, "PicData", 300, 10))
        Assert.Equal(" 300,  10=  1299", ReadOut(300, 10))
    End Sub

    <Fact>
    Public Sub LoadFitsImageOfAnotherFileSaysSo()
        File.WriteAllText("notes.txt", "not a FITS file")
        ' The file holds text, not a FITS header, so the load fails with this message.
        Click(Window, "File I/O > Load Fits Image", Enter(Path.Combine(Folder, "notes.txt")),
              Says("There was a problem opening the file - was it .FITS?"))
        ' The frame still holds the start-up values (10 + 20 = 30), so a failed load changes
        ' nothing.
        Assert.Equal(" 10,  20=  30", ReadOut(10, 20))
    End Sub

    <Fact>
    Public Sub SaveSbigFormatImageWritesAFileThatLoadsAgain()
        LoadRamp()
        ' Saved without an extension; the reload below opens copy.SBIG.
        Click(Window, "File I/O > Save SBIG Format Image", Enter(Path.Combine(Folder, "copy")))
        Click(Window, "File I/O > Load SBIG ST-i Image", Enter(Path.Combine(Folder, "copy.SBIG")))
        Assert.Equal(" 300,  10=  1299", ReadOut(300, 10))
        ' The Background is found again from the reloaded pixels and matches the first load.
        Assert.Equal("1056", Find(Window, "BackTextBox").Text)
    End Sub

    ''' <summary>
    ''' Frame k of the series reads 1000k + 2 × column, so band b, the mean of columns 75b..75b + 5,
    ''' is 1000k + 150b + 3 in column k of the band image. The series lies in a folder whose name has
    ''' a dot.
    ''' </summary>
    Private Sub ProcessSeries(ByVal Write As Func(Of String, Func(Of Integer, Integer, Integer), String), ByVal Extension As String, ByVal LoadItem As String)
        Directory.CreateDirectory("scans.1")
        For Frame As Integer = 1 To 3
            ' Frame runs 1 to 3 and Column is 0-based, so frame k holds 1000k + 2 × index in every
            ' row.
            Write(Path.Combine("scans.1", "scan00" & Frame & Extension), Function(Column, Row) 1000 * Frame + 2 * Column)
        Next
        ' Only the first file of the series is opened; Process Folder finds the rest from its
        ' name.
        Click(Window, "File I/O > " & LoadItem, Enter(Path.Combine(Folder, "scans.1", "scan001" & Extension)))
        ' Frames are taken in number order until scan004 is not found, then the band data are
        ' reported parsed.
        Click(Window, "File I/O > Process Folder", Says("scan004" & Extension), Says("Spectral data has now been parsed into band image data"))
        ' One frame fills one band column, so three files fill columns 1 to 3.
        Assert.Equal(" 3", Find(Window, "txtFrameCounter").Text)
    End Sub

    <Fact>
    Public Sub ProcessFolderOfSbigSeriesFillsOneBandColumnPerFrame()
        ' Before a file is opened there is no series to follow.
        Click(Window, "File I/O > Process Folder", Says("Open the first file of the series"))
        ' A refused shift is not kept for the series.
        Click(Window, "Tools > Set Small Spectral Rotation", Enter("12"), Says("Shift rate must be no greater than +/- 10!"))
        ' With no shift kept, every row of a band column holds the same value.
        ProcessSeries(AddressOf Sbig, ".SBIG", "Load SBIG ST-i Image")
        ' The series ends by showing band 5, unshifted from the first row to the last.
        Assert.Equal(" 2,  10=  2753", ReadOut(2, 10))
        ' Band 5's limits 375 to 380 count columns from 1, so they are indices 374 to 379; their
        ' mean 376.5 doubled is 753, and frame 2 adds 2000.
        Assert.Equal(" 2,  1=  2753", ReadOut(2, 1))
        Assert.Equal(" 2,  486=  2753", ReadOut(2, 486))
        ' Only three frames were taken, so band column 4 holds 0.
        Assert.Equal(" 4,  10=  0", ReadOut(4, 10))
    End Sub

    <Fact>
    Public Sub ProcessFolderOfFitsSeriesFillsOneBandColumnPerFrame()
        ProcessSeries(AddressOf Fits, ".fit", "Load Fits Image")
        ' Column 3 holds frame 3: 3000 + 753 = 3753.
        Assert.Equal(" 3,  10=  3753", ReadOut(3, 10))
    End Sub

    <Fact>
    Public Sub ShowBandImagesShowBandsOneThreeFiveAndSeven()
        ProcessSeries(AddressOf Sbig, ".SBIG", "Load SBIG ST-i Image")
        Click(Window, "Display > Show Band 1 Image")
        ' Band 1, columns 75 to 80, averages 150 + 3 = 153 above frame 2's 2000.
        Assert.Equal(" 2,  10=  2153", ReadOut(2, 10))
        Click(Window, "Display > Show Band 3 Image")
        ' Each band lies 75 columns further on, adding 2 × 75 = 150 counts.
        Assert.Equal(" 2,  10=  2453", ReadOut(2, 10))
        Click(Window, "Display > Show Band 5 Image")
        Assert.Equal(" 2,  10=  2753", ReadOut(2, 10))
        Click(Window, "Display > Show Band 7 Image")
        Assert.Equal(" 2,  10=  3053", ReadOut(2, 10))
        ' Autocontrast of band 7: columns 1-3 hold 2053-4053 and the rest 0.
        Assert.Equal("0", Find(Window, "BackTextBox").Text)
    End Sub

    <Fact>
    Public Sub SaveHyperSpectralComponentsWritesEightBandFiles()
        ProcessSeries(AddressOf Sbig, ".SBIG", "Load SBIG ST-i Image")
        ' The one name entered becomes eight files, bands001 to bands008, one for each band.
        Click(Window, "File I/O > Save HyperSpectral Components", Enter(Path.Combine(Folder, "scans.1", "bands.SBIG")))
        For Band As Integer = 1 To 8
            Dim Image As New SBIGImage
            Image.OpenImage(Path.Combine(Folder, "scans.1", "bands00" & Band & ".SBIG"))
            ' Column 2 (index 1) holds frame 2.
            Assert.Equal(2000 + 150 * Band + 3, CInt(Image.PixelData(1 + 9 * 648)))
        Next
    End Sub

    <Fact>
    Public Sub SetSmallSpectralRotationShiftsColumnsAndRefusesMoreThanTen()
        ' Row is 0-based: readout row 100 is index 99 and reads 1099 in every column.
        Click(Window, "File I/O > Load SBIG ST-i Image", Enter(Sbig("rows.SBIG", Function(Column, Row) 1000 + Row)))
        Assert.Equal(" 647,  100=  1099", ReadOut(647, 100))
        ' A rate of 12 is over the limit of 10, so the frame is unchanged.
        Click(Window, "Tools > Set Small Spectral Rotation", Enter("12"), Says("Shift rate must be no greater than +/- 10!"))
        Assert.Equal(" 647,  100=  1099", ReadOut(647, 100))
        Click(Window, "Tools > Set Small Spectral Rotation", Fill("Cancel"))
        ' Row y takes row y - CInt(3 × x / 648): unmoved at the left, three down at the right.
        Click(Window, "Tools > Set Small Spectral Rotation", Enter("3"))
        Assert.Equal(" 1,  100=  1099", ReadOut(1, 100))
        ' At x = 647, CInt(3 × 647 / 648) = CInt(2.995) = 3, so 1099 becomes 1096.
        Assert.Equal(" 647,  100=  1096", ReadOut(647, 100))
    End Sub

    <Fact>
    Public Sub SetBandsShowsTheLimitsAndSavesTheNewOnes()
        Click(Window, "Tools > Set Bands", Sub(Dialog)
                                                 ' Band1Low shows band 1's 75, not the unused index
                                                 ' 0, after a leading space.
                                                 Assert.Equal(" 75", Find(Dialog, "Band1Low").Text)
                                                 Assert.Equal(" 605", Find(Dialog, "Band8High").Text)
                                                 Fill("Done", "Band1Low", "70", "Band8High", "640")(Dialog)
                                             End Sub)
        ' The file holds the low limits of bands 1 to 8, then their eight high limits, one to a
        ' line.
        Assert.Equal({"70", "150", "225", "300", "375", "450", "525", "600", "80", "155", "230", "305", "380", "455", "530", "640"},
                     File.ReadAllLines("BandLimitData.txt"))
        ' The next time the dialog opens it shows the saved limits.
        Click(Window, "Tools > Set Bands", Shows("Cancel", "Band1Low", " 70"))
    End Sub

    <Fact>
    Public Sub SetBandsWarnsOfALowLimitAboveTheHighOneAndSavesAnyway()
        ' Band 2's low of 200 exceeds its high of 155; the warning is shown, but the limits are
        ' still saved.
        Click(Window, "Tools > Set Bands", Fill("Done", "Band2Low", "200"), Says("High Limits must be equal to or greater than Low Limits"))
        Assert.Equal("200", File.ReadAllLines("BandLimitData.txt")(1))
        ' A box that holds no number keeps the dialog open and changes no limit.
        Click(Window, "Tools > Set Bands", Sub(Dialog)
                                                 ' Clearing Band3High fails the number check, so Done
                                                 ' leaves the dialog open and Cancel closes it.
                                                 Fill("Done", "Band1Low", "70", "Band3High", "")(Dialog)
                                                 Fill("Cancel")(Dialog)
                                             End Sub, Says("Values must be numbers of 0 or more"))
        ' The 70 typed for band 1 is dropped, and band 2 keeps the 200 saved before.
        Assert.Equal({75UI, 200UI}, {MainForm.BandLowLimit(1), MainForm.BandLowLimit(2)})
    End Sub

    <Fact>
    Public Sub BackgroundAndRangeBoxesTakeEffectOnRefresh()
        LoadRamp()
        ' Typing into the boxes redraws nothing; only btnRefreshColor applies them.
        Find(Window, "BackTextBox").Text = "1000"
        Find(Window, "RangeTextBox").Text = "510"
        Press(Window, "btnRefreshColor")
        ' Column 301 reads 1300: (1300 - 1000) / 2 = 150.
        Assert.Equal(Grey(150), Pixel(Window, "PicData", 301, 10))
    End Sub

    <Fact>
    Public Sub ColourSlidersSetTheirFactors()
        ' Each factor is the slider value divided by 100, shown with two decimals.
        CType(Find(Window, "RedTrackBar"), TrackBar).Value = 80
        CType(Find(Window, "GreenTrackBar"), TrackBar).Value = 125
        CType(Find(Window, "BlueTrackBar"), TrackBar).Value = 40
        Assert.Equal("0.80", Find(Window, "RedTextBox").Text)
        Assert.Equal("1.25", Find(Window, "GreenTextBox").Text)
        Assert.Equal("0.40", Find(Window, "BlueTextBox").Text)
    End Sub

    <Fact>
    Public Sub AdjustContrastShowsTheValuesAndAppliesThemOnlyOnDoIt()
        LoadRamp()
        ' The dialog opens with the contrast values found on load.
        Click(Window, "Display > Adjust Contrast", Shows("Cancel", "txtBackground", "1056", "txtRange", "576"))
        Click(Window, "Display > Adjust Contrast", Fill("Cancel", "txtBackground", "5", "txtRange", "5000"))
        ' Cancel leaves the box and the 108 grey at column 300 unchanged.
        Assert.Equal("1056", Find(Window, "BackTextBox").Text)
        Assert.Equal(Grey(108), Pixel(Window, "PicData", 300, 10))
        Click(Window, "Display > Adjust Contrast", Fill("Do It!", "txtBackground", "1000", "txtRange", "510"))
        ' Do It! writes the values into the main window's boxes and redraws, giving what Refresh
        ' gave for the same numbers.
        Assert.Equal("1000", Find(Window, "BackTextBox").Text)
        Assert.Equal("510", Find(Window, "RangeTextBox").Text)
        Assert.Equal(Grey(150), Pixel(Window, "PicData", 301, 10))
        ' A box that holds no number keeps the dialog open and changes neither value.
        Click(Window, "Display > Adjust Contrast", Sub(Dialog)
                                                         Fill("Do It!", "txtBackground", "900", "txtRange", "")(Dialog)
                                                         Fill("Cancel")(Dialog)
                                                     End Sub, Says("Values must be numbers of 0 or more"))
        ' The failed check leaves Background at 1000.
        Assert.Equal("1000", Find(Window, "BackTextBox").Text)
    End Sub

    ''' <summary>
    ''' The scene reads 1000 + column; a 2 s light frame is then the 1000 bias plus twice that.
    ''' </summary>
    Private Sub Link()
        ' Camera.OpenDriver reads this variable, and Camera.EstablishLink opens the named file as
        ' the scene.
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Sbig("scene.SBIG", AddressOf ColumnRamp))
        Click(Window, "ST-i Camera > Establish Link")
        Assert.Equal("Link Established", Find(Window, "OutputText").Text)
    End Sub

    <Fact>
    Public Sub EstablishLinkWithoutACameraSaysSoAndExposuresAreRefused()
        ' SBIG_CAMERA_SCENE is unset, so Camera.OpenDriver throws.
        Click(Window, "ST-i Camera > Establish Link", Says("No camera was found"))
        ' The driver opens, but no camera answers on the link.
        Environment.SetEnvironmentVariable("SBIG_CAMERA_SCENE", Path.Combine(Folder, "missing.SBIG"))
        ' The named scene file is missing, so Camera.EstablishLink returns False.
        Click(Window, "ST-i Camera > Establish Link", Says("No camera was found"))
        ' With no link made, the exposure is refused.
        Click(Window, "ST-i Camera > Take Exposure", Says("No camera connected!"))
    End Sub

    <Fact>
    Public Sub TakeExposureShowsTheDarkSubtractedFrame()
        Link()
        ' Camera.GrabImage scales each scene pixel by the exposure time, 2 here, and adds the 1000
        ' bias; the dark frame holds the bias alone.
        Click(Window, "ST-i Camera > Take Exposure", Enter("2"))
        ' Light minus dark plus the 100 pedestal: 2 × 1299 + 100 at column 300.
        Assert.Equal(" 300,  10=  2698", ReadOut(300, 10))
        ' The contrast is found afresh from the exposed frame, which runs 2100 + 2 × index across
        ' the columns.
        Assert.Equal("2224", Find(Window, "BackTextBox").Text)
        Assert.Equal("1168", Find(Window, "RangeTextBox").Text)
        ' (2698 - 2224) / (1168 / 255) = 103.5.
        Assert.Equal(Grey(103), Pixel(Window, "PicData", 300, 10))
    End Sub

    <Fact>
    Public Sub ContinuousUpdateDrawsFramesUntilAbort()
        Link()
        ' Camera.GrabImage stores 1000 + 0.1 × 1299 = 1129.9 as a UShort, rounded to 1130, which
        ' leaves 230 after the dark frame and the pedestal.
        ClickThenAbort(Window, "ST-i Camera > Continuous Update")
        ' Halting the loop leaves this message.
        Assert.Equal("Continuous Update Halted", Find(Window, "OutputText").Text)
        Assert.False(Find(Window, "btnAbort").Visible)
        ' At the 0.1 s start-up exposure column 300 reads 1000 + 129.9 - 1000 + 100.
        Assert.Equal(" 300,  10=  230", ReadOut(300, 10))
        ' Drawn with the boxes' Background 0 and Range 10000: 230 / (10000 / 255) = 5.9.
        Assert.Equal(Grey(6), Pixel(Window, "PicData", 300, 10))
    End Sub

    <Fact>
    Public Sub CaptureSavesTheNumberedSeriesAndShowsEachFrame()
        Link()
        Directory.CreateDirectory("frames.1")
        ' Two frames are captured, numbered from 001 after the base name night.
        Click(Window, "ST-i Camera > Capture and Save a Series", Enter("2"), Enter("2"), Enter(Path.Combine(Folder, "frames.1", "night.SBIG")))
        ' The last frame stays shown, dark-subtracted, with its contrast found as for a single
        ' exposure.
        Assert.Equal("Capture Mode Ended", Find(Window, "OutputText").Text)
        Assert.Equal(" 300,  10=  2698", ReadOut(300, 10))
        Assert.Equal("2224", Find(Window, "BackTextBox").Text)
        For Each Name As String In {"night001.SBIG", "night002.SBIG"}
            Dim Image As New SBIGImage
            Image.OpenImage(Path.Combine(Folder, "frames.1", Name))
            ' Saved as grabbed, before the dark frame is subtracted.
            Assert.Equal(1000 + 2 * 1299, CInt(Image.PixelData(299 + 9 * 648)))
        Next
        ' Capture stops after the count entered, so no third file exists.
        Assert.False(File.Exists(Path.Combine(Folder, "frames.1", "night003.SBIG")))
    End Sub
End Class
