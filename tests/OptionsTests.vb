''' <summary>Jobs 2 and 3: the Options and VR Options dialogs save the settings and hand back.</summary>
Public Class OptionsTests

    <Fact>
    Public Sub OptionsSaveStoresTheSettingsAndTheMainWindowReloadsThem()
        Dim Form = OpenMainForm()
        Try
            ' Opening Options disables the main window until the dialog hands back, which the
            ' Enabled checks before and after the save cover.
            Form.OptionsButton.PerformClick()
            Dim Options = Global.TortaTra.My.MyProject.Forms.OptionsForm
            Assert.False(Form.Enabled)
            ' The database file name is set directly on the dialog's private field.
            SetPrivate(Options, "OptionsBasestationSQBFilename", "/data/Other.sqb")
            Options.DeleteTimeoutNumericUpDown.Value = 25
            Options.LatitudeTextBox.Text = "52.5"
            Options.LongitudeTextBox.Text = "-1.25"
            Options.UseLogFileFeedRadioButton.Checked = True
            ' Item 7 is SerialNo, the eighth column, so the saved visibility list has False in
            ' eighth place.
            Options.ColumnsCheckedListBox.SetItemChecked(7, False)
            Options.OptionsSaveButton.PerformClick()

            ' Reload rereads the stored settings, so the asserts see what was saved rather than
            ' values held in memory.
            Settings.Reload()
            Assert.Equal("/data/Other.sqb", Settings.BasestationDatabaseFilename)
            Assert.EndsWith("Countries.dat", Settings.CountriesDatFilename)
            Assert.Equal(25, Settings.DeleteTimeout)
            Assert.Equal(52.5, Settings.HomeLatitude)
            Assert.Equal(-1.25, Settings.HomeLongitude)
            Assert.False(Settings.UseBasestationFeed)
            Assert.StartsWith("True,True,True,True,True,True,True,False,True", Settings.ColumnVisible)
            Assert.True(Form.Enabled)
            Assert.True(Form.StartButton.Enabled)
            Assert.Equal("/data/Other.sqb", GetPrivate(Form, "BasestationDatabaseFilename"))
            Assert.Equal(52.5, GetPrivate(Form, "HomeLatitude"))
            ' SelectedForm is empty again once the dialog has handed back.
            Assert.Equal("", GetPrivate(Form, "SelectedForm"))
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsSaveWithABadNumberStoresNothingAndCancelKeepsTheOldSettings()
        Dim Form = OpenMainForm()
        Try
            Dim Database = Settings.BasestationDatabaseFilename
            Form.OptionsButton.PerformClick()
            Dim Options = Global.TortaTra.My.MyProject.Forms.OptionsForm
            SetPrivate(Options, "OptionsBasestationSQBFilename", "/data/Other.sqb")
            Options.ColumnsCheckedListBox.SetItemChecked(7, False)
            Options.LatitudeTextBox.Text = "52.5"
            ' A longitude that is not a number makes Save show one message box and store nothing,
            ' and the dialog stays open.
            Options.LongitudeTextBox.Text = "west"
            Assert.Equal(1, CloseMessageBoxes(Sub() Options.OptionsSaveButton.PerformClick()))
            Assert.True(Options.Visible)
            ' Cancel also shows one box. Afterward nothing may have changed: the database name, a
            ' home latitude of 51.47 and an empty ColumnVisible.
            Assert.Equal(1, CloseMessageBoxes(Sub() Options.OptionsCancelButton.PerformClick()))

            Assert.Equal(Database, Settings.BasestationDatabaseFilename)
            Assert.Equal(51.47, Settings.HomeLatitude)
            Assert.Equal("", Settings.ColumnVisible)
            ' Item 7, unchecked in the dialog, must not carry over to the shared column array or
            ' the grid after Cancel.
            Assert.True(Global.TortaTra.DataGridColumnsArray(7).Visible)
            Assert.True(Form.AircraftDataGrid.Columns("SerialNo").Visible)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub VROptionsOffersPort50003AndSaveStoresPortAndSendMode()
        Dim Form = OpenMainForm()
        Try
            Form.VROptionsButton.PerformClick()
            Dim VROptions = Global.TortaTra.My.MyProject.Forms.VROptionsForm
            ' Before any change, the dialog offers port 50003 and non-ADS-B sending.
            Assert.Equal(50003, VROptions.VRPortNumberNumericUpDown.Value)
            Assert.True(VROptions.VRDisplayNonADSBRadioButton.Checked)
            VROptions.VRDisplayAllRadioButton.Checked = True
            VROptions.VROptionsSaveButton.PerformClick()

            ' Only the send mode changed, so the stored port is still 50003, and the form's own
            ' copies match the settings after the save.
            Settings.Reload()
            Assert.Equal(50003, Settings.VRPortNumber)
            Assert.Equal("DISPLAYALL", Settings.VRSendPositions)
            Assert.True(Form.Enabled)
            Assert.Equal(50003, GetPrivate(Form, "VRPortNumber"))
            Assert.Equal("DISPLAYALL", GetPrivate(Form, "VRSendPositions"))
        Finally
            Form.Dispose()
        End Try
    End Sub

End Class
