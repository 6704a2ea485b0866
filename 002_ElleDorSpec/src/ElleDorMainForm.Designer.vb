<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElleDorMainForm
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
        Me.PicData = New System.Windows.Forms.PictureBox
        Me.mnuFileMenu = New System.Windows.Forms.MenuStrip
        Me.FileIOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewLoadSBIGImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveSBIGFormatImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoadFitsImage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.CameraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EstablishLinkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TakeExposureToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ContinuousUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAdjustContrast = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowGraphToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowCropDialogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToggleCropLinesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SmallSpectralRotationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveDataAsTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveBinnedDataAsTextFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OutputText = New System.Windows.Forms.TextBox
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.PixelData = New System.Windows.Forms.TextBox
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.GraphData = New System.Windows.Forms.PictureBox
        Me.BinnedData = New System.Windows.Forms.PictureBox
        Me.ColoredData = New System.Windows.Forms.PictureBox
        Me.btnAbort = New System.Windows.Forms.Button
        Me.txtTime = New System.Windows.Forms.TextBox
        CType(Me.PicData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuFileMenu.SuspendLayout()
        CType(Me.GraphData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BinnedData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ColoredData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PicData
        '
        Me.PicData.Location = New System.Drawing.Point(12, 38)
        Me.PicData.Name = "PicData"
        Me.PicData.Size = New System.Drawing.Size(649, 122)
        Me.PicData.TabIndex = 0
        Me.PicData.TabStop = False
        '
        'mnuFileMenu
        '
        Me.mnuFileMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileIOToolStripMenuItem, Me.CameraToolStripMenuItem, Me.DisplayToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.mnuFileMenu.Location = New System.Drawing.Point(0, 0)
        Me.mnuFileMenu.Name = "mnuFileMenu"
        Me.mnuFileMenu.Size = New System.Drawing.Size(990, 24)
        Me.mnuFileMenu.TabIndex = 1
        Me.mnuFileMenu.Text = "MenuStrip1"
        '
        'FileIOToolStripMenuItem
        '
        Me.FileIOToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewLoadSBIGImageToolStripMenuItem, Me.SaveSBIGFormatImageToolStripMenuItem, Me.mnuLoadFitsImage, Me.mnuExit})
        Me.FileIOToolStripMenuItem.Name = "FileIOToolStripMenuItem"
        Me.FileIOToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.FileIOToolStripMenuItem.Text = "File I/O"
        '
        'NewLoadSBIGImageToolStripMenuItem
        '
        Me.NewLoadSBIGImageToolStripMenuItem.Name = "NewLoadSBIGImageToolStripMenuItem"
        Me.NewLoadSBIGImageToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.NewLoadSBIGImageToolStripMenuItem.Text = "Load SBIG Format Image"
        '
        'SaveSBIGFormatImageToolStripMenuItem
        '
        Me.SaveSBIGFormatImageToolStripMenuItem.Name = "SaveSBIGFormatImageToolStripMenuItem"
        Me.SaveSBIGFormatImageToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.SaveSBIGFormatImageToolStripMenuItem.Text = "Save SBIG Format Image"
        '
        'mnuLoadFitsImage
        '
        Me.mnuLoadFitsImage.Name = "mnuLoadFitsImage"
        Me.mnuLoadFitsImage.Size = New System.Drawing.Size(205, 22)
        Me.mnuLoadFitsImage.Text = "Load Fits Image"
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(205, 22)
        Me.mnuExit.Text = "Exit"
        '
        'CameraToolStripMenuItem
        '
        Me.CameraToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EstablishLinkToolStripMenuItem, Me.TakeExposureToolStripMenuItem, Me.ContinuousUpdateToolStripMenuItem})
        Me.CameraToolStripMenuItem.Name = "CameraToolStripMenuItem"
        Me.CameraToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.CameraToolStripMenuItem.Text = "ST-i Camera"
        '
        'EstablishLinkToolStripMenuItem
        '
        Me.EstablishLinkToolStripMenuItem.Name = "EstablishLinkToolStripMenuItem"
        Me.EstablishLinkToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.EstablishLinkToolStripMenuItem.Text = "Establish Link"
        '
        'TakeExposureToolStripMenuItem
        '
        Me.TakeExposureToolStripMenuItem.Name = "TakeExposureToolStripMenuItem"
        Me.TakeExposureToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.TakeExposureToolStripMenuItem.Text = "Take Exposure"
        '
        'ContinuousUpdateToolStripMenuItem
        '
        Me.ContinuousUpdateToolStripMenuItem.Name = "ContinuousUpdateToolStripMenuItem"
        Me.ContinuousUpdateToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.ContinuousUpdateToolStripMenuItem.Text = "Continuous Update"
        '
        'DisplayToolStripMenuItem
        '
        Me.DisplayToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAdjustContrast, Me.ShowGraphToolStripMenuItem})
        Me.DisplayToolStripMenuItem.Name = "DisplayToolStripMenuItem"
        Me.DisplayToolStripMenuItem.Size = New System.Drawing.Size(53, 20)
        Me.DisplayToolStripMenuItem.Text = "Display"
        '
        'mnuAdjustContrast
        '
        Me.mnuAdjustContrast.Name = "mnuAdjustContrast"
        Me.mnuAdjustContrast.Size = New System.Drawing.Size(161, 22)
        Me.mnuAdjustContrast.Text = "Adjust Contrast"
        '
        'ShowGraphToolStripMenuItem
        '
        Me.ShowGraphToolStripMenuItem.Name = "ShowGraphToolStripMenuItem"
        Me.ShowGraphToolStripMenuItem.Size = New System.Drawing.Size(161, 22)
        Me.ShowGraphToolStripMenuItem.Text = "Show Graph"
        Me.ShowGraphToolStripMenuItem.Visible = False
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowCropDialogToolStripMenuItem, Me.ToggleCropLinesToolStripMenuItem, Me.SmallSpectralRotationToolStripMenuItem, Me.SaveDataAsTextFileToolStripMenuItem, Me.SaveBinnedDataAsTextFileToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.ToolsToolStripMenuItem.Text = "Tools"
        '
        'ShowCropDialogToolStripMenuItem
        '
        Me.ShowCropDialogToolStripMenuItem.Name = "ShowCropDialogToolStripMenuItem"
        Me.ShowCropDialogToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ShowCropDialogToolStripMenuItem.Text = "Show Crop Dialog"
        '
        'ToggleCropLinesToolStripMenuItem
        '
        Me.ToggleCropLinesToolStripMenuItem.Name = "ToggleCropLinesToolStripMenuItem"
        Me.ToggleCropLinesToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.ToggleCropLinesToolStripMenuItem.Text = "Toggle Crop Lines"
        '
        'SmallSpectralRotationToolStripMenuItem
        '
        Me.SmallSpectralRotationToolStripMenuItem.Name = "SmallSpectralRotationToolStripMenuItem"
        Me.SmallSpectralRotationToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SmallSpectralRotationToolStripMenuItem.Text = "Small Spectral Rotation"
        '
        'SaveDataAsTextFileToolStripMenuItem
        '
        Me.SaveDataAsTextFileToolStripMenuItem.Name = "SaveDataAsTextFileToolStripMenuItem"
        Me.SaveDataAsTextFileToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SaveDataAsTextFileToolStripMenuItem.Text = "Save  Spectral Data as Text File"
        '
        'SaveBinnedDataAsTextFileToolStripMenuItem
        '
        Me.SaveBinnedDataAsTextFileToolStripMenuItem.Name = "SaveBinnedDataAsTextFileToolStripMenuItem"
        Me.SaveBinnedDataAsTextFileToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.SaveBinnedDataAsTextFileToolStripMenuItem.Text = "Save Binned Data as Text File"
        '
        'OutputText
        '
        Me.OutputText.Location = New System.Drawing.Point(702, 470)
        Me.OutputText.Multiline = True
        Me.OutputText.Name = "OutputText"
        Me.OutputText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.OutputText.Size = New System.Drawing.Size(239, 183)
        Me.OutputText.TabIndex = 2
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'PixelData
        '
        Me.PixelData.Location = New System.Drawing.Point(41, 470)
        Me.PixelData.Name = "PixelData"
        Me.PixelData.Size = New System.Drawing.Size(576, 20)
        Me.PixelData.TabIndex = 4
        '
        'GraphData
        '
        Me.GraphData.Location = New System.Drawing.Point(12, 189)
        Me.GraphData.Name = "GraphData"
        Me.GraphData.Size = New System.Drawing.Size(650, 260)
        Me.GraphData.TabIndex = 5
        Me.GraphData.TabStop = False
        '
        'BinnedData
        '
        Me.BinnedData.Location = New System.Drawing.Point(680, 189)
        Me.BinnedData.Name = "BinnedData"
        Me.BinnedData.Size = New System.Drawing.Size(292, 260)
        Me.BinnedData.TabIndex = 6
        Me.BinnedData.TabStop = False
        '
        'ColoredData
        '
        Me.ColoredData.Location = New System.Drawing.Point(680, 38)
        Me.ColoredData.Name = "ColoredData"
        Me.ColoredData.Size = New System.Drawing.Size(292, 122)
        Me.ColoredData.TabIndex = 7
        Me.ColoredData.TabStop = False
        '
        'btnAbort
        '
        Me.btnAbort.BackColor = System.Drawing.Color.Red
        Me.btnAbort.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAbort.Location = New System.Drawing.Point(255, 519)
        Me.btnAbort.Name = "btnAbort"
        Me.btnAbort.Size = New System.Drawing.Size(112, 46)
        Me.btnAbort.TabIndex = 8
        Me.btnAbort.Text = "Abort"
        Me.btnAbort.UseVisualStyleBackColor = False
        Me.btnAbort.Visible = False
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(168, 600)
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(292, 20)
        Me.txtTime.TabIndex = 9
        Me.txtTime.Visible = False
        '
        'ElleDorMainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(990, 673)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.btnAbort)
        Me.Controls.Add(Me.ColoredData)
        Me.Controls.Add(Me.BinnedData)
        Me.Controls.Add(Me.GraphData)
        Me.Controls.Add(Me.PixelData)
        Me.Controls.Add(Me.OutputText)
        Me.Controls.Add(Me.PicData)
        Me.Controls.Add(Me.mnuFileMenu)
        Me.MainMenuStrip = Me.mnuFileMenu
        Me.Name = "ElleDorMainForm"
        Me.Text = "ST-i Spectroscopy Program Version 1.0"
        CType(Me.PicData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuFileMenu.ResumeLayout(False)
        Me.mnuFileMenu.PerformLayout()
        CType(Me.GraphData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BinnedData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ColoredData, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents PixelData As System.Windows.Forms.TextBox
    Friend WithEvents mnuLoadFitsImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveSBIGFormatImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents NewLoadSBIGImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallSpectralRotationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CameraToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EstablishLinkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TakeExposureToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GraphData As System.Windows.Forms.PictureBox
    Friend WithEvents ShowGraphToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowCropDialogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToggleCropLinesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveDataAsTextFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BinnedData As System.Windows.Forms.PictureBox
    Friend WithEvents SaveBinnedDataAsTextFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ColoredData As System.Windows.Forms.PictureBox
    Friend WithEvents ContinuousUpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnAbort As System.Windows.Forms.Button
    Friend WithEvents txtTime As System.Windows.Forms.TextBox

End Class
