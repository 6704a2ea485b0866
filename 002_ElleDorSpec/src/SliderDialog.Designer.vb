<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SliderDialog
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
        Me.txtSlider1 = New System.Windows.Forms.TextBox()
        Me.txtSlider2 = New System.Windows.Forms.TextBox()
        Me.txtSlider3 = New System.Windows.Forms.TextBox()
        Me.txtSlider4 = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAcceptSlider = New System.Windows.Forms.Button()
        Me.btnCancelSlider = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtSlider5 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtSlider6 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'txtSlider1
        '
        Me.txtSlider1.Location = New System.Drawing.Point(218, 32)
        Me.txtSlider1.Name = "txtSlider1"
        Me.txtSlider1.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider1.TabIndex = 0
        '
        'txtSlider2
        '
        Me.txtSlider2.Location = New System.Drawing.Point(218, 58)
        Me.txtSlider2.Name = "txtSlider2"
        Me.txtSlider2.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider2.TabIndex = 1
        '
        'txtSlider3
        '
        Me.txtSlider3.Location = New System.Drawing.Point(218, 142)
        Me.txtSlider3.Name = "txtSlider3"
        Me.txtSlider3.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider3.TabIndex = 2
        '
        'txtSlider4
        '
        Me.txtSlider4.Location = New System.Drawing.Point(218, 171)
        Me.txtSlider4.Name = "txtSlider4"
        Me.txtSlider4.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider4.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(226, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Enter Crop Region for Spectrum"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(12, 92)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(320, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Enter Crop Region for Background Reference"
        '
        'btnAcceptSlider
        '
        Me.btnAcceptSlider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAcceptSlider.Location = New System.Drawing.Point(97, 376)
        Me.btnAcceptSlider.Name = "btnAcceptSlider"
        Me.btnAcceptSlider.Size = New System.Drawing.Size(75, 23)
        Me.btnAcceptSlider.TabIndex = 6
        Me.btnAcceptSlider.Text = "Done"
        Me.btnAcceptSlider.UseVisualStyleBackColor = True
        '
        'btnCancelSlider
        '
        Me.btnCancelSlider.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelSlider.Location = New System.Drawing.Point(178, 376)
        Me.btnCancelSlider.Name = "btnCancelSlider"
        Me.btnCancelSlider.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelSlider.TabIndex = 7
        Me.btnCancelSlider.Text = "Cancel"
        Me.btnCancelSlider.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(12, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(197, 16)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "(If none enter zero for each)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 32)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(171, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Upper Image Crop Value (1 to 120)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 58)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(171, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Lower Image Crop Value (2 to 121)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 145)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(200, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Upper Background Crop Value (1 to 120)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 171)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(200, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Lower Background Crop Value (2 to 121)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 210)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(350, 16)
        Me.Label8.TabIndex = 13
        Me.Label8.Text = "Enter Pixel Number of 5461 Angstrom Mercury line"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(84, 238)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(117, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Pixel Number (1 to 647)"
        '
        'txtSlider5
        '
        Me.txtSlider5.Location = New System.Drawing.Point(218, 238)
        Me.txtSlider5.Name = "txtSlider5"
        Me.txtSlider5.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider5.TabIndex = 15
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 273)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(323, 16)
        Me.Label10.TabIndex = 16
        Me.Label10.Text = "Enter Scale Factor for Wavelength Calibration"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(80, 301)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(121, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Scale Factor (0.9 to 1.1)"
        '
        'txtSlider6
        '
        Me.txtSlider6.Location = New System.Drawing.Point(218, 301)
        Me.txtSlider6.Name = "txtSlider6"
        Me.txtSlider6.Size = New System.Drawing.Size(100, 20)
        Me.txtSlider6.TabIndex = 18
        '
        'SliderDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(377, 424)
        Me.Controls.Add(Me.txtSlider6)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.txtSlider5)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancelSlider)
        Me.Controls.Add(Me.btnAcceptSlider)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtSlider4)
        Me.Controls.Add(Me.txtSlider3)
        Me.Controls.Add(Me.txtSlider2)
        Me.Controls.Add(Me.txtSlider1)
        Me.Name = "SliderDialog"
        Me.Text = "SliderDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSlider1 As System.Windows.Forms.TextBox
    Friend WithEvents txtSlider2 As System.Windows.Forms.TextBox
    Friend WithEvents txtSlider3 As System.Windows.Forms.TextBox
    Friend WithEvents txtSlider4 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAcceptSlider As System.Windows.Forms.Button
    Friend WithEvents btnCancelSlider As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtSlider5 As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtSlider6 As System.Windows.Forms.TextBox
End Class
