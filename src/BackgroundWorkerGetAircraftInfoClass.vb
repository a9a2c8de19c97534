' Looks up one aircraft by registration in a SQLite database and hands the result to a
' BackgroundWorker's progress handler. The caller sets InputRegistration and InputDatabaseName
' before GetAircraftData runs on the worker thread. GetAircraftData fills a ReturnAircraftInfo
' through GetAircraftInfo's ByRef arguments. Only when a Mode S code was found does it call
' GetAircraftMaxLatitude, which sets the ADS-B flag from the aircraft's flights. Each query opens
' and closes its own connection to the same file, and failures are logged through the shared
' ErrorParameter array and ProcessErrorMessage rather than thrown to the caller.
Imports System.ComponentModel
Imports System.Net.Sockets
Imports System.Text
Imports System.Data.SQLite

Public Class BackgroundWorkerGetAircraftInfoClass

    'Declare variables used to store calling parameters to the DoWork method
    Public InputRegistration As String
    ''' <summary>
    ''' Used as the Data Source of the SQLite connection string, so it names the database file; both
    ''' queries open it separately.
    ''' </summary>
    Public InputDatabaseName As String

    ''' <summary>
    ''' Result object carried to the progress handler as the userState of ReportProgress; fields
    ''' that are never set keep their defaults (0, False or Nothing).
    ''' </summary>
    Public Class ReturnAircraftInfo
        Public Registration As String
        Public AircraftId As Integer
        Public ModeS As String
        Public ICAOTypeCode As String
        Public Type As String
        Public SerialNo As String
        Public RegisteredOwners As String
        Public OperatorFlagCode As String
        Public ADSBStatus As Boolean
    End Class

    ''' <summary>
    ''' The DoWorkEventArgs argument is not used here; the single ReportProgress call at the end is
    ''' how the result leaves the worker.
    ''' </summary>
    Public Sub GetAircraftData(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs)

        Dim OutputAircraftInfo As New ReturnAircraftInfo()

        Try

            ' The ByRef arguments write straight into the new object's fields. If no row matches,
            ' ModeS comes back as "" because GetAircraftInfo resets it before querying.
            GetAircraftInfo(InputRegistration, InputDatabaseName, OutputAircraftInfo.AircraftId, OutputAircraftInfo.ModeS, OutputAircraftInfo.ICAOTypeCode, OutputAircraftInfo.Type, OutputAircraftInfo.SerialNo, OutputAircraftInfo.RegisteredOwners, OutputAircraftInfo.OperatorFlagCode)
            ' Len of "" or Nothing is 0, so an unknown registration or a row with a NULL ModeS
            ' skips the flight query and reports ADSBStatus as False.
            If Len(OutputAircraftInfo.ModeS) = 0 Then
                OutputAircraftInfo.ADSBStatus = False
            Else
                GetAircraftMaxLatitude(OutputAircraftInfo.AircraftId, InputDatabaseName, OutputAircraftInfo.ADSBStatus)
            End If
            ' Set after the lookups so the returned object echoes the requested registration even
            ' when no aircraft row matched.
            OutputAircraftInfo.Registration = InputRegistration

        Catch ex As Exception
            ' Slots 1 to 3 of the shared ErrorParameter array are filled before
            ' ProcessErrorMessage is called, so the logged error carries the inputs that were in
            ' effect.
            ErrorParameter(1).ParamName = "InputRegistration"
            ErrorParameter(1).ParamValue = InputRegistration
            ErrorParameter(2).ParamName = "InputDatabaseName"
            ErrorParameter(2).ParamValue = InputDatabaseName
            ErrorParameter(3).ParamName = "OutputAircraftInfo.ModeS"
            ErrorParameter(3).ParamValue = OutputAircraftInfo.ModeS
            ProcessErrorMessage("GetAircraftData", ex.Message)
        End Try

        ' Runs after the Try block whether or not an exception was caught, so the handler receives
        ' an object in both cases, possibly only partly filled. The value 100 marks this as the
        ' final report.
        worker.ReportProgress(100, OutputAircraftInfo)

    End Sub

    ''' <summary>
    ''' Returns values only through the ByRef arguments. The registration is bound as a parameter
    ''' rather than joined into the SQL text. With several matching rows, each non-NULL column of
    ''' the last row read overwrites the earlier values.
    ''' </summary>
    Private Sub GetAircraftInfo(ByVal GAIInputRegistration As String, ByVal GAIInputDatabaseName As String, ByRef GAIAircraftId As Integer, ByRef GAIModeS As String, ByRef GAIICAOTypeCode As String, ByRef GAIType As String, ByRef GAISerialNo As String, ByRef GAIRegisteredOwners As String, ByRef GAIOperatorFlagCode As String)

        Dim GAISQLiteDatabaseConnection As New SQLiteConnection
        Dim GAISQLiteDatabaseCommand As SQLiteCommand = Nothing
        Dim GAISQLiteDatabaseReader As SQLiteDataReader = Nothing
        Dim GAISQLText As String = ""
        Dim GAIErrorMessage As String = ""
        Dim GAIDataFound As Short = 0

        Try

            ' Only these three outputs are reset; AircraftId, Type, SerialNo and RegisteredOwners
            ' keep the caller's values when no row matches or a column is NULL.
            GAIModeS = ""
            GAIICAOTypeCode = ""
            GAIOperatorFlagCode = ""

            'Build query text
            GAISQLText = "SELECT AircraftId, ModeS, ICAOTypeCode, Type, SerialNo, RegisteredOwners, OperatorFlagCode FROM Aircraft WHERE Registration = @Registration"

            'Open database
            GAISQLiteDatabaseConnection.ConnectionString = "Data Source=" + GAIInputDatabaseName
            ExecuteDatabase("Open", "GetAircraftInfo", GAISQLText, GAISQLiteDatabaseConnection, GAISQLiteDatabaseCommand, GAISQLiteDatabaseReader, GAIErrorMessage)

            'Create commands to execute against the database
            GAISQLiteDatabaseCommand = GAISQLiteDatabaseConnection.CreateCommand

            'Set SQL text to command for retreiving aircraft information
            GAISQLiteDatabaseCommand.CommandText = GAISQLText
            GAISQLiteDatabaseCommand.Parameters.AddWithValue("@Registration", GAIInputRegistration)

            'Execute read command  
            ExecuteDatabase("ExecuteReader", "GetAircraftInfo", GAISQLText, GAISQLiteDatabaseConnection, GAISQLiteDatabaseCommand, GAISQLiteDatabaseReader, GAIErrorMessage)

            ' The reader used here is the one produced by the ExecuteReader call above. Each
            ' column is checked for DBNull before its typed getter, since GetInt32 and GetString
            ' cannot read a NULL.
            While GAISQLiteDatabaseReader.Read()

                If IsDBNull(GAISQLiteDatabaseReader(0)) = False Then
                    GAIAircraftId = GAISQLiteDatabaseReader.GetInt32(0)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(1)) = False Then
                    GAIModeS = GAISQLiteDatabaseReader.GetString(1)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(2)) = False Then
                    GAIICAOTypeCode = GAISQLiteDatabaseReader.GetString(2)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(3)) = False Then
                    GAIType = GAISQLiteDatabaseReader.GetString(3)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(4)) = False Then
                    GAISerialNo = GAISQLiteDatabaseReader.GetString(4)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(5)) = False Then
                    GAIRegisteredOwners = GAISQLiteDatabaseReader.GetString(5)
                End If
                If IsDBNull(GAISQLiteDatabaseReader(6)) = False Then
                    GAIOperatorFlagCode = GAISQLiteDatabaseReader.GetString(6)
                End If

                GAIDataFound += 1
            End While

            'Close database and destroy objects
            GAISQLiteDatabaseReader.Close()
            GAISQLiteDatabaseCommand.Dispose()
            GAISQLiteDatabaseConnection.Close()
            GAISQLiteDatabaseConnection.Dispose()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "GAIInputRegistration"
            ErrorParameter(1).ParamValue = GAIInputRegistration
            ErrorParameter(2).ParamName = "GAIInputDatabaseName"
            ErrorParameter(2).ParamValue = GAIInputDatabaseName
            ErrorParameter(3).ParamName = "GAISQLText"
            ErrorParameter(3).ParamValue = GAISQLText
            ProcessErrorMessage("GetAircraftInfo", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Sets GAMLADSB to True only when the aircraft's greatest FirstLat is nonzero after conversion
    ''' to Integer. The id is an Integer, so it is concatenated directly into the SQL text.
    ''' </summary>
    Private Sub GetAircraftMaxLatitude(ByVal GAMLInputAircraftId As Integer, ByVal GAMLInputDatabaseName As String, ByRef GAMLADSB As Boolean)

        Dim GAMLSQLiteDatabaseConnection As New SQLiteConnection
        Dim GAMLSQLiteDatabaseCommand As SQLiteCommand = Nothing
        Dim GAMLSQLiteDatabaseReader As SQLiteDataReader = Nothing
        Dim GAMLSQLText As String = ""
        Dim GAMLErrorMessage As String = ""
        Dim GAMLDataFound As Short = 0
        Dim GAMLMaxLatitude As Integer = 0

        Try

            ' Cleared first so that an exception further down leaves the flag False.
            GAMLADSB = False

            'Build query text
            GAMLSQLText = "SELECT Max(FirstLat) FROM Flights WHERE AircraftId = " & GAMLInputAircraftId

            'Open database
            GAMLSQLiteDatabaseConnection.ConnectionString = "Data Source=" + GAMLInputDatabaseName
            ExecuteDatabase("Open", "GetAircraftMaxLatitude", GAMLSQLText, GAMLSQLiteDatabaseConnection, GAMLSQLiteDatabaseCommand, _
                            GAMLSQLiteDatabaseReader, GAMLErrorMessage)

            'Create commands to execute against the database
            GAMLSQLiteDatabaseCommand = GAMLSQLiteDatabaseConnection.CreateCommand

            'Set SQL text to command for retreiving aircraft information
            GAMLSQLiteDatabaseCommand.CommandText = GAMLSQLText

            'Execute read command  
            ExecuteDatabase("ExecuteReader", "GetAircraftMaxLatitude", GAMLSQLText, GAMLSQLiteDatabaseConnection, GAMLSQLiteDatabaseCommand, _
                            GAMLSQLiteDatabaseReader, GAMLErrorMessage)

            While GAMLSQLiteDatabaseReader.Read()

                If IsDBNull(GAMLSQLiteDatabaseReader(0)) = False Then
                    ' The Double from GetDouble is converted to Integer on assignment, which
                    ' rounds it; for example, 51.4 becomes 51. MAX over no flights returns one row
                    ' holding NULL, which leaves the value at 0.
                    GAMLMaxLatitude = GAMLSQLiteDatabaseReader.GetDouble(0)
                End If
                GAMLDataFound += 1
            End While

            'Close database and destroy objects
            GAMLSQLiteDatabaseReader.Close()
            GAMLSQLiteDatabaseCommand.Dispose()
            GAMLSQLiteDatabaseConnection.Close()
            GAMLSQLiteDatabaseConnection.Dispose()

            ' For an Integer, comparing with Nothing is the same as comparing with 0. A maximum of
            ' 51 gives True, while no flights, or a maximum that rounds to 0 such as 0.3, gives
            ' False.
            If GAMLMaxLatitude = Nothing Then
                GAMLADSB = False
            Else
                GAMLADSB = True
            End If

        Catch ex As Exception
            ErrorParameter(1).ParamName = "GAMLInputAircraftId"
            ErrorParameter(1).ParamValue = GAMLInputAircraftId
            ErrorParameter(2).ParamName = "GAMLInputDatabaseName"
            ErrorParameter(2).ParamValue = GAMLInputDatabaseName
            ErrorParameter(3).ParamName = "GAMLSQLText"
            ErrorParameter(3).ParamValue = GAMLSQLText
            ProcessErrorMessage("GetAircraftMaxLatitude(", ex.Message)
        End Try

    End Sub

End Class
