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
        Me.Band1Low = New System.Windows.Forms.TextBox()
        Me.Band2Low = New System.Windows.Forms.TextBox()
        Me.Band3Low = New System.Windows.Forms.TextBox()
        Me.Band4Low = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnAcceptSlider = New System.Windows.Forms.Button()
        Me.btnCancelSlider = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Band5Low = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Band6Low = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Band7Low = New System.Windows.Forms.TextBox()
        Me.Band8Low = New System.Windows.Forms.TextBox()
        Me.Band1High = New System.Windows.Forms.TextBox()
        Me.Band2High = New System.Windows.Forms.TextBox()
        Me.Band3High = New System.Windows.Forms.TextBox()
        Me.Band4High = New System.Windows.Forms.TextBox()
        Me.Band5High = New System.Windows.Forms.TextBox()
        Me.Band6High = New System.Windows.Forms.TextBox()
        Me.Band7High = New System.Windows.Forms.TextBox()
        Me.Band8High = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Band1Low
        '
        Me.Band1Low.Location = New System.Drawing.Point(86, 55)
        Me.Band1Low.Name = "Band1Low"
        Me.Band1Low.Size = New System.Drawing.Size(100, 20)
        Me.Band1Low.TabIndex = 0
        '
        'Band2Low
        '
        Me.Band2Low.Location = New System.Drawing.Point(86, 86)
        Me.Band2Low.Name = "Band2Low"
        Me.Band2Low.Size = New System.Drawing.Size(100, 20)
        Me.Band2Low.TabIndex = 1
        '
        'Band3Low
        '
        Me.Band3Low.Location = New System.Drawing.Point(86, 117)
        Me.Band3Low.Name = "Band3Low"
        Me.Band3Low.Size = New System.Drawing.Size(100, 20)
        Me.Band3Low.TabIndex = 2
        '
        'Band4Low
        '
        Me.Band4Low.Location = New System.Drawing.Point(86, 148)
        Me.Band4Low.Name = "Band4Low"
        Me.Band4Low.Size = New System.Drawing.Size(100, 20)
        Me.Band4Low.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(91, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(93, 16)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Lower Limits"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(218, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(95, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Upper Limits"
        '
        'btnAcceptSlider
        '
        Me.btnAcceptSlider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAcceptSlider.Location = New System.Drawing.Point(97, 355)
        Me.btnAcceptSlider.Name = "btnAcceptSlider"
        Me.btnAcceptSlider.Size = New System.Drawing.Size(75, 23)
        Me.btnAcceptSlider.TabIndex = 6
        Me.btnAcceptSlider.Text = "Done"
        Me.btnAcceptSlider.UseVisualStyleBackColor = True
        '
        'btnCancelSlider
        '
        Me.btnCancelSlider.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelSlider.Location = New System.Drawing.Point(221, 355)
        Me.btnCancelSlider.Name = "btnCancelSlider"
        Me.btnCancelSlider.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelSlider.TabIndex = 7
        Me.btnCancelSlider.Text = "Cancel"
        Me.btnCancelSlider.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(26, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Band 1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 86)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Band 2"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(41, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Band 4"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(26, 179)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 12
        Me.Label7.Text = "Band 5"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(26, 210)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Band 6"
        '
        'Band5Low
        '
        Me.Band5Low.Location = New System.Drawing.Point(86, 179)
        Me.Band5Low.Name = "Band5Low"
        Me.Band5Low.Size = New System.Drawing.Size(100, 20)
        Me.Band5Low.TabIndex = 15
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(26, 245)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Band 7"
        '
        'Band6Low
        '
        Me.Band6Low.Location = New System.Drawing.Point(86, 210)
        Me.Band6Low.Name = "Band6Low"
        Me.Band6Low.Size = New System.Drawing.Size(100, 20)
        Me.Band6Low.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(41, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Band 3"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(26, 279)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(41, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Band 8"
        '
        'Band7Low
        '
        Me.Band7Low.Location = New System.Drawing.Point(86, 241)
        Me.Band7Low.Name = "Band7Low"
        Me.Band7Low.Size = New System.Drawing.Size(100, 20)
        Me.Band7Low.TabIndex = 21
        '
        'Band8Low
        '
        Me.Band8Low.Location = New System.Drawing.Point(86, 272)
        Me.Band8Low.Name = "Band8Low"
        Me.Band8Low.Size = New System.Drawing.Size(100, 20)
        Me.Band8Low.TabIndex = 22
        '
        'Band1High
        '
        Me.Band1High.Location = New System.Drawing.Point(216, 55)
        Me.Band1High.Name = "Band1High"
        Me.Band1High.Size = New System.Drawing.Size(100, 20)
        Me.Band1High.TabIndex = 23
        '
        'Band2High
        '
        Me.Band2High.Location = New System.Drawing.Point(216, 86)
        Me.Band2High.Name = "Band2High"
        Me.Band2High.Size = New System.Drawing.Size(100, 20)
        Me.Band2High.TabIndex = 24
        '
        'Band3High
        '
        Me.Band3High.Location = New System.Drawing.Point(213, 117)
        Me.Band3High.Name = "Band3High"
        Me.Band3High.Size = New System.Drawing.Size(100, 20)
        Me.Band3High.TabIndex = 25
        '
        'Band4High
        '
        Me.Band4High.Location = New System.Drawing.Point(213, 148)
        Me.Band4High.Name = "Band4High"
        Me.Band4High.Size = New System.Drawing.Size(100, 20)
        Me.Band4High.TabIndex = 26
        '
        'Band5High
        '
        Me.Band5High.Location = New System.Drawing.Point(213, 179)
        Me.Band5High.Name = "Band5High"
        Me.Band5High.Size = New System.Drawing.Size(100, 20)
        Me.Band5High.TabIndex = 27
        '
        'Band6High
        '
        Me.Band6High.Location = New System.Drawing.Point(213, 210)
        Me.Band6High.Name = "Band6High"
        Me.Band6High.Size = New System.Drawing.Size(100, 20)
        Me.Band6High.TabIndex = 28
        '
        'Band7High
        '
        Me.Band7High.Location = New System.Drawing.Point(213, 242)
        Me.Band7High.Name = "Band7High"
        Me.Band7High.Size = New System.Drawing.Size(100, 20)
        Me.Band7High.TabIndex = 29
        '
        'Band8High
        '
        Me.Band8High.Location = New System.Drawing.Point(213, 272)
        Me.Band8High.Name = "Band8High"
        Me.Band8High.Size = New System.Drawing.Size(100, 20)
        Me.Band8High.TabIndex = 30
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(233, 25)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 31
        Me.Label10.Text = "(Inclusive)"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(107, 25)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(55, 13)
        Me.Label12.TabIndex = 32
        Me.Label12.Text = "(Inclusive)"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(107, 311)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(180, 13)
        Me.Label13.TabIndex = 33
        Me.Label13.Text = "(Values must be between 1 and 648)"
        '
        'SliderDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(371, 402)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Band8High)
        Me.Controls.Add(Me.Band7High)
        Me.Controls.Add(Me.Band6High)
        Me.Controls.Add(Me.Band5High)
        Me.Controls.Add(Me.Band4High)
        Me.Controls.Add(Me.Band3High)
        Me.Controls.Add(Me.Band2High)
        Me.Controls.Add(Me.Band1High)
        Me.Controls.Add(Me.Band8Low)
        Me.Controls.Add(Me.Band7Low)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Band6Low)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Band5Low)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.btnCancelSlider)
        Me.Controls.Add(Me.btnAcceptSlider)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Band4Low)
        Me.Controls.Add(Me.Band3Low)
        Me.Controls.Add(Me.Band2Low)
        Me.Controls.Add(Me.Band1Low)
        Me.Name = "SliderDialog"
        Me.Text = "Band Limits"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Band1Low As System.Windows.Forms.TextBox
    Friend WithEvents Band2Low As System.Windows.Forms.TextBox
    Friend WithEvents Band3Low As System.Windows.Forms.TextBox
    Friend WithEvents Band4Low As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnAcceptSlider As System.Windows.Forms.Button
    Friend WithEvents btnCancelSlider As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Band5Low As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Band6Low As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Band7Low As System.Windows.Forms.TextBox
    Friend WithEvents Band8Low As System.Windows.Forms.TextBox
    Friend WithEvents Band1High As System.Windows.Forms.TextBox
    Friend WithEvents Band2High As System.Windows.Forms.TextBox
    Friend WithEvents Band3High As System.Windows.Forms.TextBox
    Friend WithEvents Band4High As System.Windows.Forms.TextBox
    Friend WithEvents Band5High As System.Windows.Forms.TextBox
    Friend WithEvents Band6High As System.Windows.Forms.TextBox
    Friend WithEvents Band7High As System.Windows.Forms.TextBox
    Friend WithEvents Band8High As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
End Class
