Option Explicit On
Imports System.Data.SQLite

''' <summary>
''' Every lookup here follows the same pattern: set the connection string, open through
''' ExecuteDatabase, create a parameterised command, run the reader through ExecuteDatabase, copy
''' non-null columns into ByRef outputs, then close the reader, command and connection in that
''' order.
''' </summary>
Module SQLiteDatabaseUtilities

    ''' <summary>
    ''' Returns the Airlines row whose AirlineICAO equals the first three characters of the
    ''' callsign. A callsign shorter than three characters is used whole. Every output is an empty
    ''' string when nothing matches.
    ''' </summary>
    Public Sub GetAirlineInfo(ByVal GALICallsign As String, ByVal GALIDatabaseName As String, ByRef GALIAirlineICAO As String, ByRef GALIAirlineIATA As String, _
                              ByRef GALIAirlineName As String, ByRef GALICountryCode As String, ByRef GALIRTCallsign As String)

        Dim GALICodeConnection As New SQLiteConnection
        Dim GALICodeCommand As SQLiteCommand = Nothing
        Dim GALICodeReader As SQLiteDataReader = Nothing
        Dim GALICodeSQL As String = ""
        Dim GALIReturnMessage As String = ""
        Dim GALICodeCount As Int16 = 0
        '
        '   At this point, we don't really care if the results are empty
        '
        '   For example, on vByte this is the case for flight VZ1566
        '
        GALIAirlineICAO = ""
        GALIAirlineIATA = ""
        GALIAirlineName = ""
        GALICountryCode = ""
        GALIRTCallsign = ""
        '
        '   ICAO is first three characters of RTCallSign
        '
        GALIAirlineICAO = Left(GALICallsign, 3)

        GALICodeSQL = "SELECT AirlineIATA, AirlineName, CountryCode, RTCallsign "
        GALICodeSQL = GALICodeSQL & "FROM Airlines where AirlineICAO = @AirlineICAO"
        '
        '   Set up connection to database, open, create command, execute command
        '
        GALICodeConnection.ConnectionString = "Data Source=" & GALIDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetAirlineInfo", GALICodeSQL, GALICodeConnection, GALICodeCommand, GALICodeReader, GALIReturnMessage)
        '
        '   Create the command
        '
        GALICodeCommand = GALICodeConnection.CreateCommand
        GALICodeCommand.CommandText = GALICodeSQL
        ' The parameter name must match the placeholder in GALICodeSQL. The callsign prefix is
        ' bound as a value and is never pasted into the SQL text.
        GALICodeCommand.Parameters.AddWithValue("@AirlineICAO", GALIAirlineICAO)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetAirlineInfo", GALICodeSQL, GALICodeConnection, GALICodeCommand, GALICodeReader, GALIReturnMessage)
        '
        '   Read the results
        '
        While GALICodeReader.Read()
            ' GetString throws on a NULL column, so each column is tested first, and a NULL leaves
            ' that output unchanged. If several rows match, the last row's non-null values win,
            ' and a NULL in a later row keeps the earlier row's value.
            If Not IsDBNull(GALICodeReader.Item(0)) Then
                GALIAirlineIATA = GALICodeReader.GetString(0)
            End If
            If Not IsDBNull(GALICodeReader.Item(1)) Then
                GALIAirlineName = GALICodeReader.GetString(1)
            End If
            If Not IsDBNull(GALICodeReader.Item(2)) Then
                GALICountryCode = GALICodeReader.GetString(2)
            End If
            If Not IsDBNull(GALICodeReader.Item(3)) Then
                GALIRTCallsign = GALICodeReader.GetString(3)
            End If
            GALICodeCount = GALICodeCount + 1
        End While
        '
        '   Clean Up
        '
        GALICodeReader.Close()
        ' The reader is closed before the command and connection it was read from.
        GALICodeCommand.Dispose()
        GALICodeConnection.Close()
        GALICodeConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the route stored for the exact callsign. From, via, to and source are empty strings
    ''' when no row matches or the column is NULL.
    ''' </summary>
    Public Sub GetRouteInfo(ByVal GRICallsign As String, ByVal GRIDatabaseName As String, ByRef GRIFromCode As String, ByRef GRIViaCode As String, ByRef GRIToCode As String, _
                             ByRef GRISource As String)

        '
        '   Get Route Information from SQLite database
        '

        Dim GRIConnection As New SQLiteConnection
        Dim GRICommand As SQLiteCommand = Nothing
        Dim GRIReader As SQLiteDataReader = Nothing
        Dim GRISQL As String = ""
        Dim GRIReturnMessage As String = ""
        Dim GRIRouteCount As Int16 = 0

        GRIFromCode = ""
        GRIViaCode = ""
        GRIToCode = ""
        GRISource = ""
        GRIRouteCount = 0
        '
        '   This SQL will get all possible combinations
        '

        GRISQL = "SELECT FromCode, ViaCode, ToCode, Source FROM Routes where Callsign = @Callsign"
        '
        '   Set up connection to database
        '
        GRIConnection.ConnectionString = "Data Source=" & GRIDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetRouteInfo", GRISQL, GRIConnection, GRICommand, GRIReader, GRIReturnMessage)
        '
        '   Create the command
        '
        GRICommand = GRIConnection.CreateCommand
        GRICommand.CommandText = GRISQL
        GRICommand.Parameters.AddWithValue("@Callsign", GRICallsign)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetRouteInfo", GRISQL, GRIConnection, GRICommand, GRIReader, GRIReturnMessage)
        '
        '   Read the results
        '
        While GRIReader.Read()
            '
            '   Should be only one here
            '
            If Not IsDBNull(GRIReader.Item(0)) Then
                ' With more than one matching row, each later row overwrites the earlier one
                ' column by column.
                GRIFromCode = GRIReader.GetString(0)
            End If
            If Not IsDBNull(GRIReader.Item(1)) Then
                GRIViaCode = GRIReader.GetString(1)
            End If
            If Not IsDBNull(GRIReader.Item(2)) Then
                GRIToCode = GRIReader.GetString(2)
            End If
            If Not IsDBNull(GRIReader.Item(3)) Then
                GRISource = GRIReader.GetString(3)
            End If
            GRIRouteCount = GRIRouteCount + 1
        End While
        '
        '   Clean Up
        '
        GRIReader.Close()
        GRICommand.Dispose()
        GRIConnection.Close()
        GRIConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Looks up one airport by either code type. A four-character input is matched against
    ''' AirportICAO; any other length, including empty, is matched against AirportIATA. All outputs
    ''' are empty strings when nothing matches.
    ''' </summary>
    Public Sub GetAirportInfo(ByVal GAPIInputCode As String, ByVal GAPIDatabaseName As String, ByRef GAPIAirportICAO As String, ByRef GAPIAirportIATA As String, _
                            ByRef GAPIAirportName As String, ByRef GAPICity As String, ByRef GAPIStateCode As String, ByRef GAPICountryCode As String, _
                            ByRef GAPIDisplayName As String)

        Dim GAPIConnection As New SQLiteConnection
        Dim GAPICommand As SQLiteCommand = Nothing
        Dim GAPIReader As SQLiteDataReader = Nothing
        Dim GAPISQL As String = ""
        Dim GAPIReturnMessage As String = ""
        Dim GAPIAirportCount As Int16 = 0

        GAPIAirportICAO = ""
        GAPIAirportIATA = ""
        GAPIAirportName = ""
        GAPICity = ""
        GAPIStateCode = ""
        GAPICountryCode = ""
        GAPIDisplayName = ""
        '
        '   This SQL will get all possible combinations
        '
        GAPISQL = "SELECT AirportICAO, AirportIATA, AirportName, City, StateCode, CountryCode, DisplayName  "
        GAPISQL = GAPISQL & "FROM Airports WHERE "
        ' Only the column name is chosen from the input length and concatenated. The code itself
        ' still goes in as the @AirportCode parameter.
        If Len(GAPIInputCode) = 4 Then
            GAPISQL = GAPISQL & "AirportICAO = "
        Else
            GAPISQL = GAPISQL & "AirportIATA = "
        End If
        GAPISQL = GAPISQL & "@AirportCode"
        '
        '   Set up connection to database
        '
        GAPIConnection.ConnectionString = "Data Source=" & GAPIDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetAirportInfo", GAPISQL, GAPIConnection, GAPICommand, GAPIReader, GAPIReturnMessage)
        '
        '   Create the command
        '
        GAPICommand = GAPIConnection.CreateCommand
        GAPICommand.CommandText = GAPISQL
        GAPICommand.Parameters.AddWithValue("@AirportCode", GAPIInputCode)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetAirportInfo", GAPISQL, GAPIConnection, GAPICommand, GAPIReader, GAPIReturnMessage)
        '
        '   Read the results
        '
        While GAPIReader.Read()
            If Not IsDBNull(GAPIReader.Item(0)) Then
                GAPIAirportICAO = GAPIReader.GetString(0)
            End If
            If Not IsDBNull(GAPIReader.Item(1)) Then
                GAPIAirportIATA = GAPIReader.GetString(1)
            End If
            If Not IsDBNull(GAPIReader.Item(2)) Then
                GAPIAirportName = GAPIReader.GetString(2)
            End If
            If Not IsDBNull(GAPIReader.Item(3)) Then
                GAPICity = GAPIReader.GetString(3)
            End If
            If Not IsDBNull(GAPIReader.Item(4)) Then
                GAPIStateCode = GAPIReader.GetString(4)
            End If
            If Not IsDBNull(GAPIReader.Item(5)) Then
                GAPICountryCode = GAPIReader.GetString(5)
            End If
            If Not IsDBNull(GAPIReader.Item(6)) Then
                GAPIDisplayName = GAPIReader.GetString(6)
            End If
            GAPIAirportCount = GAPIAirportCount + 1
        End While
        '
        '   Clean Up
        '
        GAPIReader.Close()
        GAPICommand.Dispose()
        GAPIConnection.Close()
        GAPIConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Converts between code types. A three-character input returns the AirportICAO for that
    ''' AirportIATA, and a four-character input returns the AirportIATA for that AirportICAO. The
    ''' output is empty when nothing matches or the column is NULL.
    ''' </summary>
    Public Sub GetAirportCode(ByVal GACInputCode As String, ByVal GACDatabaseName As String, ByRef GACOutputCode As String)
        '
        '   Updated 07 January 2013 to limit airport searches only to defined airports
        '

        Dim GACConnection As New SQLiteConnection
        Dim GACCommand As SQLiteCommand = Nothing
        Dim GACReader As SQLiteDataReader = Nothing
        Dim GACSQL As String = ""
        Dim GACReturnMessage As String = ""
        Dim GACAirportCount As Int16 = 0

        GACOutputCode = ""
        '
        '   Determine type of call - ICAO to IATA or IATA to ICAO from the length of the input code
        '
        If Len(GACInputCode) = 3 Then
            GACSQL = "SELECT AirportICAO FROM Airports WHERE AirportIATA = "
        ElseIf Len(GACInputCode) = 4 Then
            GACSQL = "SELECT AirportIATA FROM Airports WHERE AirportICAO = "
        Else
            ' Any other length is no airport code, so the lookup returns the empty output.
            Exit Sub
        End If
        GACSQL = GACSQL & "@AirportCode"
        '
        '   Set up connection to database
        '
        GACConnection.ConnectionString = "Data Source=" & GACDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetAirportCode", GACSQL, GACConnection, GACCommand, GACReader, GACReturnMessage)
        '
        '   Create the command
        '
        GACCommand = GACConnection.CreateCommand
        GACCommand.CommandText = GACSQL
        GACCommand.Parameters.AddWithValue("@AirportCode", GACInputCode)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetAirportCode", GACSQL, GACConnection, GACCommand, GACReader, GACReturnMessage)
        '
        '   Read the results
        '
        While GACReader.Read()
            If Not IsDBNull(GACReader.Item(0)) Then
                GACOutputCode = GACReader.GetString(0)
            End If
            GACAirportCount = GACAirportCount + 1
        End While
        '
        '   Clean Up
        '
        GACReader.Close()
        GACCommand.Dispose()
        GACConnection.Close()
        GACConnection.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the CountryName for the exact code, or an empty string when none matches.
    ''' </summary>
    Public Sub GetCountryName(ByVal GCNCountryCode As String, ByVal GCNDatabaseName As String, ByRef GCNCountryName As String)

        Dim GCNConnection As New SQLiteConnection
        Dim GCNCommand As SQLiteCommand = Nothing
        Dim GCNReader As SQLiteDataReader = Nothing
        Dim GCNSQL As String = ""
        Dim GCNReturnMessage As String = ""
        Dim GCNCountryCount As Int16 = 0

        GCNCountryName = ""
        '
        '   Look up the country name for the country code
        '
        GCNSQL = "SELECT CountryName FROM CountryCodes WHERE CountryCode = @CountryCode"
        '
        '   Set up connection to database
        '
        GCNConnection.ConnectionString = "Data Source=" & GCNDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetCountryName", GCNSQL, GCNConnection, GCNCommand, GCNReader, GCNReturnMessage)
        '
        '   Create the command
        '
        GCNCommand = GCNConnection.CreateCommand
        GCNCommand.CommandText = GCNSQL
        GCNCommand.Parameters.AddWithValue("@CountryCode", GCNCountryCode)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetCountryName", GCNSQL, GCNConnection, GCNCommand, GCNReader, GCNReturnMessage)
        '
        '   Read the results
        '
        While GCNReader.Read()
            If Not IsDBNull(GCNReader.Item(0)) Then
                GCNCountryName = GCNReader.GetString(0)
            End If
            GCNCountryCount = GCNCountryCount + 1
        End While
        '
        '   Clean Up
        '
        GCNReader.Close()
        GCNCommand.Dispose()
        GCNConnection.Close()
        GCNConnection.Dispose()

    End Sub

    ''' <summary>
    ''' A state code is matched only within the given country, so both codes must be supplied. The
    ''' name is empty when the pair is not found.
    ''' </summary>
    Public Sub GetStateName(ByVal GSNCountryCode As String, ByVal GSNStateCode As String, ByVal GSNDatabaseName As String, ByRef GSNStateName As String)

        Dim GSNConnection As New SQLiteConnection
        Dim GSNCommand As SQLiteCommand = Nothing
        Dim GSNReader As SQLiteDataReader = Nothing
        Dim GSNSQL As String = ""
        Dim GSNReturnMessage As String = ""
        Dim GSNStateCount As Int16 = 0

        GSNStateName = ""
        '
        '   This SQL will get all possible combinations
        '
        GSNSQL = "SELECT StateName FROM StateCodes WHERE "
        GSNSQL = GSNSQL & "CountryCode = @CountryCode "
        GSNSQL = GSNSQL & "AND StateCode = @StateCode"
        '
        '   Set up connection to database
        '
        GSNConnection.ConnectionString = "Data Source=" & GSNDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "GetStateName", GSNSQL, GSNConnection, GSNCommand, GSNReader, GSNReturnMessage)
        '
        '   Create the command
        '
        GSNCommand = GSNConnection.CreateCommand
        GSNCommand.CommandText = GSNSQL
        GSNCommand.Parameters.AddWithValue("@CountryCode", GSNCountryCode)
        GSNCommand.Parameters.AddWithValue("@StateCode", GSNStateCode)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "GetStateName", GSNSQL, GSNConnection, GSNCommand, GSNReader, GSNReturnMessage)
        '
        '   Read the results
        '
        While GSNReader.Read()
            If Not IsDBNull(GSNReader.Item(0)) Then
                GSNStateName = GSNReader.GetString(0)
            End If
            GSNStateCount = GSNStateCount + 1
        End While
        '
        '   Clean Up
        '
        GSNReader.Close()
        GSNCommand.Dispose()
        GSNConnection.Close()
        GSNConnection.Dispose()

    End Sub

    ''' <summary>
    ''' True when at least one Routes row has this callsign. The rows are never read; only HasRows
    ''' is checked.
    ''' </summary>
    Public Function RouteExists(ByVal RECallsign As String, ByVal REDatabaseName As String) As Boolean
        '
        '   Returns true if the given route exists in database, else false
        '

        Dim REConnection As New SQLiteConnection
        Dim RECommand As SQLiteCommand = Nothing
        Dim REReader As SQLiteDataReader = Nothing
        Dim RESQL As String = ""
        Dim REReturnMessage As String = ""

        RouteExists = False
        '
        '   Check whether Callsign is in Routes Table
        '
        RESQL = "SELECT Callsign FROM Routes where Callsign = @Callsign"
        '
        '   Set up connection to database
        '
        REConnection.ConnectionString = "Data Source=" & REDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "RouteExists", RESQL, REConnection, RECommand, REReader, REReturnMessage)
        '
        '   Create the command
        '
        RECommand = REConnection.CreateCommand
        RECommand.CommandText = RESQL
        RECommand.Parameters.AddWithValue("@Callsign", RECallsign)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "RouteExists", RESQL, REConnection, RECommand, REReader, REReturnMessage)
        '
        '   Check for the existence of rows
        '
        If REReader.HasRows = True Then
            '
            '   Set route exists to true and leave
            '
            RouteExists = True
        End If
        '
        '   Close things down
        '
        REReader.Close()
        RECommand.Dispose()
        REConnection.Close()
        REConnection.Dispose()

    End Function

    ''' <summary>
    ''' Same check against the NoRoutes table. It is independent of RouteExists, so a callsign can
    ''' be in either table, both, or neither.
    ''' </summary>
    Public Function NoRouteExists(ByVal NRECallsign As String, ByVal NREDatabaseName As String) As Boolean
        '
        '   Returns true if the given Callsign was previously tried but no Route information was found
        '

        Dim NREConnection As New SQLiteConnection
        Dim NRECommand As SQLiteCommand = Nothing
        Dim NREReader As SQLiteDataReader = Nothing
        Dim NRESQL As String = ""
        Dim NREReturnMessage As String = ""

        NoRouteExists = False
        '
        '   Check whether Callsign is in Noroutes Table
        '
        NRESQL = "SELECT Callsign FROM NoRoutes where Callsign = @Callsign"
        '
        '   Set up connection to database
        '
        NREConnection.ConnectionString = "Data Source=" & NREDatabaseName
        '
        '   Open the database
        '
        ExecuteDatabase("Open", "NoRouteExists", NRESQL, NREConnection, NRECommand, NREReader, NREReturnMessage)
        '
        '   Create the command
        '
        NRECommand = NREConnection.CreateCommand
        NRECommand.CommandText = NRESQL
        NRECommand.Parameters.AddWithValue("@Callsign", NRECallsign)
        '
        '   Execute the command
        '
        ExecuteDatabase("ExecuteReader", "NoRouteExists", NRESQL, NREConnection, NRECommand, NREReader, NREReturnMessage)
        '
        '   Check for the existence of rows
        '
        If NREReader.HasRows = True Then
            '
            '   Set route exists to true and leave
            '
            NoRouteExists = True
        End If
        '
        '   Close things down
        '
        NREReader.Close()
        NRECommand.Dispose()
        NREConnection.Close()
        NREConnection.Dispose()

    End Function

    ''' <summary>
    ''' Runs one database step named by EDOperation: "Open", "ExecuteNonQuery", "ExecuteReader" or
    ''' "ExecuteScalar". Any other text does nothing and returns at once. Results come back through
    ''' the ByRef arguments: the reader in EDSQLReader, and the row count or scalar in EDReturnValue
    ''' as a string.
    ''' </summary>
    Public Sub ExecuteDatabase(ByVal EDOperation As String, ByVal EDCallingProcedure As String, ByVal EDCallingSQL As String, ByRef EDSQLConnection As SQLiteConnection, _
                               ByRef EDSQLCommand As SQLiteCommand, ByRef EDSQLReader As SQLiteDataReader, ByRef EDReturnValue As String)
        '
        '   All calls to SQLite should use this procedure to ensure proper error handling
        '
        '       EDOperation     - what we want to do
        '       EDCallingProcdure  - procedure calling this one so we can identify it in case of an error
        '
        Dim EDKeepTrying As Boolean = True
        ' Counts only Busy and CantOpen failures. Each costs a 10 ms sleep, so 101 of them mean
        ' about a second of waiting before the locked error is reported.
        Dim EDErrorCount As Int16 = 0
        ' Holds the text of the latest retryable exception so the locked error report can show it.
        Dim EDErrorMessage As String = ""

        '
        '   Repeat if Database Busy (Code 5) or Cannot Open (Code 14)
        '   Do not go forever, however, let ErrorCount control this loop to 100 repeats
        '
        While EDKeepTrying = True
            '
            '   Set Stop condition immediately
            '
            EDKeepTrying = False
            '
            '   Use Try Catch processing to handle a database busy or locked condition
            '
            Try
                '
                '   Open SQL Database
                '
                If EDOperation = "Open" Then
                    EDSQLConnection.Open()
                    '
                    '   Execute non query (insert, update)
                    '
                ElseIf EDOperation = "ExecuteNonQuery" Then
                    ' ExecuteNonQuery returns an Integer, which is stored in its string form; for
                    ' example, 3 rows affected gives "3".
                    EDReturnValue = EDSQLCommand.ExecuteNonQuery()
                    '
                    '   Execute SQL reader
                    '
                ElseIf EDOperation = "ExecuteReader" Then
                    ' The reader is handed back open. The caller must close it before closing the
                    ' connection.
                    EDSQLReader = EDSQLCommand.ExecuteReader
                    '
                    '   Execute Scalar to find number of rows
                    '
                ElseIf EDOperation = "ExecuteScalar" Then
                    ' The scalar result is converted to a string for the caller.
                    EDReturnValue = EDSQLCommand.ExecuteScalar()
                End If
            Catch SQLException As SQLiteException
                '
                '   Now, we have an exception, what to do with it is the question
                '
                '   3 conditions can occur to cause an exception,
                '
                '       1   Something we should catch (and retry)
                '           (5)  Database Busy
                '           (14) Cannot Open
                '
                '       2   Something we should not catch, it's a real exception (not coded)
                '
                '       3   Something really strange (like running out of memory,
                '           anything that DOES NOT have an error code associated with it),
                '               (ErrorCode = False)
                '
                Select Case SQLException.ErrorCode
                    '
                    '   Database Busy (code 5)
                    '
                    Case SQLiteErrorCode.Busy
                        EDErrorMessage = SQLException.ToString
                        '
                        '   Let the database do things for ten milliseconds
                        '
                        Sleep(10)
                        ' Setting this re-runs the same operation from the top of the loop with
                        ' the same arguments.
                        EDKeepTrying = True
                        EDErrorCount = EDErrorCount + 1
                        '
                        '   Cannot Open (code 14)
                        '
                        '       Happens a LOT with my SQLite attempts, but the database does not get
                        '       messed up and retrying works more often than not
                        '
                    Case SQLiteErrorCode.CantOpen
                        EDErrorMessage = SQLException.ToString
                        '
                        '   Let the database do things for ten milliseconds
                        '
                        Sleep(10)
                        EDKeepTrying = True
                        EDErrorCount = EDErrorCount + 1
                    ' Any other SQLite error is not retried. EDKeepTrying stays False, so the loop
                    ' ends after the report.
                    Case Else
                        '
                        '   Close and dispose of database and command to get possibly unlocked
                        '   (there is no command yet when the Open fails)
                        '
                        If EDSQLCommand IsNot Nothing Then EDSQLCommand.Dispose()
                        EDSQLConnection.Close()
                        EDSQLConnection.Dispose()
                        ' Slots 1 and 2 of ErrorParameter carry the operation, the caller and the
                        ' SQL text into the report made by ProcessErrorMessage.
                        ErrorParameter(1).ParamName = EDOperation
                        ErrorParameter(1).ParamValue = "From " & EDCallingProcedure
                        ErrorParameter(2).ParamName = "Current SQL"
                        ErrorParameter(2).ParamValue = EDCallingSQL
                        ProcessErrorMessage("Sub ExecuteDatabase - Miscellaneous Error", SQLException.ToString)
                End Select

            End Try
            '
            '   You must repeat or bail out
            '
            If EDErrorCount > DATABASELOCKEDTHRESHOLD Then
                ' A reader exists only once an "ExecuteReader" has succeeded, and a command only
                ' after the Open, so each is closed only when it is there.
                If EDSQLReader IsNot Nothing Then
                    EDSQLReader.Close()
                End If
                '
                '   Close and dispose of database and command to get possibly unlocked
                '
                If EDSQLCommand IsNot Nothing Then EDSQLCommand.Dispose()
                EDSQLConnection.Close()
                EDSQLConnection.Dispose()
                ErrorParameter(1).ParamName = EDOperation
                ErrorParameter(1).ParamValue = "From " & EDCallingProcedure
                ErrorParameter(2).ParamName = "Current SQL"
                ErrorParameter(2).ParamValue = EDCallingSQL
                ProcessErrorMessage("Sub ExecuteDatabase - Database Locked Error", EDErrorMessage)
            End If
        End While

    End Sub

End Module
