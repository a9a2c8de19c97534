Option Strict Off
Option Explicit On
Imports System.Net.Sockets
Imports System.IO

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    Dim tcpClient As TcpClient

    Private Sub ExitApplication()
        Dim TempColumnString As String
        Dim i As Integer
        Dim j As Integer

        TempColumnString = ""                                                   ' Initialise the column widths saved settings string
        ' LoadDataGridSettings checks for the same NUMBEROFUSERCOLUMNS entries, otherwise every
        ' saved layout is discarded on the next start.
        My.Settings.NumberOfUserColumns = NUMBEROFUSERCOLUMNS
        For i = 0 To NUMBEROFUSERCOLUMNS - 1                                    ' Loop round each of the datagrid columns
            TempColumnString = TempColumnString & AircraftDataGrid.Columns(i).Width & ","
        Next i                                                                  ' Loop round for next datagrid column width to save
        ' Each loop leaves a comma after the last value, e.g. "80,120,". Left over, it would make
        ' Split return 20 entries and fail the 19-entry check on load.
        TempColumnString = Microsoft.VisualBasic.Left$(TempColumnString, Len(TempColumnString) - 1) ' Trim off the last comma and save column width string in the settings
        My.Settings.ColumnWidths = TempColumnString

        TempColumnString = ""                                                   ' Initialise the column order saved settings string
        For i = 0 To NUMBEROFUSERCOLUMNS - 1                                    ' Loop round each of the datagrid columns
            For j = 0 To NUMBEROFUSERCOLUMNS - 1                                ' Then loop round each of the datagrid columns to find in displayindex order
                ' The saved order string lists column numbers by display position. For example,
                ' "3,0,1,..." means column 3 is shown first, and LoadDataGridSettings reverses
                ' this by setting Columns(3).DisplayIndex = 0.
                If AircraftDataGrid.Columns(j).DisplayIndex = i Then            ' Find the i'th displayed datagrid column
                    TempColumnString = TempColumnString & j & ","               ' Add the column number to the string
                    Exit For                                                    ' Found the i'th column, so exit from the inner loop
                End If
            Next j                                                              ' Loop round for next datagrid column to find
        Next i                                                                  ' Loop round for next displayed column position
        TempColumnString = Microsoft.VisualBasic.Left$(TempColumnString, Len(TempColumnString) - 1) ' Trim off the last comma and save column order string in the settings
        My.Settings.ColumnOrder = TempColumnString

        TempColumnString = ""                                                   ' Initialise the column visibility saved settings string
        For i = 0 To NUMBEROFUSERCOLUMNS - 1                                    ' Loop round each of the datagrid columns
            ' Visible is written as "True" or "False" and is read back by implicit conversion
            ' under Option Strict Off in LoadDataGridSettings.
            TempColumnString = TempColumnString & AircraftDataGrid.Columns(i).Visible & ","
        Next i                                                                  ' Loop round for next datagrid column visibility to save
        TempColumnString = Microsoft.VisualBasic.Left$(TempColumnString, Len(TempColumnString) - 1) ' Trim off the last comma and save column visibility string in the settings
        My.Settings.ColumnVisible = TempColumnString

        My.Settings.MainFormX = Left
        My.Settings.MainFormY = Top
        My.Settings.MainFormHeight = Height
        My.Settings.MainFormWidth = Width

        ' Settings are saved before End, because End stops the process at once and nothing after
        ' it runs.
        My.Settings.Save()                                                      ' Save the settings

        End
    End Sub
    Private Sub MainForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The close is cancelled so the log-file read loop can see KeepGoing = False between its
        ' DoEvents calls and close its file. ExitTimer is armed to fire 1.5 seconds later instead.
        e.Cancel = True
        KeepGoing = False                                                       ' Stop processing data
        ' ExitExecuted stops ProcessLogFile from showing its completed or paused message and
        ' resetting the buttons while the form is shutting down.
        ExitExecuted = True
        ExitTimer.Interval = 1500
        ExitTimer.Enabled = True
    End Sub
    Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Const PROCEDURE_NAME As String = "MainForm_Load"
        Dim ex As Exception
        Try
            Text = "BS Acars Aircraft List v0.15 © dradatro 2012"
            DeleteFromGridTimer.Enabled = False ' Disable the 'DeleteFromGrid' timer
            ' The column array must be set up and the grid columns created before
            ' LoadDataGridSettings, which indexes Columns(0) to Columns(18) directly.
            InitialiseDataGridColumnsArray()                                    ' Set up the array with the column numbers, names and default widths
            InitialiseDataGridView()                                            ' Initialise the aircraft grid properties and set up the column names

            StartButton.Enabled = True
            StopButton.Enabled = False
            DisplayAllRadioButton.Enabled = False
            DisplayNonADSBRadioButton.Enabled = False

            LoadDataGridSettings()
            LoadFilesAndFolderSettings()
            LoadHomeLocation()
            LoadFormSettings()
            LoadVRSettings()
            InitialiseRegistrationPrefixArray()
            RowCountLabel.Text = ""
            LastMessageLabel.Text = ""
            Application.DoEvents()

        Catch ex
            ErrorParameter(1).ParamName = "NUMBEROFUSERCOLUMNS"
            ErrorParameter(1).ParamValue = NUMBEROFUSERCOLUMNS
            ErrorParameter(2).ParamName = "NUMBEROFSYSTEMSCOLUMNS"
            ErrorParameter(2).ParamValue = NUMBEROFSYSTEMSCOLUMNS
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try
    End Sub
    Private Sub LoadDataGridSettings()
        Const PROCEDURE_NAME As String = "LoadDataGridSettings"
        Dim i As Integer
        Dim SplitSettingsStrings() As String
        Dim TempMessageString As String
        Dim ex As Exception
        TempMessageString = ""

        Try
            ' An empty width string means no layout has been saved yet, so the grid keeps the
            ' defaults from InitialiseDataGridView.
            If Len(My.Settings.ColumnWidths) > 0 Then
                ReDim SplitSettingsStrings(-1)
                SplitSettingsStrings = Split(My.Settings.ColumnWidths, ",")
                ' Only the width string is checked for 19 entries. The order and visibility
                ' strings are expected to match because ExitApplication writes all three together.
                ' A mismatch clears all three so the defaults remain.
                If UBound(SplitSettingsStrings) <> NUMBEROFUSERCOLUMNS - 1 Then
                    My.Settings.ColumnWidths = ""
                    My.Settings.ColumnOrder = ""
                    My.Settings.ColumnVisible = ""
                    My.Settings.Save()
                    TempMessageString = "In this new version of 'TortaTra' additional columns have been added to the main displayed Aircraft List."
                    TempMessageString = TempMessageString & vbCrLf & "This will result in all your current Aircraft List" & vbCrLf
                    TempMessageString = TempMessageString & "column widths" & vbCrLf
                    TempMessageString = TempMessageString & "column order and" & vbCrLf
                    TempMessageString = TempMessageString & "visible columns being reset back to default. Sorry."
                    MsgBox(TempMessageString, MsgBoxStyle.Information, "BS Acars Aircraft List v0.15")
                Else
                    For i = 0 To UBound(SplitSettingsStrings)
                        ' The string entry becomes an integer width by implicit conversion under
                        ' Option Strict Off. A non-numeric entry raises an error, which the
                        ' handler below reports, and the remaining columns keep their defaults.
                        AircraftDataGrid.Columns(i).Width = SplitSettingsStrings(i)    ' Set the column width
                    Next i
                    ReDim SplitSettingsStrings(-1)
                    SplitSettingsStrings = Split(My.Settings.ColumnOrder, ",")
                    For i = 0 To Microsoft.VisualBasic.UBound(SplitSettingsStrings)
                        ' Entry i is the column number to place at display position i, the reverse
                        ' of how ExitApplication built the string.
                        AircraftDataGrid.Columns(CInt(SplitSettingsStrings(i))).DisplayIndex = i ' Set the column order
                    Next i
                    ReDim SplitSettingsStrings(-1)
                    SplitSettingsStrings = Split(My.Settings.ColumnVisible, ",")
                    For i = 0 To Microsoft.VisualBasic.UBound(SplitSettingsStrings)
                        AircraftDataGrid.Columns(i).Visible = SplitSettingsStrings(i) ' Set the column Visible property
                    Next i
                End If
            End If
        Catch ex
            ErrorParameter(1).ParamName = "My.Settings.ColumnWidths"
            ErrorParameter(1).ParamValue = My.Settings.ColumnWidths
            ErrorParameter(2).ParamName = "My.Settings.ColumnOrder"
            ErrorParameter(2).ParamValue = My.Settings.ColumnOrder
            ErrorParameter(3).ParamName = "My.Settings.ColumnVisible"
            ErrorParameter(3).ParamValue = My.Settings.ColumnVisible
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try

        Try
            ' Load the Deletion Timeout from the settings
            DeleteTimeOutMinutes = My.Settings.DeleteTimeout
            ' Zero means the timeout was never set, and Start is disabled until a value is chosen
            ' in Options.
            If DeleteTimeOutMinutes = 0 Then                          ' Check that the Deletion Timeout setting has a value
                MsgBox("Missing Time Out value. Select Options", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                StartButton.Enabled = False
                StopButton.Enabled = False
            Else
                StopButton.Enabled = False
            End If
        Catch ex
            ErrorParameter(1).ParamName = "My.Settings.DeleteTimeout"
            ErrorParameter(1).ParamValue = My.Settings.DeleteTimeout
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try
    End Sub
    Private Sub LoadFilesAndFolderSettings()
        Const PROCEDURE_NAME As String = "LoadFilesAndFolderSettings"
        Dim ex As Exception
        Try
            ' Load the file and folder names from the settings if available
            If Len(My.Settings.BasestationDatabaseFilename) > 0 Then
                BasestationDatabaseFilename = My.Settings.BasestationDatabaseFilename
            Else
                BasestationDatabaseFilename = ""
            End If
            If Len(My.Settings.CountriesDatFilename) > 0 Then
                CountriesDatFilename = My.Settings.CountriesDatFilename
            Else
                CountriesDatFilename = ""
            End If
            If Len(My.Settings.CountryFlagsFolder) > 0 Then
                CountryFlagsFolder = My.Settings.CountryFlagsFolder
            Else
                CountryFlagsFolder = ""
            End If
            If Len(My.Settings.OperatorFlagsFolder) > 0 Then
                OperatorFlagsFolder = My.Settings.OperatorFlagsFolder
            Else
                OperatorFlagsFolder = ""
            End If
            If Len(My.Settings.SilhouettesFolder) > 0 Then
                SilhouettesFolder = My.Settings.SilhouettesFolder
            Else
                SilhouettesFolder = ""
            End If
            If Len(My.Settings.ConfigurationFilename) > 0 Then
                ConfigurationFilename = My.Settings.ConfigurationFilename
            Else
                ConfigurationFilename = ""
            End If

            ' Start is enabled only when all six file and folder settings are non-empty. Any empty
            ' one disables it.
            If (Len(My.Settings.BasestationDatabaseFilename) = 0) Or (Len(My.Settings.CountriesDatFilename) = 0) Or (Len(My.Settings.CountryFlagsFolder) = 0) Or (Len(My.Settings.OperatorFlagsFolder) = 0) Or (Len(My.Settings.SilhouettesFolder) = 0) Or (Len(My.Settings.ConfigurationFilename) = 0) Then
                MsgBox("Missing file/path names. Select Options", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                StartButton.Enabled = False
                StopButton.Enabled = False
            Else
                StartButton.Enabled = True
                StopButton.Enabled = False
            End If

        Catch ex
            ErrorParameter(1).ParamName = "My.Settings.BasestationDatabaseFilename"
            ErrorParameter(1).ParamValue = My.Settings.BasestationDatabaseFilename
            ErrorParameter(2).ParamName = "My.Settings.CountriesDatFilename"
            ErrorParameter(2).ParamValue = My.Settings.CountriesDatFilename
            ErrorParameter(3).ParamName = "My.Settings.CountryFlagsFolder"
            ErrorParameter(3).ParamValue = My.Settings.CountryFlagsFolder
            ErrorParameter(4).ParamName = "My.Settings.OperatorFlagsFolder"
            ErrorParameter(4).ParamValue = My.Settings.OperatorFlagsFolder
            ErrorParameter(5).ParamName = "My.Settings.SilhouettesFolder"
            ErrorParameter(5).ParamValue = My.Settings.SilhouettesFolder
            ErrorParameter(6).ParamName = "My.Settings.ConfigurationFilename"
            ErrorParameter(6).ParamValue = My.Settings.ConfigurationFilename
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try
    End Sub
    Private Sub LoadFormSettings()
        Const PROCEDURE_NAME As String = "LoadFormSettings"
        Dim Ex As Exception

        Try
            ' A zero height or width means no size has been saved yet, so the default 772 by 352
            ' size is used. Position is taken as saved, which is 0,0 on the first run.
            If My.Settings.MainFormHeight = 0 Then
                Height = 352
            Else
                Height = My.Settings.MainFormHeight
            End If
            If My.Settings.MainFormWidth = 0 Then
                Width = 772
            Else
                Width = My.Settings.MainFormWidth
            End If
            Left = My.Settings.MainFormX
            Top = My.Settings.MainFormY
        Catch Ex
            ErrorParameter(1).ParamName = "My.Settings.MainFormHeight"
            ErrorParameter(1).ParamValue = My.Settings.MainFormHeight
            ErrorParameter(2).ParamName = "My.Settings.MainFormWidth"
            ErrorParameter(2).ParamValue = My.Settings.MainFormWidth
            ErrorParameter(3).ParamName = "My.Settings.MainFormX"
            ErrorParameter(3).ParamValue = My.Settings.MainFormX
            ErrorParameter(4).ParamName = "My.Settings.MainFormY"
            ErrorParameter(4).ParamValue = My.Settings.MainFormY
            ProcessErrorMessage(PROCEDURE_NAME, Ex.Message)
        End Try
    End Sub
    Private Sub LoadHomeLocation()
        Const PROCEDURE_NAME As String = "LoadHomeLocation"
        Dim ex As Exception
        Try
            ' Zero is treated as not set, so a home position exactly on the equator or the prime
            ' meridian is reported as missing and Start is disabled. When a setting is zero, the
            ' field keeps its previous value.
            If My.Settings.HomeLatitude <> 0 Then
                HomeLatitude = My.Settings.HomeLatitude
            End If
            If My.Settings.HomeLongitude <> 0 Then
                HomeLongitude = My.Settings.HomeLongitude
            End If
            If (My.Settings.HomeLatitude = 0) Or (My.Settings.HomeLongitude = 0) Then
                MsgBox("Missing Home location. Select Options", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                StartButton.Enabled = False
                StopButton.Enabled = False
            Else
                StopButton.Enabled = False
            End If
        Catch ex
            ErrorParameter(1).ParamName = "My.Settings.HomeLatitude"
            ErrorParameter(1).ParamValue = My.Settings.HomeLatitude
            ErrorParameter(2).ParamName = "My.Settings.HomeLongitude"
            ErrorParameter(2).ParamValue = My.Settings.HomeLongitude
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try
    End Sub
    Private Sub InitialiseDataGridView()
        Const PROCEDURE_NAME As String = "InitialiseDataGridView"
        Dim i As Integer
        Dim ex As Exception
        Dim ex2 As Exception
        Try
            For i = 0 To NUMBEROFGRIDCOLUMNS - 1                                                        ' Loop round to load or create each datagrid column
                ' Each column has its own handler, so a failure on one column is reported and the
                ' loop continues with the next.
                Try
                    ' ColumnType decides the cell kind: "IMAGE" gives an image column, "BOOLEAN" a
                    ' checkbox column, and any other value a text column.
                    If DataGridColumnsArray(i).ColumnType = "IMAGE" Then                                'Determine whether the current column is an image column, a checkbox column or a text column and add it appropriately
                        AircraftDataGrid.Columns.Add(New DataGridViewImageColumn)
                    ElseIf DataGridColumnsArray(i).ColumnType = "BOOLEAN" Then
                        AircraftDataGrid.Columns.Add(New DataGridViewCheckBoxColumn)                    ' Add the checkbox column to the grid
                    Else
                        AircraftDataGrid.Columns.Add(New DataGridViewTextBoxColumn)                     ' Add the text column to the grid
                    End If
                    AircraftDataGrid.Columns(i).Name = DataGridColumnsArray(i).ColumnName               ' Set up the column name in the columns collection
                    AircraftDataGrid.Columns(i).Width = DataGridColumnsArray(i).DefaultWidth            ' Set column width to the default width - values will be overwritten by user saved settings if they are different
                    AircraftDataGrid.Columns(i).Visible = DataGridColumnsArray(i).Visible               ' Set up the column visibility from the setting array - values will be overwritten by user saved settings if they are different
                    AircraftDataGrid.Columns(i).DisplayIndex = i                                        ' And the index position
                Catch ex
                    ErrorParameter(1).ParamName = "Index i"                                             ' Load the 1st parameter name and value
                    ErrorParameter(1).ParamValue = i
                    ErrorParameter(2).ParamName = "DataGridColumnsArray(i).ColumnType"  ' Load the 2nd parameter name and value
                    ErrorParameter(2).ParamValue = DataGridColumnsArray(i).ColumnType
                    ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
                End Try
            Next i
            AircraftDataGrid.AllowUserToAddRows = False                                                   ' Do not allow the user to add or delete rows from the grid
            AircraftDataGrid.AllowUserToDeleteRows = False
            AircraftDataGrid.AllowUserToOrderColumns = True                                                ' Allow the user to re-order columns in the grid
            AircraftDataGrid.AllowUserToResizeColumns = True                                               ' Allow the user to resize columns in the grid
            AircraftDataGrid.AllowUserToResizeRows = False                                                ' Do not allow the user to resize rows in the grid
            AircraftDataGrid.ReadOnly = True
            AircraftDataGrid.RowHeadersVisible = False
            AircraftDataGrid.AutoResizeColumnHeadersHeight()                              ' Set column heading height to fit new parameters
        Catch ex2
            ErrorParameter(1).ParamName = "NUMBEROFGRIDCOLUMNS"                                             ' Load the 1st parameter name and value
            ErrorParameter(1).ParamValue = NUMBEROFGRIDCOLUMNS
            ProcessErrorMessage(PROCEDURE_NAME, ex2.Message)
        End Try
    End Sub
    Private Sub MainForm_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' When the options screen closes, the parent form is made enabled again and the 'EnableChanged' event is
        ' raised.  Check if it is the options form that has closed, and if so, load the updated options and enable the start button (options screen can only be opened when data processing is stopped)
        If Me.Enabled = True And SelectedForm = "OPTIONS" Then
            SelectedForm = ""
            StartButton.Enabled = True
            LoadDataGridSettings()
            LoadFilesAndFolderSettings()
            LoadHomeLocation()
        End If
        ' When the VR options screen closes, the parent form is made enabled again and the 'EnableChanged' event is
        ' raised.  Check if it is the VR options form that has closed, and if so, load the updated VR options and enable the start button
        If Me.Enabled = True And SelectedForm = "VROPTIONS" Then
            SelectedForm = ""
            StartButton.Enabled = True
            LoadVRSettings()
        End If
    End Sub
    Private Sub StartButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartButton.Click
        Dim BackgroundWorkerInputs As BackgroundWorkerServerClass
        OptionsButton.Enabled = False                                           ' Disable the 'Options' option button
        VROptionsButton.Enabled = False
        StartButton.Enabled = False                                             ' Disable the 'Start' button
        StopButton.Enabled = True                                               ' Enable the 'Stop' button
        DisplayAllRadioButton.Enabled = True
        DisplayNonADSBRadioButton.Enabled = True
        Dim ex As Exception
        ' Countries, flags, silhouettes, templates and the server connection are loaded only on
        ' the first Start. A resume after pause only reloads the VR settings.
        If AlreadyLoaded = False Then
            ReDim RemoteClientList(-1)                                          ' dynamic array to hold the list of connected remote clients.
            LastMessageLabel.Text = "Starting server ..."
            Application.DoEvents()
            ' Pass Server IP Address and Port to listen on as inputs to the Background Worker
            BackgroundWorkerInputs = New BackgroundWorkerServerClass                                          ' instantiate the background worker inputs to contain the server IP and port number to listen on 
            ' The server and the client below both use the loopback address and VRPortNumber, so
            ' both sides always agree on the port.
            BackgroundWorkerInputs.InputIPAddress = "127.0.0.1"
            BackgroundWorkerInputs.InputPortNumber = VRPortNumber
            ' Wait until the BackgroundWorker is no longer busy, then start it passing the list of inputs to the DoWork event
            While BackgroundWorkerServer.IsBusy
                Application.DoEvents()
            End While
            BackgroundWorkerServer.RunWorkerAsync(BackgroundWorkerInputs)
            Application.DoEvents()
            ' The two-second pause gives the background server time to start listening on the port
            ' before the client tries to connect.
            Sleep(2000)


            ' There is no retry limit. Start does not move on until the connection succeeds, and
            ' each failed attempt is reported.
            While VRTcpClient.Connected = False
                Try
                    VRTcpClient.Connect("127.0.0.1", VRPortNumber)
                Catch ex
                    ErrorParameter(1).ParamName = "LastMessageLabel.Text"
                    ErrorParameter(1).ParamValue = LastMessageLabel.Text
                    ProcessErrorMessage("Start - tcpClient.Connect", ex.Message)
                End Try
            End While

            LastMessageLabel.Text = "Loading countries.dat ..."
            Application.DoEvents()
            LoadCountriesDat(CountriesDatFilename)
            LastMessageLabel.Text = "Loading country flags ..."
            Application.DoEvents()
            LoadCountryFlags(CountryFlagsFolder)
            LastMessageLabel.Text = "Loading operator flags ..."
            Application.DoEvents()
            LoadOperatorFlags(OperatorFlagsFolder)
            LastMessageLabel.Text = "Loading silhouettes ..."
            Application.DoEvents()
            LoadSilhouettes(SilhouettesFolder)
            LastMessageLabel.Text = "Loading templates ..."
            Application.DoEvents()
            ReadTemplates(ConfigurationFilename)

            LastMessageLabel.Text = "Loading VR settings ..."
            Application.DoEvents()
            LoadVRSettings()

            ' The display filter is reset to show all aircraft only on the first Start, not on a
            ' resume.
            DisplayOption = "DISPLAYALL"
            DisplayAllRadioButton.Checked = True

        Else
            LoadVRSettings()
        End If

        LastMessageLabel.Text = ""                                              ' Clear the informational message display area
        Application.DoEvents()
        AlreadyLoaded = True

        ' UseBasestationFeed chooses between the live feed and replaying a recorded log file.
        If My.Settings.UseBasestationFeed = True Then
            ProcessRealtimeData()
        Else
            ProcessLogFile()
        End If

    End Sub

    Private Sub ProcessLogFile()
        Const PROCEDURE_NAME As String = "ProcessLogFile"
        Dim InputFile As StreamReader
        Dim fs As FileStream
        Dim CurrentLine As String
        Dim RecordToProcess As String
        Dim Counter As Integer
        Dim ProcessNewFileAnswer As DialogResult

        CurrentLine = ""
        RecordToProcess = ""
        Counter = 0
        ProcessNewFileAnswer = DialogResult.None

        ' LastLogFileRecordRead holds the log-file state. -1 means the last file was read to the
        ' end, 0 means a new file must be chosen, and a positive value is the number of lines
        ' already processed in the current file.
        If LastLogFileRecordRead = -1 Then                                  ' If the last file has been completed then force processing of a new file
            MsgBox("Processing of previous file completed. Select new file.", MsgBoxStyle.Information, "BS Acars Aircraft List v0.15")
            AircraftDataGrid.Rows.Clear()
            LastLogFileRecordRead = 0
        End If

        ' Answering No clears the grid so aircraft from the old file are not mixed with those from
        ' the new one.
        If LastLogFileRecordRead > 0 Then                                   ' If a file has already been previously selected for processing then ask if that one should be resumed, or a new file selected
            ProcessNewFileAnswer = MsgBox("Do you wish to resume processing of existing file ?", MsgBoxStyle.YesNo, "BS Acars Aircraft List v0.15")
            If ProcessNewFileAnswer = DialogResult.No Then                  ' If the existing one is not to be resumed the set it to process a new file
                AircraftDataGrid.Rows.Clear()
                LastLogFileRecordRead = 0
            End If
        End If

        If LastLogFileRecordRead = 0 Then                                   ' If the last file has not been processed (or the operator has indicated a new file to process) then point to a new file to process
            GetFilenameByDialog(17, "Point to Basestation Acars Log file", "(*.csv)|*.csv", BasestationAcarsLogFile, ProcessNewFileAnswer)
            ' Cancelling the file dialog returns with the buttons set back to their stopped state
            ' and LastLogFileRecordRead left at 0.
            If ProcessNewFileAnswer <> DialogResult.OK Then             ' If no file was selected then display a warning and exit the procedure otherwise drop through to process the selected file
                OptionsButton.Enabled = True
                VROptionsButton.Enabled = True
                StartButton.Text = "Start"
                StartButton.Enabled = True
                StopButton.Enabled = False
                Application.DoEvents()
                MsgBox("Basestation Acars Log file not selected", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
        End If

        ' FileShare.ReadWrite allows opening a log file that another program still has open for
        ' writing.
        fs = New FileStream(BasestationAcarsLogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
        InputFile = New StreamReader(fs)
        LastMessageLabel.Text = ("Opening input file " & BasestationAcarsLogFile)
        StopButton.Text = "Pause"
        Application.DoEvents()

        KeepGoing = True
        Try
            If LastLogFileRecordRead > 0 Then       ' If the existing file is to be resumed then move the file pointer to the correct record
                While Counter <= LastLogFileRecordRead - 1
                    CurrentLine = ReadNextInputLine(InputFile, "ReadNextInputLine", PROCEDURE_NAME & " - Read line from input file")
                    Counter = Counter + 1
                End While
            End If
            While KeepGoing = True And Not InputFile.EndOfStream    ' Loop round reading each line of the log file and calling the message processing function to process it while the KeepGoing Boolean is true
                Application.DoEvents()
                ' Get the next input line
                CurrentLine = ReadNextInputLine(InputFile, "ReadNextInputLine", PROCEDURE_NAME & " - Read line from input file")
                Counter = Counter + 1
                ' Double quotes are stripped from the whole line before it is processed.
                RecordToProcess = Replace(CurrentLine, Chr(34), "", 1)
                LastMessageLabel.Text = RecordToProcess
                ProcessMessage(RecordToProcess)
                Application.DoEvents()
                ' DoEvents and the short sleep on every line keep the window responsive and let
                ' KeepGoing be set to False between lines.
                Sleep(1)
                Application.DoEvents()
            End While

            ' Counter counts every line read, including the skipped ones, so it becomes the resume
            ' point for the next Start.
            LastLogFileRecordRead = Counter
            InputFile.Close()               ' Shut down the object that opened the file.
            fs.Close()                      ' Shut down the File stream to input file.

            If ExitExecuted = False Then
                ' If KeepGoing is still True, the loop stopped at end of file, and -1 forces a new
                ' file next time. If it is False, processing was paused and can be resumed.
                If KeepGoing = True Then
                    LastLogFileRecordRead = -1
                    OptionsButton.Enabled = True                            ' Enable the 'Options' button
                    VROptionsButton.Enabled = True
                    StartButton.Text = "Start"
                    StartButton.Enabled = True                              ' Enable the 'Start' button
                    StopButton.Enabled = False                              ' Disable the 'Stop' button
                    Application.DoEvents()
                    MsgBox("Processing completed", MsgBoxStyle.Information, "BS Acars Aircraft List v0.15")
                Else
                    ' While paused, Options stays disabled and Start offers to resume from the
                    ' saved line count.
                    OptionsButton.Enabled = False
                    VROptionsButton.Enabled = False
                    StartButton.Text = "Resume/Start"
                    StartButton.Enabled = True                              ' Enable the 'Start' button
                    StopButton.Enabled = False                              ' Disable the 'Stop' button
                    Application.DoEvents()
                    MsgBox("Processing paused", MsgBoxStyle.Information, "BS Acars Aircraft List v0.15")
                End If
            End If

            Application.DoEvents()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "Counter"
            ErrorParameter(1).ParamValue = Counter
            ErrorParameter(2).ParamName = "CurrentLine"
            ErrorParameter(2).ParamValue = CurrentLine
            ErrorParameter(3).ParamName = "RecordToProcess"
            ErrorParameter(3).ParamValue = RecordToProcess
            ProcessErrorMessage(PROCEDURE_NAME, ex.Message)
        End Try

    End Sub

End Class
