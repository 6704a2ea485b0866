Imports Aplegen.CameraLib
Imports HyperSpectralImaging

Public Class HyperSpectralImagingTests
    Implements IDisposable
    Private ReadOnly Folder As String = NewFolder()
    Private ReadOnly Window As MainForm = Open(Of MainForm)()

    Public Sub Dispose() Implements IDisposable.Dispose
        Window.Dispose()
    End Sub

    ''' <summary>
    ''' A 648 × 486 frame whose pixels read 1000 + column.
    ''' </summary>
    Private Function ColumnRamp(ByVal Name As String) As String
        Dim Image As New SBIGImage
        For Index As Integer = 0 To Image.PixelData.Length - 1
            Image.PixelData(Index) = CUShort(1000 + Index Mod 648)
        Next
        Dim FileName As String = Path.Combine(Folder, Name)
        Image.SaveImage(FileName, SBIGImageFormat.SBIGSBI)
        Return FileName
    End Function

    <Fact>
    Public Sub StartOpensMainWindowWithRampAndDefaultBands()
        Dim Started As MainForm = Start(Of MainForm)(Sub(Main)
                                                         ' The buffer holds i + j until a frame is loaded.
                                                         Assert.Equal(" 10,  20=  30", Hover(Main, "PicData", 10, 20, "FileIOTextBox"))
                                                     End Sub)
        Assert.Equal("HyperSpectral Imaging Utilities Program Version 1.0", Started.Text)
        Assert.Equal({0UI, 75UI, 150UI, 225UI, 300UI, 375UI, 450UI, 525UI, 600UI}, MainForm.BandLowLimit)
        Assert.Equal({0UI, 80UI, 155UI, 230UI, 305UI, 380UI, 455UI, 530UI, 605UI}, MainForm.BandHighLimit)
    End Sub

    <Fact>
    Public Sub LoadSbigImageFillsContrastAndDrawsGrey()
        Dim FileName As String = ColumnRamp("ramp.SBIG")
        Click(Window, "File I/O > Load SBIG ST-i Image", Enter(FileName))
        ' 10% of the pixels lie below bin 66 (1056), and all but 20 below bin 102 (1632).
        Assert.Equal("1056", Find(Window, "BackTextBox").Text)
        Assert.Equal("576", Find(Window, "RangeTextBox").Text)
        ' Column 300 reads 1299: (1299 - 1056) / (576 / 255) = 107.6.
        Assert.Equal(Grey(108), Pixel(Window, "PicData", 300, 10))
        Assert.Equal(" 300,  10=  1299", Hover(Window, "PicData", 300, 10, "FileIOTextBox"))
    End Sub
End Class
