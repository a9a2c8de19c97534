' Holds the application-wide constants, record structures and shared arrays used by the main form,
' including the ErrorParameter table that error handlers fill before calling ProcessErrorMessage
' and the column table describing the aircraft grid. InitialiseDataGridColumnsArray fills that
' table with names, widths, visibility and cell types, so it has to run before anything reads
' DataGridColumnsArray. The column names set there match the cell names the form reads, such as
' Misc, Latitude, Longitude, ModeS and ADSB.
Imports System.Net.Sockets

Module MainModule
    Public Const APPLICATIONNAME = "BS Acars Aircraft List"
    Public Const APPLICATIONNAMEANDVERSION = "BS Acars Aircraft List v0.15"

    'GRID COLUMNS
    Public Const NUMBEROFSYSTEMSCOLUMNS As Int16 = 7
    ''' <summary>
    ''' User columns 0 to 18 and system columns 19 to 25 add up to the grid total of 26 (19 + 7), so
    ''' adding a column means changing the matching count, the total and the initialiser together.
    ''' </summary>
    Public Const NUMBEROFUSERCOLUMNS As Int16 = 19
    Public Const NUMBEROFGRIDCOLUMNS As Int16 = 26

    Public Const DATABASELOCKEDTHRESHOLD As Int16 = 100
    Public Const NOTASSIGNED = "<Not Assigned>"
    Public Const DELETETIMEOUTPERIOD As Long = 60100
    Public Const REFRESHINTERVAL As Long = 180000
    Public Const VRIPADDRESS = "127.0.0.1"

    Public Const DISPLAYALL As String = "DISPLAYALL"
    Public Const DISPLAYNONADSB As String = "DISPLAYNONADSB"

    Public RemoteClientList() As Net.Sockets.TcpClient

    ''' <summary>
    ''' Blocks the calling thread; CInt throws OverflowException for values above Int32.MaxValue.
    ''' </summary>
    Public Sub Sleep(ByVal Milliseconds As Long)
        System.Threading.Thread.Sleep(CInt(Milliseconds))
    End Sub

    Public LocalClientSocket As Net.Sockets.TcpClient = Nothing

    Public Structure CountriesDatStucture
        Public CountryName As String
        Public BinaryValue As String
        Public LengthValue As Short
        Public CountryBmp As String
    End Structure

    Public Structure ETAStructure
        Public AcarsType As String
        Public AirlineIATA As String
        Public StartOfUniqueText As Short
        Public UniqueText As String
        Public StartofAirport As Short
        Public EndOfAirport As Short
        Public StartOfTime As Short
        Public EndOfTime As Short
    End Structure
   
    Public Structure ErrorParameterStructure
        Public ParamName As String
        Public ParamValue As String
    End Structure
    ''' <summary>
    ''' Upper bound 10 gives 11 slots, 0 to 10; the handlers shown fill them from slot 1 upward.
    ''' </summary>
    Public ErrorParameter(10) As ErrorParameterStructure

    ''' <summary>
    ''' ColumnType is 'IMAGE' or 'BOOLEAN' for columns needing a special cell and left empty
    ''' otherwise.
    ''' </summary>
    Public Structure GridColumnsStructure
        Dim ColumnName As String
        Dim DefaultWidth As Short
        Dim SortColumnIndex As Short
        Dim Visible As Boolean
        Dim ColumnType As String
    End Structure
    ''' <summary>
    ''' Upper bound NUMBEROFGRIDCOLUMNS gives 27 slots, 0 to 26, of which the initialiser fills 0 to
    ''' 25.
    ''' </summary>
    Public DataGridColumnsArray(NUMBEROFGRIDCOLUMNS) As GridColumnsStructure

    Public Structure ImageStructure
        Public Name As String
        Public Image As System.Drawing.Bitmap
    End Structure

    Public Structure InterestingStructure
        Public AcarsType As String
        Public AirlineIATA As String
        Public StartOfUniqueText As Short
        Public UniqueText As String
        Public StartofMessage As Short
        Public EndOfMessage As Short
    End Structure

    Public Structure PositionStructure
        Public AcarsType As String
        Public AirlineIATA As String
        Public StartOfUniqueText As Short
        Public UniqueText As String
        Public NorthSouthIndicator As Short
        Public StartOfLatitude As Short
        Public EndOfLatitude As Short
        Public EastWestIndicator As Short
        Public StartOfLongitude As Short
        Public EndOfLongitude As Short
    End Structure

    Public Structure RouteStructure
        Public AcarsType As String
        Public AirlineIATA As String
        Public StartOfUniqueText As Short
        Public UniqueText As String
        Public StartOfFromRoute As Short
        Public EndOfFromRoute As Short
        Public StartOfToRoute As Short
        Public EndOfToRoute As Short
    End Structure

    ''' <summary>
    ''' Sets visibility and sort index for the 19 user columns, then names each of the 26 columns,
    ''' hides the seven system ones, and gives any column still at width 0 a width of 50.
    ''' </summary>
    Public Sub InitialiseDataGridColumnsArray()
        'Initailise DataGrid array with column name from datagridview

        Dim ColumnCounter As Integer

        Try
            'Set All to Visible
            For ColumnCounter = 0 To NUMBEROFUSERCOLUMNS - 1
                DataGridColumnsArray(ColumnCounter).SortColumnIndex = 0
                DataGridColumnsArray(ColumnCounter).Visible = True
            Next
             
            DataGridColumnsArray(0).ColumnName = "Registration"
            DataGridColumnsArray(0).DefaultWidth = 70
            DataGridColumnsArray(1).ColumnName = "FlightId"
            DataGridColumnsArray(2).ColumnName = "ModeS"
            DataGridColumnsArray(3).ColumnName = "Flag"
            DataGridColumnsArray(3).DefaultWidth = 40
            DataGridColumnsArray(3).ColumnType = "IMAGE"
            DataGridColumnsArray(4).ColumnName = "ICAO"
            DataGridColumnsArray(4).DefaultWidth = 40
            DataGridColumnsArray(5).ColumnName = "Silhouette"
            DataGridColumnsArray(5).DefaultWidth = 90
            DataGridColumnsArray(5).ColumnType = "IMAGE"
            DataGridColumnsArray(6).ColumnName = "Type"
            DataGridColumnsArray(6).DefaultWidth = 80
            DataGridColumnsArray(7).ColumnName = "SerialNo"
            DataGridColumnsArray(8).ColumnName = "RegisteredOwners"
            DataGridColumnsArray(8).DefaultWidth = 80
            DataGridColumnsArray(9).ColumnName = "Operator"
            DataGridColumnsArray(10).ColumnName = "Operator Logo"
            DataGridColumnsArray(10).DefaultWidth = 90
            DataGridColumnsArray(10).ColumnType = "IMAGE"
            DataGridColumnsArray(11).ColumnName = "From"
            DataGridColumnsArray(11).DefaultWidth = 40
            DataGridColumnsArray(12).ColumnName = "To"
            DataGridColumnsArray(12).DefaultWidth = 40
            DataGridColumnsArray(13).ColumnName = "ETA"
            DataGridColumnsArray(13).DefaultWidth = 80
            DataGridColumnsArray(14).ColumnName = "Position"
            DataGridColumnsArray(14).DefaultWidth = 180
            DataGridColumnsArray(15).ColumnName = "Interesting"
            DataGridColumnsArray(15).DefaultWidth = 180
            DataGridColumnsArray(16).ColumnName = "Last Message"
            DataGridColumnsArray(16).DefaultWidth = 180
            DataGridColumnsArray(17).ColumnName = "Created At"
            DataGridColumnsArray(17).DefaultWidth = 120
            DataGridColumnsArray(18).ColumnName = "Updated At"
            DataGridColumnsArray(18).DefaultWidth = 120
            ' From here on, the columns hold data the form reads but the user does not see: ids,
            ' time, coordinates, the Misc marker and the ADSB flag.
            DataGridColumnsArray(19).ColumnName = "AircraftId"
            DataGridColumnsArray(19).Visible = False
            DataGridColumnsArray(20).ColumnName = "DateTime"
            DataGridColumnsArray(20).Visible = False
            DataGridColumnsArray(21).ColumnName = "DummyFlightID"
            DataGridColumnsArray(21).Visible = False
            DataGridColumnsArray(22).ColumnName = "Latitude"
            DataGridColumnsArray(22).Visible = False
            DataGridColumnsArray(23).ColumnName = "Longitude"
            DataGridColumnsArray(23).Visible = False
            DataGridColumnsArray(24).ColumnName = "Misc"
            DataGridColumnsArray(24).Visible = False
            DataGridColumnsArray(25).ColumnName = "ADSB"
            DataGridColumnsArray(25).Visible = False
            DataGridColumnsArray(25).ColumnType = "BOOLEAN"

            For ColumnCounter = 0 To NUMBEROFGRIDCOLUMNS - 1
                ' Columns given no width above, e.g. FlightId, ModeS, SerialNo, Operator and all
                ' the hidden ones, end up at 50.
                If DataGridColumnsArray(ColumnCounter).DefaultWidth = 0 Then DataGridColumnsArray(ColumnCounter).DefaultWidth = 50
            Next

        Catch ex As Exception
            ' Errors here are shown in a message box rather than passed through ErrorParameter.
            MsgBox("InitialiseDataGridColumnsArray " & ex.Message)
        End Try

    End Sub


End Module
