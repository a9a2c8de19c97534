<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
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
        Me.BasestationSQBButton = New System.Windows.Forms.Button()
        Me.BasestationSQBFilenameLabel = New System.Windows.Forms.Label()
        Me.OperatorFlagsFolderButton = New System.Windows.Forms.Button()
        Me.OperatorFlagsFolderLabel = New System.Windows.Forms.Label()
        Me.SilhouettesFolderButton = New System.Windows.Forms.Button()
        Me.SilhouettesFolderLabel = New System.Windows.Forms.Label()
        Me.ConfigurationFilenameButton = New System.Windows.Forms.Button()
        Me.ConfigurationFilenameLabel = New System.Windows.Forms.Label()
        Me.ColumnsCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.ColumnsSelectionLabel = New System.Windows.Forms.Label()
        Me.DeleteTimeoutNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.DeleteTimeoutLabel = New System.Windows.Forms.Label()
        Me.ResetAllColumnsCheckBox = New System.Windows.Forms.CheckBox()
        Me.OptionsSaveButton = New System.Windows.Forms.Button()
        Me.OptionsCancelButton = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.UseLogFileFeedRadioButton = New System.Windows.Forms.RadioButton()
        Me.UseBasestationFeedRadioButton = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.LongitudeLabel = New System.Windows.Forms.Label()
        Me.LatitudeLabel = New System.Windows.Forms.Label()
        Me.HomeLocationLabel = New System.Windows.Forms.Label()
        Me.LongitudeTextBox = New System.Windows.Forms.TextBox()
        Me.LatitudeTextBox = New System.Windows.Forms.TextBox()
        Me.CountriesDatButton = New System.Windows.Forms.Button()
        Me.CountriesDatFilenameLabel = New System.Windows.Forms.Label()
        Me.CountryFlagsFolderButton = New System.Windows.Forms.Button()
        Me.CountryFlagsFolderLabel = New System.Windows.Forms.Label()
        CType(Me.DeleteTimeoutNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'BasestationSQBButton
        '
        Me.BasestationSQBButton.Location = New System.Drawing.Point(13, 7)
        Me.BasestationSQBButton.Name = "BasestationSQBButton"
        Me.BasestationSQBButton.Size = New System.Drawing.Size(171, 23)
        Me.BasestationSQBButton.TabIndex = 1
        Me.BasestationSQBButton.Text = "Basestation SQB File"
        Me.BasestationSQBButton.UseVisualStyleBackColor = True
        '
        'BasestationSQBFilenameLabel
        '
        Me.BasestationSQBFilenameLabel.AutoSize = True
        Me.BasestationSQBFilenameLabel.Location = New System.Drawing.Point(13, 33)
        Me.BasestationSQBFilenameLabel.Name = "BasestationSQBFilenameLabel"
        Me.BasestationSQBFilenameLabel.Size = New System.Drawing.Size(39, 13)
        Me.BasestationSQBFilenameLabel.TabIndex = 2
        Me.BasestationSQBFilenameLabel.Text = "Label1"
        '
        'OperatorFlagsFolderButton
        '
        Me.OperatorFlagsFolderButton.Location = New System.Drawing.Point(12, 138)
        Me.OperatorFlagsFolderButton.Name = "OperatorFlagsFolderButton"
        Me.OperatorFlagsFolderButton.Size = New System.Drawing.Size(172, 22)
        Me.OperatorFlagsFolderButton.TabIndex = 3
        Me.OperatorFlagsFolderButton.Text = "Operator Flags Folder"
        Me.OperatorFlagsFolderButton.UseVisualStyleBackColor = True
        '
        'OperatorFlagsFolderLabel
        '
        Me.OperatorFlagsFolderLabel.AutoSize = True
        Me.OperatorFlagsFolderLabel.Location = New System.Drawing.Point(12, 163)
        Me.OperatorFlagsFolderLabel.Name = "OperatorFlagsFolderLabel"
        Me.OperatorFlagsFolderLabel.Size = New System.Drawing.Size(39, 13)
        Me.OperatorFlagsFolderLabel.TabIndex = 4
        Me.OperatorFlagsFolderLabel.Text = "Label1"
        '
        'SilhouettesFolderButton
        '
        Me.SilhouettesFolderButton.Location = New System.Drawing.Point(12, 179)
        Me.SilhouettesFolderButton.Name = "SilhouettesFolderButton"
        Me.SilhouettesFolderButton.Size = New System.Drawing.Size(172, 23)
        Me.SilhouettesFolderButton.TabIndex = 5
        Me.SilhouettesFolderButton.Text = "Silouettes Folder"
        Me.SilhouettesFolderButton.UseVisualStyleBackColor = True
        '
        'SilhouettesFolderLabel
        '
        Me.SilhouettesFolderLabel.AutoSize = True
        Me.SilhouettesFolderLabel.Location = New System.Drawing.Point(12, 205)
        Me.SilhouettesFolderLabel.Name = "SilhouettesFolderLabel"
        Me.SilhouettesFolderLabel.Size = New System.Drawing.Size(39, 13)
        Me.SilhouettesFolderLabel.TabIndex = 6
        Me.SilhouettesFolderLabel.Text = "Label1"
        '
        'ConfigurationFilenameButton
        '
        Me.ConfigurationFilenameButton.Location = New System.Drawing.Point(12, 221)
        Me.ConfigurationFilenameButton.Name = "ConfigurationFilenameButton"
        Me.ConfigurationFilenameButton.Size = New System.Drawing.Size(172, 23)
        Me.ConfigurationFilenameButton.TabIndex = 7
        Me.ConfigurationFilenameButton.Text = "Acars Configuration File"
        Me.ConfigurationFilenameButton.UseVisualStyleBackColor = True
        '
        'ConfigurationFilenameLabel
        '
        Me.ConfigurationFilenameLabel.AutoSize = True
        Me.ConfigurationFilenameLabel.Location = New System.Drawing.Point(12, 247)
        Me.ConfigurationFilenameLabel.Name = "ConfigurationFilenameLabel"
        Me.ConfigurationFilenameLabel.Size = New System.Drawing.Size(39, 13)
        Me.ConfigurationFilenameLabel.TabIndex = 8
        Me.ConfigurationFilenameLabel.Text = "Label1"
        '
        'ColumnsCheckedListBox
        '
        Me.ColumnsCheckedListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ColumnsCheckedListBox.FormattingEnabled = True
        Me.ColumnsCheckedListBox.Location = New System.Drawing.Point(12, 285)
        Me.ColumnsCheckedListBox.Name = "ColumnsCheckedListBox"
        Me.ColumnsCheckedListBox.Size = New System.Drawing.Size(126, 169)
        Me.ColumnsCheckedListBox.TabIndex = 11
        '
        'ColumnsSelectionLabel
        '
        Me.ColumnsSelectionLabel.AutoSize = True
        Me.ColumnsSelectionLabel.Location = New System.Drawing.Point(13, 268)
        Me.ColumnsSelectionLabel.Name = "ColumnsSelectionLabel"
        Me.ColumnsSelectionLabel.Size = New System.Drawing.Size(39, 13)
        Me.ColumnsSelectionLabel.TabIndex = 12
        Me.ColumnsSelectionLabel.Text = "Label1"
        '
        'DeleteTimeoutNumericUpDown
        '
        Me.DeleteTimeoutNumericUpDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteTimeoutNumericUpDown.Location = New System.Drawing.Point(182, 306)
        Me.DeleteTimeoutNumericUpDown.Maximum = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.DeleteTimeoutNumericUpDown.Name = "DeleteTimeoutNumericUpDown"
        Me.DeleteTimeoutNumericUpDown.Size = New System.Drawing.Size(48, 20)
        Me.DeleteTimeoutNumericUpDown.TabIndex = 17
        '
        'DeleteTimeoutLabel
        '
        Me.DeleteTimeoutLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.DeleteTimeoutLabel.AutoSize = True
        Me.DeleteTimeoutLabel.Location = New System.Drawing.Point(145, 290)
        Me.DeleteTimeoutLabel.Name = "DeleteTimeoutLabel"
        Me.DeleteTimeoutLabel.Size = New System.Drawing.Size(39, 13)
        Me.DeleteTimeoutLabel.TabIndex = 18
        Me.DeleteTimeoutLabel.Text = "Label1"
        '
        'ResetAllColumnsCheckBox
        '
        Me.ResetAllColumnsCheckBox.AutoSize = True
        Me.ResetAllColumnsCheckBox.Location = New System.Drawing.Point(13, 434)
        Me.ResetAllColumnsCheckBox.Name = "ResetAllColumnsCheckBox"
        Me.ResetAllColumnsCheckBox.Size = New System.Drawing.Size(111, 17)
        Me.ResetAllColumnsCheckBox.TabIndex = 19
        Me.ResetAllColumnsCheckBox.Text = "Reset All Columns"
        Me.ResetAllColumnsCheckBox.UseVisualStyleBackColor = True
        '
        'OptionsSaveButton
        '
        Me.OptionsSaveButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OptionsSaveButton.Location = New System.Drawing.Point(74, 471)
        Me.OptionsSaveButton.Name = "OptionsSaveButton"
        Me.OptionsSaveButton.Size = New System.Drawing.Size(75, 23)
        Me.OptionsSaveButton.TabIndex = 20
        Me.OptionsSaveButton.Text = "Save"
        Me.OptionsSaveButton.UseVisualStyleBackColor = True
        '
        'OptionsCancelButton
        '
        Me.OptionsCancelButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OptionsCancelButton.Location = New System.Drawing.Point(176, 471)
        Me.OptionsCancelButton.Name = "OptionsCancelButton"
        Me.OptionsCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.OptionsCancelButton.TabIndex = 21
        Me.OptionsCancelButton.Text = "Cancel"
        Me.OptionsCancelButton.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.UseLogFileFeedRadioButton)
        Me.Panel1.Controls.Add(Me.UseBasestationFeedRadioButton)
        Me.Panel1.Location = New System.Drawing.Point(144, 419)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(174, 44)
        Me.Panel1.TabIndex = 22
        '
        'UseLogFileFeedRadioButton
        '
        Me.UseLogFileFeedRadioButton.AutoSize = True
        Me.UseLogFileFeedRadioButton.Location = New System.Drawing.Point(3, 24)
        Me.UseLogFileFeedRadioButton.Name = "UseLogFileFeedRadioButton"
        Me.UseLogFileFeedRadioButton.Size = New System.Drawing.Size(169, 17)
        Me.UseLogFileFeedRadioButton.TabIndex = 1
        Me.UseLogFileFeedRadioButton.TabStop = True
        Me.UseLogFileFeedRadioButton.Text = "Use Basestation Acars Log file"
        Me.UseLogFileFeedRadioButton.UseVisualStyleBackColor = True
        '
        'UseBasestationFeedRadioButton
        '
        Me.UseBasestationFeedRadioButton.AutoSize = True
        Me.UseBasestationFeedRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.UseBasestationFeedRadioButton.Name = "UseBasestationFeedRadioButton"
        Me.UseBasestationFeedRadioButton.Size = New System.Drawing.Size(148, 17)
        Me.UseBasestationFeedRadioButton.TabIndex = 0
        Me.UseBasestationFeedRadioButton.TabStop = True
        Me.UseBasestationFeedRadioButton.Text = "Use live Basestation Feed"
        Me.UseBasestationFeedRadioButton.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.LongitudeLabel)
        Me.Panel2.Controls.Add(Me.LatitudeLabel)
        Me.Panel2.Controls.Add(Me.HomeLocationLabel)
        Me.Panel2.Controls.Add(Me.LongitudeTextBox)
        Me.Panel2.Controls.Add(Me.LatitudeTextBox)
        Me.Panel2.Location = New System.Drawing.Point(145, 334)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(171, 79)
        Me.Panel2.TabIndex = 23
        '
        'LongitudeLabel
        '
        Me.LongitudeLabel.Location = New System.Drawing.Point(3, 43)
        Me.LongitudeLabel.Name = "LongitudeLabel"
        Me.LongitudeLabel.Size = New System.Drawing.Size(81, 31)
        Me.LongitudeLabel.TabIndex = 4
        Me.LongitudeLabel.Text = "Long"
        '
        'LatitudeLabel
        '
        Me.LatitudeLabel.Location = New System.Drawing.Point(3, 17)
        Me.LatitudeLabel.Name = "LatitudeLabel"
        Me.LatitudeLabel.Size = New System.Drawing.Size(80, 26)
        Me.LatitudeLabel.TabIndex = 3
        Me.LatitudeLabel.Text = "Lat"
        '
        'HomeLocationLabel
        '
        Me.HomeLocationLabel.AutoSize = True
        Me.HomeLocationLabel.Location = New System.Drawing.Point(3, 0)
        Me.HomeLocationLabel.Name = "HomeLocationLabel"
        Me.HomeLocationLabel.Size = New System.Drawing.Size(131, 13)
        Me.HomeLocationLabel.TabIndex = 2
        Me.HomeLocationLabel.Text = "Home Location in degrees"
        '
        'LongitudeTextBox
        '
        Me.LongitudeTextBox.Location = New System.Drawing.Point(90, 49)
        Me.LongitudeTextBox.Name = "LongitudeTextBox"
        Me.LongitudeTextBox.Size = New System.Drawing.Size(76, 20)
        Me.LongitudeTextBox.TabIndex = 1
        '
        'LatitudeTextBox
        '
        Me.LatitudeTextBox.Location = New System.Drawing.Point(90, 23)
        Me.LatitudeTextBox.Name = "LatitudeTextBox"
        Me.LatitudeTextBox.Size = New System.Drawing.Size(76, 20)
        Me.LatitudeTextBox.TabIndex = 0
        '
        'CountriesDatButton
        '
        Me.CountriesDatButton.Location = New System.Drawing.Point(12, 49)
        Me.CountriesDatButton.Name = "CountriesDatButton"
        Me.CountriesDatButton.Size = New System.Drawing.Size(172, 23)
        Me.CountriesDatButton.TabIndex = 24
        Me.CountriesDatButton.Text = "Countries.dat File"
        Me.CountriesDatButton.UseVisualStyleBackColor = True
        '
        'CountriesDatFilenameLabel
        '
        Me.CountriesDatFilenameLabel.AutoSize = True
        Me.CountriesDatFilenameLabel.Location = New System.Drawing.Point(13, 75)
        Me.CountriesDatFilenameLabel.Name = "CountriesDatFilenameLabel"
        Me.CountriesDatFilenameLabel.Size = New System.Drawing.Size(39, 13)
        Me.CountriesDatFilenameLabel.TabIndex = 25
        Me.CountriesDatFilenameLabel.Text = "Label1"
        '
        'CountryFlagsFolderButton
        '
        Me.CountryFlagsFolderButton.Location = New System.Drawing.Point(10, 91)
        Me.CountryFlagsFolderButton.Name = "CountryFlagsFolderButton"
        Me.CountryFlagsFolderButton.Size = New System.Drawing.Size(174, 23)
        Me.CountryFlagsFolderButton.TabIndex = 26
        Me.CountryFlagsFolderButton.Text = "Country Flags (BMPFlags) Folder"
        Me.CountryFlagsFolderButton.UseVisualStyleBackColor = True
        '
        'CountryFlagsFolderLabel
        '
        Me.CountryFlagsFolderLabel.AutoSize = True
        Me.CountryFlagsFolderLabel.Location = New System.Drawing.Point(13, 120)
        Me.CountryFlagsFolderLabel.Name = "CountryFlagsFolderLabel"
        Me.CountryFlagsFolderLabel.Size = New System.Drawing.Size(39, 13)
        Me.CountryFlagsFolderLabel.TabIndex = 27
        Me.CountryFlagsFolderLabel.Text = "Label1"
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(327, 502)
        Me.Controls.Add(Me.CountryFlagsFolderLabel)
        Me.Controls.Add(Me.CountryFlagsFolderButton)
        Me.Controls.Add(Me.CountriesDatFilenameLabel)
        Me.Controls.Add(Me.CountriesDatButton)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.OptionsCancelButton)
        Me.Controls.Add(Me.OptionsSaveButton)
        Me.Controls.Add(Me.ResetAllColumnsCheckBox)
        Me.Controls.Add(Me.DeleteTimeoutLabel)
        Me.Controls.Add(Me.DeleteTimeoutNumericUpDown)
        Me.Controls.Add(Me.ColumnsSelectionLabel)
        Me.Controls.Add(Me.ColumnsCheckedListBox)
        Me.Controls.Add(Me.ConfigurationFilenameLabel)
        Me.Controls.Add(Me.ConfigurationFilenameButton)
        Me.Controls.Add(Me.SilhouettesFolderLabel)
        Me.Controls.Add(Me.SilhouettesFolderButton)
        Me.Controls.Add(Me.OperatorFlagsFolderLabel)
        Me.Controls.Add(Me.OperatorFlagsFolderButton)
        Me.Controls.Add(Me.BasestationSQBFilenameLabel)
        Me.Controls.Add(Me.BasestationSQBButton)
        Me.Name = "OptionsForm"
        Me.Text = "OptionsForm"
        CType(Me.DeleteTimeoutNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BasestationSQBButton As System.Windows.Forms.Button
    Friend WithEvents BasestationSQBFilenameLabel As System.Windows.Forms.Label
    Friend WithEvents OperatorFlagsFolderButton As System.Windows.Forms.Button
    Friend WithEvents OperatorFlagsFolderLabel As System.Windows.Forms.Label
    Friend WithEvents SilhouettesFolderButton As System.Windows.Forms.Button
    Friend WithEvents SilhouettesFolderLabel As System.Windows.Forms.Label
    Friend WithEvents ConfigurationFilenameButton As System.Windows.Forms.Button
    Friend WithEvents ConfigurationFilenameLabel As System.Windows.Forms.Label
    Friend WithEvents ColumnsCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents ColumnsSelectionLabel As System.Windows.Forms.Label
    Friend WithEvents DeleteTimeoutNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents DeleteTimeoutLabel As System.Windows.Forms.Label
    Friend WithEvents ResetAllColumnsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents OptionsSaveButton As System.Windows.Forms.Button
    Friend WithEvents OptionsCancelButton As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UseLogFileFeedRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents UseBasestationFeedRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LongitudeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LatitudeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LongitudeLabel As System.Windows.Forms.Label
    Friend WithEvents LatitudeLabel As System.Windows.Forms.Label
    Friend WithEvents HomeLocationLabel As System.Windows.Forms.Label
    Friend WithEvents CountriesDatButton As System.Windows.Forms.Button
    Friend WithEvents CountriesDatFilenameLabel As System.Windows.Forms.Label
    Friend WithEvents CountryFlagsFolderButton As System.Windows.Forms.Button
    Friend WithEvents CountryFlagsFolderLabel As System.Windows.Forms.Label
End Class
