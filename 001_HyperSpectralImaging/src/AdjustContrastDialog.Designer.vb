<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdjustContrastDialog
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
        Me.btnCancelContrast = New System.Windows.Forms.Button()
        Me.btnAcceptContrast = New System.Windows.Forms.Button()
        Me.txtBackground = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtRange = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'btnCancelContrast
        '
        Me.btnCancelContrast.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancelContrast.Location = New System.Drawing.Point(184, 122)
        Me.btnCancelContrast.Name = "btnCancelContrast"
        Me.btnCancelContrast.Size = New System.Drawing.Size(75, 23)
        Me.btnCancelContrast.TabIndex = 0
        Me.btnCancelContrast.Text = "Cancel"
        Me.btnCancelContrast.UseVisualStyleBackColor = True
        '
        'btnAcceptContrast
        '
        Me.btnAcceptContrast.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnAcceptContrast.Location = New System.Drawing.Point(93, 122)
        Me.btnAcceptContrast.Name = "btnAcceptContrast"
        Me.btnAcceptContrast.Size = New System.Drawing.Size(75, 23)
        Me.btnAcceptContrast.TabIndex = 1
        Me.btnAcceptContrast.Text = "Do It!"
        Me.btnAcceptContrast.UseVisualStyleBackColor = True
        '
        'txtBackground
        '
        Me.txtBackground.Location = New System.Drawing.Point(124, 12)
        Me.txtBackground.Name = "txtBackground"
        Me.txtBackground.Size = New System.Drawing.Size(65, 20)
        Me.txtBackground.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(50, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Background:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(42, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Range:"
        '
        'txtRange
        '
        Me.txtRange.Location = New System.Drawing.Point(124, 58)
        Me.txtRange.Name = "txtRange"
        Me.txtRange.Size = New System.Drawing.Size(65, 20)
        Me.txtRange.TabIndex = 5
        '
        'AdjustContrastDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(281, 157)
        Me.Controls.Add(Me.txtRange)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtBackground)
        Me.Controls.Add(Me.btnAcceptContrast)
        Me.Controls.Add(Me.btnCancelContrast)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "AdjustContrastDialog"
        Me.Text = "Enter New Contrast Settings"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancelContrast As System.Windows.Forms.Button
    Friend WithEvents btnAcceptContrast As System.Windows.Forms.Button
    Friend WithEvents txtBackground As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRange As System.Windows.Forms.TextBox
End Class
