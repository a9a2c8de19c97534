Imports System.ComponentModel
Imports System.Data.SQLite
Imports System.IO.Ports
Imports System.Net.Sockets

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Constants"

    ''' <summary>
    ''' Char constant written with the c suffix, so it is one character rather than a one-letter
    ''' String.
    ''' </summary>
    Private Const DEGREESUFFIX As Char = "°"c

    ''' <summary>
    ''' Declared Int16, which holds values up to 32767, so 300 fits with room to spare.
    ''' </summary>
    Private Const SENSIBLEPOSITIONDISTANCE As Int16 = 300

#End Region

#Region "Variables"

    ''' <summary>
    ''' Starts False, and the exit handler sets it False again. The exit handler shows only the stop
    ''' side of this flag.
    ''' </summary>
    Private KeepGoing As Boolean = False
    Private CountryFlagsArray As ImageStructure()
    Private OperatorFlagsArray As ImageStructure()
    Private SilhouettesArray As ImageStructure()
    Private BasestationDatabaseFilename As String = ""
    Private CountriesDatFilename As String = ""
    Private CountryFlagsFolder As String = ""
    Private OperatorFlagsFolder As String = ""
    Private SilhouettesFolder As String = ""
    Private ConfigurationFilename As String = ""
    Private BasestationAcarsLogFile As String = ""
    ''' <summary>
    ''' Int16 with a default of 0, which is the value used until one is assigned.
    ''' </summary>
    Private DeleteTimeOutMinutes As Int16 = 0
    Private AlreadyLoaded As Boolean = False
    ''' <summary>
    ''' Starts at 0 as an Int32 counter, so it begins from the first record position.
    ''' </summary>
    Private LastLogFileRecordRead As Int32 = 0
    Private RegistrationPrefixArray As String()
    ''' <summary>
    ''' Latitude and longitude both default to 0, so until they are set the home point is 0,0.
    ''' </summary>
    Private HomeLatitude As Double = 0
    Private HomeLongitude As Double = 0
    Private RoutesArray As RouteStructure()
    Private PositionsArray As PositionStructure()
    Private ETAArray As ETAStructure()
    Private InterestingArray As InterestingStructure()
    Private CountriesDat As CountriesDatStucture()

    Private MissingDataColour As Color = Color.Yellow
    Private HighlightedColour As Color = Color.Coral
    Private DefaultBackColour As Color = Color.White
    Private DefaultForeColour As Color = Color.Black
    ''' <summary>
    ''' Starts False. It is a plain Boolean with no locking, so it is only as reliable as the thread
    ''' that reads and writes it.
    ''' </summary>
    Private DeleteTimeoutInProgress As Boolean = False

    ''' <summary>
    ''' Set True by the exit handler. Nothing in this class clears it again.
    ''' </summary>
    Private ExitExecuted As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it must allow for no column being chosen yet.
    ''' </summary>
    Private CurrentSortedColumn As DataGridViewColumn = Nothing
    Private SelectedForm As String = "" ' the user-selected form
    Private VRPortNumber As Int32 = 0 ' the port-number for position data to VR
    Private VRSendPositions As String = "" ' VR position messages

    ''' <summary>
    ''' The client is created when the form is built and is not connected at that point.
    ''' </summary>
    Private VRTcpClient As New TcpClient

    ''' <summary>
    ''' Track and ModeS numeric are Int16, with a range of -32768 to 32767; the flight Id is Int32.
    ''' </summary>
    Private DummyFlightId As Int32 = 0
    Private DummyTrack As Int16 = 0
    Private DummyModeSNumeric As Int16 = 0
    Private DummyModeS As String = ""
    ''' <summary>
    ''' Ids handed out for unknown aircraft start at this value.
    ''' </summary>
    Private DummyAircraftId As Int32 = 10000000 ' the record-Id for record unknown to the database

    Private DisplayOption As String = "" ' filter which records are displayed

#End Region

#Region "Constructor"

    ''' <summary>
    ''' InitializeComponent must run before anything else touches a control, because every
    ''' WithEvents control field is Nothing until it has run.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The four timers were built with Me.components, so disposing the container disposes them.
        ' The three BackgroundWorkers are not added to it. When disposing is False, the container
        ' is left untouched.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This sits in Finally so the base form is still disposed if disposing the components
            ' container throws.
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
        Me.components = New System.ComponentModel.Container()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.AircraftDataGrid = New System.Windows.Forms.DataGridView()
        Me.StartButton = New System.Windows.Forms.Button()
        Me.StopButton = New System.Windows.Forms.Button()
        Me.OptionsButton = New System.Windows.Forms.Button()
        Me.RowCountLabel = New System.Windows.Forms.Label()
        Me.LastMessageLabel = New System.Windows.Forms.Label()
        Me.BackgroundWorkerGetAircraftInfo = New System.ComponentModel.BackgroundWorker()
        Me.DeleteFromGridTimer = New System.Windows.Forms.Timer(Me.components)
        Me.CheckForDeletionsTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ExitTimer = New System.Windows.Forms.Timer(Me.components)
        Me.RefreshTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.DisplayNonADSBRadioButton = New System.Windows.Forms.RadioButton()
        Me.DisplayAllRadioButton = New System.Windows.Forms.RadioButton()
        Me.VROptionsButton = New System.Windows.Forms.Button()
        Me.BackgroundWorkerServer = New System.ComponentModel.BackgroundWorker()
        Me.BackgroundWorkerSendMessage = New System.ComponentModel.BackgroundWorker()
        CType(Me.AircraftDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExitButton
        '
        Me.ExitButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ExitButton.Location = New System.Drawing.Point(166, 184)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(49, 23)
        Me.ExitButton.TabIndex = 0
        Me.ExitButton.Text = "Exit"
        Me.ExitButton.UseVisualStyleBackColor = True
        '
        'AircraftDataGrid
        '
        Me.AircraftDataGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AircraftDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.AircraftDataGrid.Location = New System.Drawing.Point(12, 12)
        Me.AircraftDataGrid.Name = "AircraftDataGrid"
        Me.AircraftDataGrid.Size = New System.Drawing.Size(990, 155)
        Me.AircraftDataGrid.TabIndex = 1
        '
        'StartButton
        '
        Me.StartButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StartButton.Location = New System.Drawing.Point(89, 171)
        Me.StartButton.Name = "StartButton"
        Me.StartButton.Size = New System.Drawing.Size(71, 23)
        Me.StartButton.TabIndex = 2
        Me.StartButton.Text = "Start"
        Me.StartButton.UseVisualStyleBackColor = True
        '
        'StopButton
        '
        Me.StopButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.StopButton.Location = New System.Drawing.Point(89, 195)
        Me.StopButton.Name = "StopButton"
        Me.StopButton.Size = New System.Drawing.Size(71, 23)
        Me.StopButton.TabIndex = 3
        Me.StopButton.Text = "Stop"
        Me.StopButton.UseVisualStyleBackColor = True
        '
        'OptionsButton
        '
        Me.OptionsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OptionsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OptionsButton.Location = New System.Drawing.Point(12, 171)
        Me.OptionsButton.Name = "OptionsButton"
        Me.OptionsButton.Size = New System.Drawing.Size(71, 23)
        Me.OptionsButton.TabIndex = 4
        Me.OptionsButton.Text = "Options"
        Me.OptionsButton.UseVisualStyleBackColor = True
        '
        'RowCountLabel
        '
        Me.RowCountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.RowCountLabel.AutoSize = True
        Me.RowCountLabel.Location = New System.Drawing.Point(344, 189)
        Me.RowCountLabel.Name = "RowCountLabel"
        Me.RowCountLabel.Size = New System.Drawing.Size(39, 13)
        Me.RowCountLabel.TabIndex = 5
        Me.RowCountLabel.Text = "Label1"
        '
        'LastMessageLabel
        '
        Me.LastMessageLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LastMessageLabel.AutoSize = True
        Me.LastMessageLabel.Location = New System.Drawing.Point(418, 189)
        Me.LastMessageLabel.Name = "LastMessageLabel"
        Me.LastMessageLabel.Size = New System.Drawing.Size(39, 13)
        Me.LastMessageLabel.TabIndex = 6
        Me.LastMessageLabel.Text = "Label1"
        '
        'BackgroundWorkerGetAircraftInfo
        '
        Me.BackgroundWorkerGetAircraftInfo.WorkerReportsProgress = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.DisplayNonADSBRadioButton)
        Me.Panel1.Controls.Add(Me.DisplayAllRadioButton)
        Me.Panel1.Location = New System.Drawing.Point(221, 173)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(126, 45)
        Me.Panel1.TabIndex = 7
        '
        'DisplayNonADSBRadioButton
        '
        Me.DisplayNonADSBRadioButton.AutoSize = True
        Me.DisplayNonADSBRadioButton.Location = New System.Drawing.Point(3, 19)
        Me.DisplayNonADSBRadioButton.Name = "DisplayNonADSBRadioButton"
        Me.DisplayNonADSBRadioButton.Size = New System.Drawing.Size(114, 17)
        Me.DisplayNonADSBRadioButton.TabIndex = 1
        Me.DisplayNonADSBRadioButton.TabStop = True
        Me.DisplayNonADSBRadioButton.Text = "Display Non-ADSB"
        Me.DisplayNonADSBRadioButton.UseVisualStyleBackColor = True
        '
        'DisplayAllRadioButton
        '
        Me.DisplayAllRadioButton.AutoSize = True
        Me.DisplayAllRadioButton.Location = New System.Drawing.Point(3, 3)
        Me.DisplayAllRadioButton.Name = "DisplayAllRadioButton"
        Me.DisplayAllRadioButton.Size = New System.Drawing.Size(73, 17)
        Me.DisplayAllRadioButton.TabIndex = 0
        Me.DisplayAllRadioButton.TabStop = True
        Me.DisplayAllRadioButton.Text = "Display All"
        Me.DisplayAllRadioButton.UseVisualStyleBackColor = True
        '
        'VROptionsButton
        '
        Me.VROptionsButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.VROptionsButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VROptionsButton.Location = New System.Drawing.Point(12, 195)
        Me.VROptionsButton.Name = "VROptionsButton"
        Me.VROptionsButton.Size = New System.Drawing.Size(71, 23)
        Me.VROptionsButton.TabIndex = 8
        Me.VROptionsButton.Text = "VR Options"
        Me.VROptionsButton.UseVisualStyleBackColor = True
        '
        'BackgroundWorkerServer
        '
        Me.BackgroundWorkerServer.WorkerReportsProgress = True
        '
        'BackgroundWorkerSendMessage
        '
        Me.BackgroundWorkerSendMessage.WorkerSupportsCancellation = True
        '
        'MainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 225)
        Me.Controls.Add(Me.VROptionsButton)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LastMessageLabel)
        Me.Controls.Add(Me.RowCountLabel)
        Me.Controls.Add(Me.OptionsButton)
        Me.Controls.Add(Me.StopButton)
        Me.Controls.Add(Me.StartButton)
        Me.Controls.Add(Me.AircraftDataGrid)
        Me.Controls.Add(Me.ExitButton)
        Me.Name = "MainForm"
        Me.Text = "Form1"
        CType(Me.AircraftDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' Assigning these WithEvents fields is what attaches the methods that name them in Handles
    ''' clauses. Assigning a new instance moves those handlers to it.
    ''' </summary>
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents AircraftDataGrid As System.Windows.Forms.DataGridView
    Friend WithEvents StartButton As System.Windows.Forms.Button
    Friend WithEvents StopButton As System.Windows.Forms.Button
    Friend WithEvents OptionsButton As System.Windows.Forms.Button
    Friend WithEvents RowCountLabel As System.Windows.Forms.Label
    Friend WithEvents LastMessageLabel As System.Windows.Forms.Label
    ''' <summary>
    ''' InitializeComponent sets WorkerReportsProgress True on this worker, so it can raise
    ''' ProgressChanged events.
    ''' </summary>
    Friend WithEvents BackgroundWorkerGetAircraftInfo As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The four timers get no Interval in InitializeComponent, so they keep the Windows Forms
    ''' default of 100 ms and stay disabled until code enables them.
    ''' </summary>
    Friend WithEvents DeleteFromGridTimer As System.Windows.Forms.Timer
    Friend WithEvents CheckForDeletionsTimer As System.Windows.Forms.Timer
    Friend WithEvents ExitTimer As System.Windows.Forms.Timer
    Friend WithEvents RefreshTimer As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' The two radio buttons share Panel1, so checking one unchecks only the other one and no radio
    ''' button outside the panel.
    ''' </summary>
    Friend WithEvents DisplayNonADSBRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DisplayAllRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents VROptionsButton As System.Windows.Forms.Button
    ''' <summary>
    ''' Reports progress but has no cancellation support; BackgroundWorkerSendMessage is the
    ''' reverse.
    ''' </summary>
    Friend WithEvents BackgroundWorkerServer As System.ComponentModel.BackgroundWorker
    Friend WithEvents BackgroundWorkerSendMessage As System.ComponentModel.BackgroundWorker

    Private Sub ExitButton_Click(sender As System.Object, e As System.EventArgs) Handles ExitButton.Click

        ' KeepGoing is cleared before the timer is started, so anything that checks it sees the
        ' stop request before the exit tick arrives.
        KeepGoing = False
        ' Recorded in the same step as clearing KeepGoing, before the timer is armed.
        ExitExecuted = True
        ' Exit is deferred rather than closing the form here, because ExitTimer only fires 1.5
        ' seconds (1500 ms) after this handler returns.
        ExitTimer.Interval = 1500
        ' The Interval is set before Enabled, so the first Tick uses 1500 ms and runs on the UI
        ' thread.
        ExitTimer.Enabled = True

    End Sub

End Class
