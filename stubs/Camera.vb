' Stand-in for the camera of the camera maker's library Aplegen.CameraLib: the device cannot be had
' here, so this one images a scene, the SBIG file named by the environment variable
' SBIG_CAMERA_SCENE.
Public Class Camera
    ''' <summary>
    ''' The level every pixel reads with no light, which a dark frame holds alone.
    ''' </summary>
    Public Const Bias As Integer = 1000
    Public ExposureTime As Single
    Public FastReadout As Boolean
    Public ReadoutMode As ReadoutModes
    Private Scene As SBIGImage
    Private SceneFile As String

    ''' <summary>
    ''' Throws when SBIG_CAMERA_SCENE is not set, as a driver does that cannot be opened.
    ''' </summary>
    Public Sub OpenDriver(ByVal DeviceType As SBIG_DEVICE_TYPE)
        SceneFile = Environment.GetEnvironmentVariable("SBIG_CAMERA_SCENE")
        If SceneFile Is Nothing Then Throw New InvalidOperationException("No camera driver")
    End Sub

    ''' <summary>
    ''' Fails, as with no camera on the bus, when the scene file is missing.
    ''' </summary>
    Public Function EstablishLink() As Boolean
        If Not IO.File.Exists(SceneFile) Then Return False
        Scene = New SBIGImage
        Scene.OpenImage(SceneFile)
        Return True
    End Function

    ''' <summary>
    ''' Gives the image the scene's size. A light frame reads Bias plus the scene's pixel times
    ''' ExposureTime, held to 65535; a dark frame reads Bias alone.
    ''' </summary>
    Public Sub GrabImage(ByVal Image As SBIGImage, ByVal DarkFrame As SBIGDarkFrame)
        If Scene Is Nothing Then Throw New InvalidOperationException("No link to the camera")
        Image.Height = Scene.Height
        Image.Width = Scene.Width
        ReDim Image.PixelData(Scene.PixelData.Length - 1)
        For Pixel As Integer = 0 To Scene.PixelData.Length - 1
            Dim Level As Double = Bias
            If DarkFrame = SBIGDarkFrame.NoDarkFrame Then Level += Scene.PixelData(Pixel) * ExposureTime
            Image.PixelData(Pixel) = CUShort(Math.Min(Level, 65535))
        Next
    End Sub

    Public Sub CloseDevice()
        Scene = Nothing
    End Sub
End Class

Public Enum SBIG_DEVICE_TYPE
    DEV_USB
End Enum

Public Enum SBIGDarkFrame
    NoDarkFrame = 0
    DoDarkFrame = 1
End Enum

Public Enum ReadoutModes
    RM_1X1
End Enum

Public Enum SBIGImageFormat
    SBIGSBI = 1
End Enum
