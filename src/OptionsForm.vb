' Lets the user edit the program's persisted settings: data file and image folder paths, which
' grid columns are shown, the aircraft delete timeout, the home latitude and longitude, and which
' feed to use. Load copies My.Settings into the controls and into the form's working path fields,
' then marks loading finished and clears the change flag. Each edit handler sets that flag again.
' When the flag is set, Save validates the numbers and writes columns, paths, numbers and feed
' choice back to My.Settings; it always records the window position and size, persists, closes and
' re-enables MainForm. Cancel closes without persisting, and column visibility is applied directly
' to MainModule.DataGridColumnsArray both on load and on save.
Imports System.Windows.Forms
Imports System.IO

''' <summary>
''' Holds working copies of the path settings so that browsing does not touch My.Settings until
''' Save; an empty string in any of them means no path is assigned.
''' </summary>
Public Class OptionsForm
    ' set if there is any change so that program can ask if we want to save it
    Private OptionsChangesMade As Boolean = False

    ' temporary variables for saving options data
    Private OptionsBasestationSQBFilename As String = ""
    Private OptionsCountriesDatFilename As String = ""
    Private OptionsCountryFlagsFolder As String = ""
    Private OptionsOperatorFlagsFolder As String = ""
    Private OptionsSilhouettesFolder As String = ""
    Private OptionsConfigurationFilename As String = ""

    ' set when we have finished loading all info into dialog to prevent state change handling happening as part of the loading
    Private OptionsFormLoaded As Boolean = False

    ''' <summary>
    ''' Each path setting is shown in its label and copied to its working field only when non-empty.
    ''' An empty setting leaves the field empty and shows &lt;Not Assigned&gt;, so a later Save
    ''' writes the empty string back unchanged.
    ''' </summary>
    Private Sub OptionsForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays Nothing when no visibility string is saved, and then every column keeps the
        ' checked state that InitialiseCheckedListBox gives it.
        Dim ColumnsVisibleArray As String() = Nothing

        ' Basestation.sqb
        If Len(My.Settings.BasestationDatabaseFilename) > 0 Then
            OptionsBasestationSQBFilename = My.Settings.BasestationDatabaseFilename
            BasestationSQBFilenameLabel.Text = My.Settings.BasestationDatabaseFilename
        Else
            BasestationSQBFilenameLabel.Text = "<Not Assigned>"
        End If

        ' Countries.dat
        If Len(My.Settings.CountriesDatFilename) > 0 Then
            OptionsCountriesDatFilename = My.Settings.CountriesDatFilename
            CountriesDatFilenameLabel.Text = My.Settings.CountriesDatFilename
        Else
            CountriesDatFilenameLabel.Text = "<Not Assigned>"
        End If

        ' CountryFlags BMPflags folder
        If Len(My.Settings.CountryFlagsFolder) > 0 Then
            OptionsCountryFlagsFolder = My.Settings.CountryFlagsFolder
            CountryFlagsFolderLabel.Text = My.Settings.CountryFlagsFolder
        Else
            CountryFlagsFolderLabel.Text = "<Not Assigned>"
        End If

        ' Operator flags folder
        If Len(My.Settings.OperatorFlagsFolder) > 0 Then
            OptionsOperatorFlagsFolder = My.Settings.OperatorFlagsFolder
            OperatorFlagsFolderLabel.Text = My.Settings.OperatorFlagsFolder
        Else
            OperatorFlagsFolderLabel.Text = "<Not Assigned>"
        End If

        ' Silhouettes BMP Images folder
        If Len(My.Settings.SilhouettesFolder) > 0 Then
            OptionsSilhouettesFolder = My.Settings.SilhouettesFolder
            SilhouettesFolderLabel.Text = My.Settings.SilhouettesFolder
        Else
            SilhouettesFolderLabel.Text = "<Not Assigned>"
        End If

        ' Configuration file
        If Len(My.Settings.ConfigurationFilename) > 0 Then
            OptionsConfigurationFilename = My.Settings.ConfigurationFilename
            ConfigurationFilenameLabel.Text = My.Settings.ConfigurationFilename
        Else
            ConfigurationFilenameLabel.Text = "<Not Assigned>"
        End If

        ColumnsSelectionLabel.Text = "Uncheck to remove from display"

        ' checked list box with column visibility and order
        InitialiseCheckedListBox()

        ' set checkboxes for visibility
        If Len(My.Settings.ColumnVisible) > 0 Then
            ' transfer visibility string to array
            ColumnsVisibleArray = {}
            ' Example: "True,False,True" splits into three elements with UBound 2. Each element
            ' must be text that CBool accepts, such as True, False or a number; other text makes
            ' CBool raise an exception that this handler does not catch.
            ColumnsVisibleArray = Split(My.Settings.ColumnVisible, ",")

            ' The upper bound is the smaller of the saved count and the column count. Extra saved
            ' entries are ignored, and a shorter string leaves the remaining columns checked with
            ' their Visible untouched. Example: 3 entries and 5 columns loop over indexes 0 to 2.
            For Idx As Integer = 0 To Math.Min(UBound(ColumnsVisibleArray), MainModule.NUMBEROFUSERCOLUMNS - 1)
                If CBool(ColumnsVisibleArray(Idx)) Then
                    ' Both the list box and the shared column array are set, so the columns
                    ' reflect the saved string even if Save is never pressed.
                    ColumnsCheckedListBox.SetItemCheckState(Idx, CheckState.Checked)
                    MainModule.DataGridColumnsArray(Idx).Visible = True
                Else
                    ColumnsCheckedListBox.SetItemCheckState(Idx, CheckState.Unchecked)
                    MainModule.DataGridColumnsArray(Idx).Visible = False
                End If
            Next
        End If

        ' Both branches assign the saved value, and the NumericUpDown raises an exception if that
        ' value lies outside the control's Minimum and Maximum. A saved 0 still loads, but Save
        ' refuses it, so the user must raise it before saving any change.
        If My.Settings.DeleteTimeout = 0 Then
            DeleteTimeoutNumericUpDown.Value = 0
        Else
            DeleteTimeoutNumericUpDown.Value = My.Settings.DeleteTimeout
        End If

        ' some dynamic layout settings
        DeleteTimeoutLabel.Left = 143
        ' The up-down is placed 30 pixels to the right of its label's left edge, which is fixed at
        ' 143 just above.
        DeleteTimeoutNumericUpDown.Left = DeleteTimeoutLabel.Left + 30
        DeleteTimeoutLabel.Text = "Delete from aircraft list after (mins)"

        LatitudeLabel.Text = "Latitude :" & vbCrLf & "N +ve, S -ve"
        LongitudeLabel.Text = "Longitude :" & vbCrLf & "E +ve, W -ve"

        ' The saved values are numbers and are converted to text in the current culture. These
        ' assignments raise TextChanged, which sets OptionsChangesMade until the end of Load
        ' clears it.
        LatitudeTextBox.Text = My.Settings.HomeLatitude
        LongitudeTextBox.Text = My.Settings.HomeLongitude

        ' data feed
        If My.Settings.UseBasestationFeed Then
            ' Exactly one radio button is checked from the saved Boolean. The CheckedChanged
            ' handlers ignore these changes because OptionsFormLoaded is still False.
            UseBasestationFeedRadioButton.Checked = True
            UseLogFileFeedRadioButton.Checked = False
        Else
            UseBasestationFeedRadioButton.Checked = False
            UseLogFileFeedRadioButton.Checked = True
        End If

        ' position reset all columns checkbox to the left so it does not overlay other display areas and set to invisible and false
        ResetAllColumnsCheckBox.Left = 143
        ResetAllColumnsCheckBox.Checked = False
        ResetAllColumnsCheckBox.Visible = False

        ' Saved sizes below 538 high or 343 wide are raised to those minimums; for example, a
        ' saved height of 400 opens at 538.
        If My.Settings.OptionsFormHeight < 538 Then
            Me.Height = 538
        Else
            Me.Height = My.Settings.OptionsFormHeight
        End If
        If My.Settings.OptionsFormWidth < 343 Then
            Me.Width = 343
        Else
            Me.Width = My.Settings.OptionsFormWidth
        End If
        ' Position is taken from the settings as saved. Only Save updates it, so closing with
        ' Cancel keeps the previous position.
        Me.Left = My.Settings.OptionsFormX
        Me.Top = My.Settings.OptionsFormY

        ' Setting OptionsFormLoaded here, and clearing OptionsChangesMade straight after, discards
        ' the change marks raised by the control assignments above, so only edits made after
        ' loading count as changes.
        OptionsFormLoaded = True
        ' set after form load completed
        OptionsChangesMade = False

    End Sub

    ''' <summary>
    ''' Opens a file dialog through FileUtilities, passing the current working path, and reads that
    ''' field afterwards. On OK the label shows whatever the field then holds; on any other result
    ''' the path is cleared to empty.
    ''' </summary>
    Private Sub BasestationSQBButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BasestationSQBButton.Click
        Dim ResultCode As DialogResult = DialogResult.None

        ' get filename
        FileUtilities.GetFilenameByDialog(17, "Point to Basestation.sqb ", "BaseStation SQB (*.sqb)|*.sqb", OptionsBasestationSQBFilename, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            BasestationSQBFilenameLabel.Text = OptionsBasestationSQBFilename
        Else
            MsgBox("Basestation Database not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsBasestationSQBFilename = ""
            BasestationSQBFilenameLabel.Text = "<Not Assigned>"
        End If

        ' The flag is set on every outcome, including a cancelled dialog that cleared the path, so
        ' a later Save writes the cleared value.
        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Same pattern as the database button, applied to the countries data file and its working
    ''' field.
    ''' </summary>
    Private Sub CountriesDatButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountriesDatButton.Click
        Dim ResultCode As DialogResult = DialogResult.None

        ' get filename
        FileUtilities.GetFilenameByDialog(17, "Point to Countries.dat file ", "Countries.dat (*.dat)|*.dat", OptionsCountriesDatFilename, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            CountriesDatFilenameLabel.Text = OptionsCountriesDatFilename
        Else
            MsgBox("Countries.dat file not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsCountriesDatFilename = ""
            CountriesDatFilenameLabel.Text = "<Not Assigned>"
        End If

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Picks the country flags folder. Choosing a folder without bitmap files only produces a
    ''' warning, and the path is still kept.
    ''' </summary>
    Private Sub CountryFlagsFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CountryFlagsFolderButton.Click
        Dim ResultCode As DialogResult = DialogResult.None
        Dim BMPFlagsFoundFlag As Boolean = False
        Dim LCFileArray As String()

        ' get folder name
        FileUtilities.GetFoldernameByDialog(17, "Point to Folder containing the Country Flags ", OptionsCountryFlagsFolder, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            CountryFlagsFolderLabel.Text = OptionsCountryFlagsFolder

            ' check that at least 1 flag file is present
            LCFileArray = {}
            Try
                ' Directory.GetFiles lists only the top level of the folder. It throws if the
                ' folder is missing or unreadable; the scan is then skipped and the error is
                ' reported, while the chosen path stays set.
                LCFileArray = Directory.GetFiles(OptionsCountryFlagsFolder)
                For Idx As Integer = LBound(LCFileArray) To UBound(LCFileArray)
                    ' The extension test upper-cases the extension, so both a.bmp and a.BMP match,
                    ' and the loop stops at the first match. An empty folder gives UBound -1, so
                    ' the loop body never runs and the warning follows.
                    If UCase(Path.GetExtension(LCFileArray(Idx))) = ".BMP" Then
                        BMPFlagsFoundFlag = True
                        Exit For
                    End If
                Next

                If Not BMPFlagsFoundFlag Then
                    MsgBox("No 'bmp' files in folder " & OptionsCountryFlagsFolder & vbCrLf & "No Country Flags will be displayed.", vbInformation, "BS Acars Aircraft List v0.15")
                End If

            Catch ex As Exception
                ' Slots 1 and 2 of MainModule.ErrorParameter are filled before ProcessErrorMessage
                ' is called with a routine label and the exception text.
                MainModule.ErrorParameter(1).ParamName = "OptionsCountryFlagsFolder"
                MainModule.ErrorParameter(1).ParamValue = OptionsCountryFlagsFolder
                MainModule.ErrorParameter(2).ParamName = "UBound(LCFileArray)"
                MainModule.ErrorParameter(2).ParamValue = CStr(UBound(LCFileArray))

                ErrorUtilities.ProcessErrorMessage("LoadCountryFlags", ex.Message)
            End Try
        Else
            MsgBox("Country Flags folder not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsCountryFlagsFolder = ""
            CountryFlagsFolderLabel.Text = "<Not Assigned>"
        End If

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Same flow as the country flags button, applied to the operator flags folder and its working
    ''' field.
    ''' </summary>
    Private Sub OperatorFlagsFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperatorFlagsFolderButton.Click
        Dim ResultCode As DialogResult = DialogResult.None
        Dim BMPFlagsFoundFlag As Boolean = False
        Dim LFFileArray As String()

        ' get folder name
        FileUtilities.GetFoldernameByDialog(17, "Point to Folder containing the Operator Flags ", OptionsOperatorFlagsFolder, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            OperatorFlagsFolderLabel.Text = OptionsOperatorFlagsFolder

            ' check that at least 1 flag file is present
            LFFileArray = {}
            Try
                LFFileArray = Directory.GetFiles(OptionsOperatorFlagsFolder)
                For Idx As Integer = LBound(LFFileArray) To UBound(LFFileArray)
                    If UCase(Path.GetExtension(LFFileArray(Idx))) = ".BMP" Then
                        BMPFlagsFoundFlag = True
                        Exit For
                    End If
                Next

                If Not BMPFlagsFoundFlag Then
                    MsgBox("No 'bmp' files in folder " & OptionsOperatorFlagsFolder & vbCrLf & "No Operator Flags will be displayed.", vbInformation, "BS Acars Aircraft List v0.15")
                End If

            Catch ex As Exception
                MainModule.ErrorParameter(1).ParamName = "OptionsOperatorFlagsFolder"
                MainModule.ErrorParameter(1).ParamValue = OptionsOperatorFlagsFolder
                MainModule.ErrorParameter(2).ParamName = "UBound(LFFileArray)"
                MainModule.ErrorParameter(2).ParamValue = CStr(UBound(LFFileArray))

                ErrorUtilities.ProcessErrorMessage("LoadOperatorFlags", ex.Message)
            End Try
        Else
            MsgBox("Operator Flags folder not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsOperatorFlagsFolder = ""
            OperatorFlagsFolderLabel.Text = "<Not Assigned>"
        End If

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Same flow as the flag folder buttons, applied to the silhouettes folder and its working
    ''' field.
    ''' </summary>
    Private Sub SilhouettesFolderButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SilhouettesFolderButton.Click
        Dim ResultCode As DialogResult = DialogResult.None
        Dim BMPFlagsFoundFlag As Boolean = False
        Dim LSFileArray As String()

        ' get folder name
        FileUtilities.GetFoldernameByDialog(17, "Point to Folder containing the Aircraft Silhouettes ", OptionsSilhouettesFolder, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            SilhouettesFolderLabel.Text = OptionsSilhouettesFolder

            ' check that at least 1 silhouette file is present
            LSFileArray = {}
            Try
                LSFileArray = Directory.GetFiles(OptionsSilhouettesFolder)
                For Idx As Integer = LBound(LSFileArray) To UBound(LSFileArray)
                    If UCase(Path.GetExtension(LSFileArray(Idx))) = ".BMP" Then
                        BMPFlagsFoundFlag = True
                        Exit For
                    End If
                Next

                If Not BMPFlagsFoundFlag Then
                    MsgBox("No 'bmp' files in folder " & OptionsSilhouettesFolder & vbCrLf & "No Silhouettes will be displayed.", vbInformation, "BS Acars Aircraft List v0.15")
                End If

            Catch ex As Exception
                MainModule.ErrorParameter(1).ParamName = "OptionsSilhouettesFolder"
                MainModule.ErrorParameter(1).ParamValue = OptionsSilhouettesFolder
                MainModule.ErrorParameter(2).ParamName = "UBound(LSFileArray)"
                MainModule.ErrorParameter(2).ParamValue = CStr(UBound(LSFileArray))

                ErrorUtilities.ProcessErrorMessage("LoadOperatorFlags", ex.Message)
            End Try
        Else
            MsgBox("Silhouettes folder not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsSilhouettesFolder = ""
            SilhouettesFolderLabel.Text = "<Not Assigned>"
        End If

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Same flow as the other file buttons, filtered to .ini files, for the configuration file
    ''' path.
    ''' </summary>
    Private Sub ConfigurationFilenameButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConfigurationFilenameButton.Click
        Dim ResultCode As DialogResult = DialogResult.None

        ' get filename
        FileUtilities.GetFilenameByDialog(17, "Point to Configuration file ", "TortaTra.ini (*.ini)|*.ini", OptionsConfigurationFilename, ResultCode)
        If ResultCode = Windows.Forms.DialogResult.OK Then
            ConfigurationFilenameLabel.Text = OptionsConfigurationFilename
        Else
            MsgBox("Configuration file not selected", vbExclamation, "BS Acars Aircraft List v0.15")
            OptionsConfigurationFilename = ""
            ConfigurationFilenameLabel.Text = "<Not Assigned>"
        End If

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Fills the list with one checked item per user column, in array order. Load and Save both
    ''' rely on an item's index matching its index in DataGridColumnsArray.
    ''' </summary>
    Private Sub InitialiseCheckedListBox()
        ColumnsCheckedListBox.CheckOnClick = True
        ColumnsCheckedListBox.Name = "CheckedListBox1"
        ColumnsCheckedListBox.TabIndex = 1
        ColumnsCheckedListBox.SelectionMode = SelectionMode.One
        ColumnsCheckedListBox.ThreeDCheckBoxes = True

        For idx As Integer = 0 To MainModule.NUMBEROFUSERCOLUMNS - 1
            ' Items are appended rather than replaced, and Load calls this before it applies the
            ' saved visibility over these initial checks.
            ColumnsCheckedListBox.Items.Add(MainModule.DataGridColumnsArray(idx).ColumnName, True)
        Next
    End Sub

    Private Sub ColumnsCheckedListBox_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColumnsCheckedListBox.SelectedValueChanged
        ' Marks a change when the selected item in the column list changes.
        OptionsChangesMade = True
    End Sub

    Private Sub DeleteTimeoutNumericUpDown_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteTimeoutNumericUpDown.ValueChanged
        ' This can also fire while Load assigns the saved value, but the end of Load clears that
        ' mark.
        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Keeps the two feed buttons opposite each other by hand. Setting the other button raises its
    ''' own handler, which finds the states already consistent, so the exchange settles after one
    ''' round.
    ''' </summary>
    Private Sub UseBasestationFeedRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles UseBasestationFeedRadioButton.CheckedChanged
        If OptionsFormLoaded Then
            If UseBasestationFeedRadioButton.Checked Then
                UseLogFileFeedRadioButton.Checked = False
            Else
                UseLogFileFeedRadioButton.Checked = True
            End If
            OptionsChangesMade = True
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the handler above. Until OptionsFormLoaded is True, neither handler changes
    ''' anything.
    ''' </summary>
    Private Sub UseLogFileFeedRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles UseLogFileFeedRadioButton.CheckedChanged
        If OptionsFormLoaded Then
            If UseLogFileFeedRadioButton.Checked Then
                UseBasestationFeedRadioButton.Checked = False
            Else
                UseBasestationFeedRadioButton.Checked = True
            End If
            OptionsChangesMade = True
        End If
    End Sub

    ''' <summary>
    ''' Applies and persists the dialog. With no changes, only the window geometry is stored. With
    ''' changes, invalid numbers stop the handler before anything is written, and the form stays
    ''' open for correction.
    ''' </summary>
    Private Sub OptionsSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsSaveButton.Click
        Dim ColumnsVisibleString As String = ""

        If OptionsChangesMade Then
            ' The numbers are checked before anything is stored, so a Save that stops on invalid
            ' input leaves the settings and the columns as they were.
            If DeleteTimeoutNumericUpDown.Value < 1 Then
                MsgBox("Timeout can not be 0", vbExclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
            ' IsNumeric and CDbl both follow the current culture, so text that passes here also
            ' converts below; for example, -12.345 is accepted where the decimal separator is a
            ' point.
            If Not IsNumeric(LatitudeTextBox.Text) Then
                MsgBox("Latitude must be a number e.g. -12.345", vbExclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
            If Not IsNumeric(LongitudeTextBox.Text) Then
                MsgBox("Longitude must be a number e.g. 123.456", vbExclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If

            ' save options
            For idx As Integer = 0 To MainModule.NUMBEROFUSERCOLUMNS - 1
                ' Any state other than Unchecked, including Indeterminate, counts as visible. Each
                ' column's flag is appended as True or False, followed by a comma.
                If ColumnsCheckedListBox.GetItemCheckState(idx) <> CheckState.Unchecked Then
                    MainModule.DataGridColumnsArray(idx).Visible = True
                    ColumnsVisibleString = ColumnsVisibleString & CStr(MainModule.DataGridColumnsArray(idx).Visible) & ","
                Else
                    MainModule.DataGridColumnsArray(idx).Visible = False
                    ColumnsVisibleString = ColumnsVisibleString & CStr(MainModule.DataGridColumnsArray(idx).Visible) & ","
                End If
            Next

            ' Drops the trailing comma. Example: checked, unchecked, checked builds
            ' "True,False,True," and becomes "True,False,True", the format Load splits. This needs
            ' at least one column, because with none the length passed would be -1 and
            ' Strings.Left would raise.
            ColumnsVisibleString = Strings.Left(ColumnsVisibleString, Len(ColumnsVisibleString) - 1)
            My.Settings.ColumnVisible = ColumnsVisibleString

            ' Paths are copied from the working fields, so a cleared path is stored as an empty
            ' string and shown as <Not Assigned> on the next Load.
            My.Settings.BasestationDatabaseFilename = OptionsBasestationSQBFilename
            My.Settings.CountriesDatFilename = OptionsCountriesDatFilename
            My.Settings.CountryFlagsFolder = OptionsCountryFlagsFolder
            My.Settings.OperatorFlagsFolder = OptionsOperatorFlagsFolder
            My.Settings.SilhouettesFolder = OptionsSilhouettesFolder
            My.Settings.ConfigurationFilename = OptionsConfigurationFilename

            ' extract numerics
            ' The control has no decimal places and a maximum of 999999, so the value fits an
            ' Integer.
            My.Settings.DeleteTimeout = CInt(DeleteTimeoutNumericUpDown.Value)
            My.Settings.HomeLatitude = CDbl(LatitudeTextBox.Text)
            My.Settings.HomeLongitude = CDbl(LongitudeTextBox.Text)

            ' Only the first radio button is stored; Load derives the other one from it.
            My.Settings.UseBasestationFeed = UseBasestationFeedRadioButton.Checked
        End If

        ' Geometry is saved even when nothing else changed, and Load applies the 538 by 343
        ' minimum when it reads the size back.
        My.Settings.OptionsFormX = Me.Left
        My.Settings.OptionsFormY = Me.Top
        My.Settings.OptionsFormHeight = Me.Height
        My.Settings.OptionsFormWidth = Me.Width

        ' persist all settings
        My.Settings.Save()

        ' close options dialog
        Me.Close()

        ' reenable mainform
        MainForm.Enabled = True
        MainForm.Activate()
    End Sub

    ''' <summary>
    ''' Closes without storing geometry or calling My.Settings.Save. The message only reports that
    ''' edits were made.
    ''' </summary>
    Private Sub OptionsCancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsCancelButton.Click

        ' Cancel does not call My.Settings.Save, and a Save that stopped on invalid input wrote
        ' nothing, so the settings stay as they were.
        If OptionsChangesMade Then
            MsgBox("Changes discarded", vbInformation, "BS Acars Aircraft List v0.15")
        End If

        ' close options dialog
        Me.Close()

        ' reenable mainform
        MainForm.Enabled = True
        MainForm.Activate()
    End Sub

    ''' <summary>
    ''' Every keystroke marks a change; whether the text is a number is checked only at Save.
    ''' </summary>
    Private Sub LatitudeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LatitudeTextBox.TextChanged

        OptionsChangesMade = True
    End Sub

    ''' <summary>
    ''' Same as the latitude box: any edit marks a change, and validation waits for Save.
    ''' </summary>
    Private Sub LongitudeTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LongitudeTextBox.TextChanged

        OptionsChangesMade = True
    End Sub
End Class
