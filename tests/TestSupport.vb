Imports System.IO
Imports System.Reflection
Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Opens the main window as the program does (its default instance), with every setting it checks
''' pointing at the sample data in stubs/sample, src/TortaTra.ini and a BaseStation database made
''' from stubs/sample/BaseStation.sql, so no warning box blocks the run. Private members are
''' reached by reflection.
''' </summary>
Friend Module TestSupport

    Public ReadOnly RepositoryFolder As String = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location), "..", "..", "..", ".."))
    Public ReadOnly SampleFolder As String = Path.Combine(RepositoryFolder, "stubs", "sample")
    Private Database As String

    Public ReadOnly Property Settings As Global.TortaTra.My.MySettings
        Get
            Return Global.TortaTra.My.MySettings.Default
        End Get
    End Property

    ''' <summary>A new BaseStation database made from the sample SQL, once per run.</summary>
    Public Function SampleDatabase() As String
        If Database Is Nothing Then
            Database = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".sqb")
            Using Connection As New SQLiteConnection("Data Source=" & Database)
                Connection.Open()
                Using Command = Connection.CreateCommand()
                    Command.CommandText = File.ReadAllText(Path.Combine(SampleFolder, "BaseStation.sql"))
                    Command.ExecuteNonQuery()
                End Using
            End Using
        End If
        Return Database
    End Function

    ''' <summary>
    ''' The VR relay's worker keeps reading for the rest of the run. When the runner returns, Mono
    ''' aborts that read and the relay's error box would hold the exit open, so the run ends at once.
    ''' </summary>
    <Runtime.InteropServices.DllImport("libc")>
    Private Sub _exit(Status As Integer)
    End Sub

    Public Sub EndTheRunAtExit()
        AddHandler AppDomain.CurrentDomain.ProcessExit, Sub() _exit(Environment.ExitCode)
    End Sub

    Public Function OpenMainForm() As Global.TortaTra.MainForm
        With Settings
            .DeleteTimeout = 10
            .BasestationDatabaseFilename = SampleDatabase()
            .CountriesDatFilename = Path.Combine(SampleFolder, "Countries.dat")
            .CountryFlagsFolder = Path.Combine(SampleFolder, "Flags")
            .OperatorFlagsFolder = Path.Combine(SampleFolder, "Logos")
            .SilhouettesFolder = Path.Combine(SampleFolder, "Silhouettes")
            .ConfigurationFilename = Path.Combine(RepositoryFolder, "src", "TortaTra.ini")
            .HomeLatitude = 51.47
            .HomeLongitude = -0.45
            .ColumnWidths = ""
            .ColumnOrder = ""
            .ColumnVisible = ""
            .VRPortNumber = 0
            .VRSendPositions = ""
        End With
        Dim Form As Global.TortaTra.MainForm = Global.TortaTra.My.MyProject.Forms.MainForm
        Form.Show()
        Application.DoEvents()
        Return Form
    End Function

    ''' <summary>Loads countries, bitmaps and templates from the settings, as Start does.</summary>
    Public Sub LoadAsStartDoes(Form As Global.TortaTra.MainForm)
        CallPrivate(Form, "LoadCountriesDat", GetPrivate(Form, "CountriesDatFilename"))
        CallPrivate(Form, "LoadCountryFlags", GetPrivate(Form, "CountryFlagsFolder"))
        CallPrivate(Form, "LoadOperatorFlags", GetPrivate(Form, "OperatorFlagsFolder"))
        CallPrivate(Form, "LoadSilhouettes", GetPrivate(Form, "SilhouettesFolder"))
        CallPrivate(Form, "ReadTemplates", GetPrivate(Form, "ConfigurationFilename"))
    End Sub

    ''' <summary>The sample log's lines (stubs/sample/messages.csv), 0-based.</summary>
    Public Function SampleLine(Index As Integer) As String
        Return File.ReadAllLines(Path.Combine(SampleFolder, "messages.csv"))(Index)
    End Function

    ''' <summary>Hands the sample log's lines with these indexes to ProcessMessage, in this order.</summary>
    Public Sub ProcessSampleLines(Form As Global.TortaTra.MainForm, ParamArray Indexes() As Integer)
        For Each Index In Indexes
            CallPrivate(Form, "ProcessMessage", SampleLine(Index))
        Next
    End Sub

    ''' <summary>Runs Action and closes each message box it opens; returns how many were closed.</summary>
    Public Function CloseMessageBoxes(Action As Action) As Integer
        Dim Closed = 0
        Dim Closer As New Timer With {.Interval = 100}
        AddHandler Closer.Tick, Sub()
                                    For Each Box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                                        Box.Close()
                                        Closed += 1
                                    Next
                                End Sub
        Closer.Start()
        Try
            Action()
        Finally
            Closer.Dispose()
        End Try
        Return Closed
    End Function

    Public Function CallPrivate(Target As Object, Name As String, ParamArray Args() As Object) As Object
        Return Target.GetType().GetMethod(Name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, Args)
    End Function

    Public Function GetPrivate(Target As Object, Name As String) As Object
        Return Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Target)
    End Function

    Public Sub SetPrivate(Target As Object, Name As String, Value As Object)
        Target.GetType().GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Target, Value)
    End Sub

    Public Function Row(Form As Global.TortaTra.MainForm, Registration As String) As DataGridViewRow
        Return Form.AircraftDataGrid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CStr(r.Cells("Registration").Value) = Registration)
    End Function

End Module
