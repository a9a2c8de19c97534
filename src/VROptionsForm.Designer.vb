<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VROptionsForm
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
        Me.VROptionsSaveButton = New System.Windows.Forms.Button
        Me.VROptionsCancelButton = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.VRDisplayAllRadioButton = New System.Windows.Forms.RadioButton
        Me.VRDisplayNonADSBRadioButton = New System.Windows.Forms.RadioButton
        Me.VRPortNumberNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.VRPortNumberLabel = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.VRPortNumberNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VROptionsSaveButton
        '
        Me.VROptionsSaveButton.Location = New System.Drawing.Point(15, 122)
        Me.VROptionsSaveButton.Name = "VROptionsSaveButton"
        Me.VROptionsSaveButton.Size = New System.Drawing.Size(75, 23)
        Me.VROptionsSaveButton.TabIndex = 0
        Me.VROptionsSaveButton.Text = "Save"
        Me.VROptionsSaveButton.UseVisualStyleBackColor = True
        '
        'VROptionsCancelButton
        '
        Me.VROptionsCancelButton.Location = New System.Drawing.Point(137, 122)
        Me.VROptionsCancelButton.Name = "VROptionsCancelButton"
        Me.VROptionsCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.VROptionsCancelButton.TabIndex = 1
        Me.VROptionsCancelButton.Text = "Cancel"
        Me.VROptionsCancelButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.VRDisplayNonADSBRadioButton)
        Me.Panel1.Controls.Add(Me.VRDisplayAllRadioButton)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 55)
        Me.Panel1.TabIndex = 2
        '
        'VRDisplayAllRadioButton
        '
        Me.VRDisplayAllRadioButton.AutoSize = True
        Me.VRDisplayAllRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.VRDisplayAllRadioButton.Name = "VRDisplayAllRadioButton"
        Me.VRDisplayAllRadioButton.Size = New System.Drawing.Size(152, 17)
        Me.VRDisplayAllRadioButton.TabIndex = 0
        Me.VRDisplayAllRadioButton.TabStop = True
        Me.VRDisplayAllRadioButton.Text = "Plot Positions for all Aircraft"
        Me.VRDisplayAllRadioButton.UseVisualStyleBackColor = True
        '
        'VRDisplayNonADSBRadioButton
        '
        Me.VRDisplayNonADSBRadioButton.AutoSize = True
        Me.VRDisplayNonADSBRadioButton.Location = New System.Drawing.Point(3, 26)
        Me.VRDisplayNonADSBRadioButton.Name = "VRDisplayNonADSBRadioButton"
        Me.VRDisplayNonADSBRadioButton.Size = New System.Drawing.Size(185, 17)
        Me.VRDisplayNonADSBRadioButton.TabIndex = 1
        Me.VRDisplayNonADSBRadioButton.TabStop = True
        Me.VRDisplayNonADSBRadioButton.Text = "Plot Positions for Non ADS-B Only"
        Me.VRDisplayNonADSBRadioButton.UseVisualStyleBackColor = True
        '
        'VRPortNumberNumericUpDown
        '
        Me.VRPortNumberNumericUpDown.Location = New System.Drawing.Point(92, 82)
        Me.VRPortNumberNumericUpDown.Maximum = New Decimal(New Integer() {99999, 0, 0, 0})
        Me.VRPortNumberNumericUpDown.Name = "VRPortNumberNumericUpDown"
        Me.VRPortNumberNumericUpDown.Size = New System.Drawing.Size(63, 20)
        Me.VRPortNumberNumericUpDown.TabIndex = 3
        Me.VRPortNumberNumericUpDown.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'VRPortNumberLabel
        '
        Me.VRPortNumberLabel.AutoSize = True
        Me.VRPortNumberLabel.Location = New System.Drawing.Point(12, 84)
        Me.VRPortNumberLabel.Name = "VRPortNumberLabel"
        Me.VRPortNumberLabel.Size = New System.Drawing.Size(66, 13)
        Me.VRPortNumberLabel.TabIndex = 4
        Me.VRPortNumberLabel.Text = "Port Number"
        '
        'VROptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(231, 160)
        Me.Controls.Add(Me.VRPortNumberLabel)
        Me.Controls.Add(Me.VRPortNumberNumericUpDown)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.VROptionsCancelButton)
        Me.Controls.Add(Me.VROptionsSaveButton)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VROptionsForm"
        Me.Text = "VROptionsForm"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.VRPortNumberNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VROptionsSaveButton As System.Windows.Forms.Button
    Friend WithEvents VROptionsCancelButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents VRDisplayNonADSBRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents VRDisplayAllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents VRPortNumberNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents VRPortNumberLabel As System.Windows.Forms.Label
End Class
