<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PicData = New System.Windows.Forms.PictureBox()
        Me.mnuFileMenu = New System.Windows.Forms.MenuStrip()
        Me.FileIOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewLoadSBIGImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLoadFitsImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveSBIGFormatImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProcessFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveStackedImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveHyperSpectralComponentsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveColorImageAsBitmapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElleDorCameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EstablishLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TakeExposureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContinuousUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CaptureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAdjustContrast = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowLumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowRedToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowGreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowBlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowSharpenedImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowStackedDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowStackedColorDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowSharpnessDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LockAsReferenceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UseImageAsFlatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonochromeImagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallSpectralRotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetBandsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OutputText = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RedTextBox = New System.Windows.Forms.TextBox()
        Me.GreenTextBox = New System.Windows.Forms.TextBox()
        Me.BlueTextBox = New System.Windows.Forms.TextBox()
        Me.btnRefreshColor = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RangeTextBox = New System.Windows.Forms.TextBox()
        Me.BackTextBox = New System.Windows.Forms.TextBox()
        Me.btnAbort = New System.Windows.Forms.Button()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.FileIOTextBox = New System.Windows.Forms.TextBox()
        Me.txtFrameCounter = New System.Windows.Forms.TextBox()
        Me.btnMonochrome = New System.Windows.Forms.Button()
        Me.btnFlatLoaded = New System.Windows.Forms.Button()
        Me.GreenTrackBar = New System.Windows.Forms.TrackBar()
        Me.BlueTrackBar = New System.Windows.Forms.TrackBar()
        Me.RedTrackBar = New System.Windows.Forms.TrackBar()
        CType(Me.PicData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuFileMenu.SuspendLayout()
        CType(Me.GreenTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BlueTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicData
        '
        Me.PicData.Location = New System.Drawing.Point(12, 38)
        Me.PicData.Name = "PicData"
        Me.PicData.Size = New System.Drawing.Size(648, 486)
        Me.PicData.TabIndex = 0
        Me.PicData.TabStop = False
        '
        'mnuFileMenu
        '
        Me.mnuFileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileIOToolStripMenuItem, Me.ElleDorCameraToolStripMenuItem, Me.DisplayToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.mnuFileMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuFileMenu.Name = "mnuFileMenu"
        Me.mnuFileMenu.Size = New System.Drawing.Size(992, 24)
        Me.mnuFileMenu.TabIndex = 1
        Me.mnuFileMenu.Text = "MenuStrip1"
        '
        'FileIOToolStripMenuItem
        '
        Me.FileIOToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewLoadSBIGImageToolStripMenuItem, Me.mnuLoadFitsImage, Me.SaveSBIGFormatImageToolStripMenuItem, Me.ProcessFolderToolStripMenuItem, Me.SaveStackedImageToolStripMenuItem, Me.SaveHyperSpectralComponentsToolStripMenuItem, Me.SaveColorImageAsBitmapToolStripMenuItem, Me.mnuExit})
        Me.FileIOToolStripMenuItem.Name = "FileIOToolStripMenuItem"
        Me.FileIOToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.FileIOToolStripMenuItem.Text = "File I/O"
        '
        'NewLoadSBIGImageToolStripMenuItem
        '
        Me.NewLoadSBIGImageToolStripMenuItem.Name = "NewLoadSBIGImageToolStripMenuItem"
        Me.NewLoadSBIGImageToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.NewLoadSBIGImageToolStripMenuItem.Text = "Load SBIG ST-i Image"
        '
        'mnuLoadFitsImage
        '
        Me.mnuLoadFitsImage.Name = "mnuLoadFitsImage"
        Me.mnuLoadFitsImage.Size = New System.Drawing.Size(315, 22)
        Me.mnuLoadFitsImage.Text = "Load Fits Image"
        '
        'SaveSBIGFormatImageToolStripMenuItem
        '
        Me.SaveSBIGFormatImageToolStripMenuItem.Name = "SaveSBIGFormatImageToolStripMenuItem"
        Me.SaveSBIGFormatImageToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.SaveSBIGFormatImageToolStripMenuItem.Text = "Save SBIG Format Image"
        '
        'ProcessFolderToolStripMenuItem
        '
        Me.ProcessFolderToolStripMenuItem.Name = "ProcessFolderToolStripMenuItem"
        Me.ProcessFolderToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.ProcessFolderToolStripMenuItem.Text = "Process Folder"
        '
        'SaveStackedImageToolStripMenuItem
        '
        Me.SaveStackedImageToolStripMenuItem.Name = "SaveStackedImageToolStripMenuItem"
        Me.SaveStackedImageToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.SaveStackedImageToolStripMenuItem.Text = "Save Stacked Color Image in 16 bit SBIG Format"
        Me.SaveStackedImageToolStripMenuItem.Visible = False
        '
        'SaveHyperSpectralComponentsToolStripMenuItem
        '
        Me.SaveHyperSpectralComponentsToolStripMenuItem.Name = "SaveHyperSpectralComponentsToolStripMenuItem"
        Me.SaveHyperSpectralComponentsToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.SaveHyperSpectralComponentsToolStripMenuItem.Text = "Save HyperSpectral Components"
        '
        'SaveColorImageAsBitmapToolStripMenuItem
        '
        Me.SaveColorImageAsBitmapToolStripMenuItem.Name = "SaveColorImageAsBitmapToolStripMenuItem"
        Me.SaveColorImageAsBitmapToolStripMenuItem.Size = New System.Drawing.Size(315, 22)
        Me.SaveColorImageAsBitmapToolStripMenuItem.Text = "Save Color Image as 8 bit .png File"
        Me.SaveColorImageAsBitmapToolStripMenuItem.Visible = False
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(315, 22)
        Me.mnuExit.Text = "Exit"
        '
        'ElleDorCameraToolStripMenuItem
        '
        Me.ElleDorCameraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstablishLinkToolStripMenuItem, Me.TakeExposureToolStripMenuItem, Me.ContinuousUpdateToolStripMenuItem, Me.CaptureToolStripMenuItem})
        Me.ElleDorCameraToolStripMenuItem.Name = "ElleDorCameraToolStripMenuItem"
        Me.ElleDorCameraToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.ElleDorCameraToolStripMenuItem.Text = "ST-i Camera"
        '
        'EstablishLinkToolStripMenuItem
        '
        Me.EstablishLinkToolStripMenuItem.Name = "EstablishLinkToolStripMenuItem"
        Me.EstablishLinkToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.EstablishLinkToolStripMenuItem.Text = "Establish Link"
        '
        'TakeExposureToolStripMenuItem
        '
        Me.TakeExposureToolStripMenuItem.Name = "TakeExposureToolStripMenuItem"
        Me.TakeExposureToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.TakeExposureToolStripMenuItem.Text = "Take Exposure"
        '
        'ContinuousUpdateToolStripMenuItem
        '
        Me.ContinuousUpdateToolStripMenuItem.Name = "ContinuousUpdateToolStripMenuItem"
        Me.ContinuousUpdateToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.ContinuousUpdateToolStripMenuItem.Text = "Continuous Update"
        '
        'CaptureToolStripMenuItem
        '
        Me.CaptureToolStripMenuItem.Name = "CaptureToolStripMenuItem"
        Me.CaptureToolStripMenuItem.Size = New System.Drawing.Size(213, 22)
        Me.CaptureToolStripMenuItem.Text = "Capture and Save a Series"
        '
        'DisplayToolStripMenuItem
        '
        Me.DisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdjustContrast, Me.ShowLumToolStripMenuItem, Me.ShowRedToolStripMenuItem, Me.ShowGreenToolStripMenuItem, Me.ShowBlueToolStripMenuItem, Me.ShowColorToolStripMenuItem, Me.ToolStripSeparator1, Me.ShowSharpenedImageToolStripMenuItem, Me.ShowStackedDataToolStripMenuItem, Me.ShowStackedColorDataToolStripMenuItem, Me.ToolStripSeparator2, Me.ShowSharpnessDataToolStripMenuItem})
        Me.DisplayToolStripMenuItem.Name = "DisplayToolStripMenuItem"
        Me.DisplayToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.DisplayToolStripMenuItem.Text = "Display"
        '
        'mnuAdjustContrast
        '
        Me.mnuAdjustContrast.Name = "mnuAdjustContrast"
        Me.mnuAdjustContrast.Size = New System.Drawing.Size(238, 22)
        Me.mnuAdjustContrast.Text = "Adjust Contrast"
        '
        'ShowLumToolStripMenuItem
        '
        Me.ShowLumToolStripMenuItem.Name = "ShowLumToolStripMenuItem"
        Me.ShowLumToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowLumToolStripMenuItem.Text = "Show Band 1 Image"
        '
        'ShowRedToolStripMenuItem
        '
        Me.ShowRedToolStripMenuItem.Name = "ShowRedToolStripMenuItem"
        Me.ShowRedToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowRedToolStripMenuItem.Text = "Show Band 3 Image"
        '
        'ShowGreenToolStripMenuItem
        '
        Me.ShowGreenToolStripMenuItem.Name = "ShowGreenToolStripMenuItem"
        Me.ShowGreenToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowGreenToolStripMenuItem.Text = "Show Band 5 Image"
        '
        'ShowBlueToolStripMenuItem
        '
        Me.ShowBlueToolStripMenuItem.Name = "ShowBlueToolStripMenuItem"
        Me.ShowBlueToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowBlueToolStripMenuItem.Text = "Show Band 7 Image"
        '
        'ShowColorToolStripMenuItem
        '
        Me.ShowColorToolStripMenuItem.Name = "ShowColorToolStripMenuItem"
        Me.ShowColorToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowColorToolStripMenuItem.Text = "Show Color"
        Me.ShowColorToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(235, 6)
        '
        'ShowSharpenedImageToolStripMenuItem
        '
        Me.ShowSharpenedImageToolStripMenuItem.Name = "ShowSharpenedImageToolStripMenuItem"
        Me.ShowSharpenedImageToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowSharpenedImageToolStripMenuItem.Text = "Show Sharpened Image"
        Me.ShowSharpenedImageToolStripMenuItem.Visible = False
        '
        'ShowStackedDataToolStripMenuItem
        '
        Me.ShowStackedDataToolStripMenuItem.Name = "ShowStackedDataToolStripMenuItem"
        Me.ShowStackedDataToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowStackedDataToolStripMenuItem.Text = "Show Stacked Luminance Image"
        Me.ShowStackedDataToolStripMenuItem.Visible = False
        '
        'ShowStackedColorDataToolStripMenuItem
        '
        Me.ShowStackedColorDataToolStripMenuItem.Name = "ShowStackedColorDataToolStripMenuItem"
        Me.ShowStackedColorDataToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowStackedColorDataToolStripMenuItem.Text = "Show Stacked Color Image"
        Me.ShowStackedColorDataToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(235, 6)
        '
        'ShowSharpnessDataToolStripMenuItem
        '
        Me.ShowSharpnessDataToolStripMenuItem.Name = "ShowSharpnessDataToolStripMenuItem"
        Me.ShowSharpnessDataToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowSharpnessDataToolStripMenuItem.Text = "Show Sharpness Data"
        Me.ShowSharpnessDataToolStripMenuItem.Visible = False
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LockAsReferenceToolStripMenuItem, Me.UseImageAsFlatToolStripMenuItem, Me.MonochromeImagesToolStripMenuItem, Me.SmallSpectralRotationToolStripMenuItem, Me.SetBandsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'LockAsReferenceToolStripMenuItem
        '
        Me.LockAsReferenceToolStripMenuItem.Name = "LockAsReferenceToolStripMenuItem"
        Me.LockAsReferenceToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.LockAsReferenceToolStripMenuItem.Text = "Lock As Reference"
        Me.LockAsReferenceToolStripMenuItem.Visible = False
        '
        'UseImageAsFlatToolStripMenuItem
        '
        Me.UseImageAsFlatToolStripMenuItem.Name = "UseImageAsFlatToolStripMenuItem"
        Me.UseImageAsFlatToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.UseImageAsFlatToolStripMenuItem.Text = "Use Image as Flat"
        Me.UseImageAsFlatToolStripMenuItem.Visible = False
        '
        'MonochromeImagesToolStripMenuItem
        '
        Me.MonochromeImagesToolStripMenuItem.BackColor = System.Drawing.SystemColors.Control
        Me.MonochromeImagesToolStripMenuItem.Name = "MonochromeImagesToolStripMenuItem"
        Me.MonochromeImagesToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.MonochromeImagesToolStripMenuItem.Text = "Monochrome Images"
        Me.MonochromeImagesToolStripMenuItem.Visible = False
        '
        'SmallSpectralRotationToolStripMenuItem
        '
        Me.SmallSpectralRotationToolStripMenuItem.Name = "SmallSpectralRotationToolStripMenuItem"
        Me.SmallSpectralRotationToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SmallSpectralRotationToolStripMenuItem.Text = "Set Small Spectral Rotation"
        '
        'SetBandsToolStripMenuItem
        '
        Me.SetBandsToolStripMenuItem.Name = "SetBandsToolStripMenuItem"
        Me.SetBandsToolStripMenuItem.Size = New System.Drawing.Size(214, 22)
        Me.SetBandsToolStripMenuItem.Text = "Set Bands"
        '
        'OutputText
        '
        Me.OutputText.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutputText.Location = New System.Drawing.Point(675, 268)
        Me.OutputText.Multiline = True
        Me.OutputText.Name = "OutputText"
        Me.OutputText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OutputText.Size = New System.Drawing.Size(308, 165)
        Me.OutputText.TabIndex = 2
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(721, 155)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Red:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(712, 181)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(39, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Green:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(720, 207)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Blue:"
        '
        'RedTextBox
        '
        Me.RedTextBox.Location = New System.Drawing.Point(756, 152)
        Me.RedTextBox.Name = "RedTextBox"
        Me.RedTextBox.Size = New System.Drawing.Size(46, 20)
        Me.RedTextBox.TabIndex = 10
        Me.RedTextBox.Text = "1.1"
        '
        'GreenTextBox
        '
        Me.GreenTextBox.Location = New System.Drawing.Point(756, 178)
        Me.GreenTextBox.Name = "GreenTextBox"
        Me.GreenTextBox.Size = New System.Drawing.Size(46, 20)
        Me.GreenTextBox.TabIndex = 11
        Me.GreenTextBox.Text = "1.0"
        '
        'BlueTextBox
        '
        Me.BlueTextBox.Location = New System.Drawing.Point(756, 204)
        Me.BlueTextBox.Name = "BlueTextBox"
        Me.BlueTextBox.Size = New System.Drawing.Size(46, 20)
        Me.BlueTextBox.TabIndex = 12
        Me.BlueTextBox.Text = "1.2"
        '
        'btnRefreshColor
        '
        Me.btnRefreshColor.BackColor = System.Drawing.Color.Lime
        Me.btnRefreshColor.Location = New System.Drawing.Point(712, 230)
        Me.btnRefreshColor.Name = "btnRefreshColor"
        Me.btnRefreshColor.Size = New System.Drawing.Size(265, 23)
        Me.btnRefreshColor.TabIndex = 13
        Me.btnRefreshColor.Text = "Refresh Image"
        Me.btnRefreshColor.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(709, 85)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(42, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Range:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(683, 55)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(68, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Background:"
        '
        'RangeTextBox
        '
        Me.RangeTextBox.Location = New System.Drawing.Point(757, 82)
        Me.RangeTextBox.Name = "RangeTextBox"
        Me.RangeTextBox.Size = New System.Drawing.Size(46, 20)
        Me.RangeTextBox.TabIndex = 16
        Me.RangeTextBox.Text = "10000"
        '
        'BackTextBox
        '
        Me.BackTextBox.Location = New System.Drawing.Point(757, 52)
        Me.BackTextBox.Name = "BackTextBox"
        Me.BackTextBox.Size = New System.Drawing.Size(46, 20)
        Me.BackTextBox.TabIndex = 17
        Me.BackTextBox.Text = "0"
        '
        'btnAbort
        '
        Me.btnAbort.BackColor = System.Drawing.Color.Red
        Me.btnAbort.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.Location = New System.Drawing.Point(831, 514)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(149, 41)
        Me.btnAbort.TabIndex = 18
        Me.btnAbort.Text = "Abort"
        Me.btnAbort.UseVisualStyleBackColor = False
        Me.btnAbort.Visible = False
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(828, 52)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(152, 20)
        Me.txtTime.TabIndex = 19
        '
        'FileIOTextBox
        '
        Me.FileIOTextBox.Location = New System.Drawing.Point(12, 535)
        Me.FileIOTextBox.Name = "FileIOTextBox"
        Me.FileIOTextBox.Size = New System.Drawing.Size(799, 20)
        Me.FileIOTextBox.TabIndex = 20
        '
        'txtFrameCounter
        '
        Me.txtFrameCounter.Location = New System.Drawing.Point(828, 85)
        Me.txtFrameCounter.Name = "txtFrameCounter"
        Me.txtFrameCounter.Size = New System.Drawing.Size(152, 20)
        Me.txtFrameCounter.TabIndex = 21
        '
        'btnMonochrome
        '
        Me.btnMonochrome.BackColor = System.Drawing.Color.LightGray
        Me.btnMonochrome.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMonochrome.ForeColor = System.Drawing.Color.Red
        Me.btnMonochrome.Location = New System.Drawing.Point(676, 477)
        Me.btnMonochrome.Name = "btnMonochrome"
        Me.btnMonochrome.Size = New System.Drawing.Size(305, 31)
        Me.btnMonochrome.TabIndex = 24
        Me.btnMonochrome.Text = "Monochrome Mode Selected!"
        Me.btnMonochrome.UseVisualStyleBackColor = False
        Me.btnMonochrome.Visible = False
        '
        'btnFlatLoaded
        '
        Me.btnFlatLoaded.BackColor = System.Drawing.Color.LightGray
        Me.btnFlatLoaded.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFlatLoaded.ForeColor = System.Drawing.Color.Red
        Me.btnFlatLoaded.Location = New System.Drawing.Point(676, 439)
        Me.btnFlatLoaded.Name = "btnFlatLoaded"
        Me.btnFlatLoaded.Size = New System.Drawing.Size(304, 32)
        Me.btnFlatLoaded.TabIndex = 25
        Me.btnFlatLoaded.Text = "Flat Field will be Applied!"
        Me.btnFlatLoaded.UseVisualStyleBackColor = False
        Me.btnFlatLoaded.Visible = False
        '
        'GreenTrackBar
        '
        Me.GreenTrackBar.AutoSize = False
        Me.GreenTrackBar.LargeChange = 10
        Me.GreenTrackBar.Location = New System.Drawing.Point(831, 176)
        Me.GreenTrackBar.Maximum = 160
        Me.GreenTrackBar.Minimum = 40
        Me.GreenTrackBar.Name = "GreenTrackBar"
        Me.GreenTrackBar.Size = New System.Drawing.Size(149, 22)
        Me.GreenTrackBar.SmallChange = 2
        Me.GreenTrackBar.TabIndex = 26
        Me.GreenTrackBar.TickFrequency = 10
        Me.GreenTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.GreenTrackBar.Value = 100
        '
        'BlueTrackBar
        '
        Me.BlueTrackBar.AutoSize = False
        Me.BlueTrackBar.LargeChange = 10
        Me.BlueTrackBar.Location = New System.Drawing.Point(831, 202)
        Me.BlueTrackBar.Maximum = 160
        Me.BlueTrackBar.Minimum = 40
        Me.BlueTrackBar.Name = "BlueTrackBar"
        Me.BlueTrackBar.Size = New System.Drawing.Size(149, 22)
        Me.BlueTrackBar.SmallChange = 2
        Me.BlueTrackBar.TabIndex = 27
        Me.BlueTrackBar.TickFrequency = 10
        Me.BlueTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.BlueTrackBar.Value = 120
        '
        'RedTrackBar
        '
        Me.RedTrackBar.AutoSize = False
        Me.RedTrackBar.LargeChange = 10
        Me.RedTrackBar.Location = New System.Drawing.Point(831, 150)
        Me.RedTrackBar.Maximum = 160
        Me.RedTrackBar.Minimum = 40
        Me.RedTrackBar.Name = "RedTrackBar"
        Me.RedTrackBar.Size = New System.Drawing.Size(149, 22)
        Me.RedTrackBar.SmallChange = 2
        Me.RedTrackBar.TabIndex = 28
        Me.RedTrackBar.TickFrequency = 10
        Me.RedTrackBar.TickStyle = System.Windows.Forms.TickStyle.None
        Me.RedTrackBar.Value = 110
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 565)
        Me.Controls.Add(Me.RedTrackBar)
        Me.Controls.Add(Me.BlueTrackBar)
        Me.Controls.Add(Me.GreenTrackBar)
        Me.Controls.Add(Me.btnFlatLoaded)
        Me.Controls.Add(Me.btnMonochrome)
        Me.Controls.Add(Me.txtFrameCounter)
        Me.Controls.Add(Me.FileIOTextBox)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.BackTextBox)
        Me.Controls.Add(Me.RangeTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnRefreshColor)
        Me.Controls.Add(Me.BlueTextBox)
        Me.Controls.Add(Me.GreenTextBox)
        Me.Controls.Add(Me.RedTextBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OutputText)
        Me.Controls.Add(Me.PicData)
        Me.Controls.Add(Me.mnuFileMenu)
        Me.MainMenuStrip = Me.mnuFileMenu
        Me.Name = "MainForm"
        Me.Text = "HyperSpectral Imaging Utilities Program Version 1.0"
        CType(Me.PicData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuFileMenu.ResumeLayout(False)
        Me.mnuFileMenu.PerformLayout()
        CType(Me.GreenTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BlueTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PicData As System.Windows.Forms.PictureBox
    Friend WithEvents mnuFileMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents FileIOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAdjustContrast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OutputText As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuLoadFitsImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSBIGFormatImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NewLoadSBIGImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ElleDorCameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstablishLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeExposureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowRedToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowGreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowBlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowColorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents GreenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BlueTextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnRefreshColor As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents RangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BackTextBox As System.Windows.Forms.TextBox
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents ContinuousUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents ShowLumToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSharpenedImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LockAsReferenceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileIOTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ProcessFolderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveStackedImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowStackedDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtFrameCounter As System.Windows.Forms.TextBox
    Friend WithEvents ShowStackedColorDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowSharpnessDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveColorImageAsBitmapToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UseImageAsFlatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CaptureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonochromeImagesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMonochrome As System.Windows.Forms.Button
    Friend WithEvents btnFlatLoaded As System.Windows.Forms.Button
    Friend WithEvents GreenTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents BlueTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents RedTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents SmallSpectralRotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveHyperSpectralComponentsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SetBandsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
