' Converts position text to signed decimal degrees, looks up aircraft details and flight history
' in SQLite databases, filters the aircraft grid, and relays position rows from that grid as
' comma-separated text over a TCP client. The refresh timer reads the hidden Misc, Latitude and
' Longitude cells of each grid row, formats MSG,3 lines and hands them in batches to
' SendMessageToPort, which writes them on VRTcpClient's stream. Two background workers cooperate:
' when the server worker reports progress 20, a send-message worker is started once any earlier
' run of it has finished. The option buttons disable this form while another form is shown,
' recording which one in SelectedForm.
Imports System.Data.SQLite
Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports System.Text

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Tries a fixed sequence of text layouts and returns on the first that gives a position closer
    ''' to home than SENSIBLEPOSITIONDISTANCE, as measured by CalculateRhumbLineDistance from
    ''' HomeLatitude and HomeLongitude. If no layout passes, control reaches End Function and the
    ''' default False is returned, with OutLatitude and OutLongitude holding whatever the last
    ''' attempt computed.
    ''' </summary>
    Private Function ConvertPositionTextToDouble(ByVal InLatitude As String, _
                                                 ByVal InNorthSouth As String, _
                                                 ByVal InLongitude As String, _
                                                 ByVal InEastWest As String, _
                                                 ByRef OutLatitude As Double, _
                                                 ByRef OutLongitude As Double) As Boolean
        'Returns True is a valid position at less than 300nm from home otherwise false

        Dim CheckLoop As Integer = 0
        Dim TestLatLongFailed As Boolean = False

        ' Outputs start at zero, so a non-numeric input returns False with 0,0 rather than the
        ' caller's old values.
        OutLatitude = 0
        OutLongitude = 0

        'Check that both are numeric
        If IsNumeric(InLatitude) = False Then Return False
        If IsNumeric(InLongitude) = False Then Return False

        ' Any full stop means the text is already in degree-minute or decimal form, and every path
        ' inside this block returns, so the digit-only layouts further down are tried only for
        ' text with no point.
        If InStr(InLatitude, ".") > 0 Then
            'Have full stop
            If InStr(InLatitude, ".") + 1 = Len(InLatitude) Then
                'Full stop at end: 1 decimal place
                OutLatitude = CDbl(Strings.Left(InLatitude, 2)) + CDbl(Strings.Right(InLatitude, Len(InLatitude) - 2)) / 60

                ' Both values are read as two degree digits followed by minutes, so latitude
                ' '5130.5' gives 51 + 30.5/60 = 51.508333, and longitude '0012.3' gives 0 +
                ' 12.3/60 = 0.205.
                OutLongitude = CDbl(Strings.Left(InLongitude, 2)) + CDbl(Strings.Right(InLongitude, Len(InLongitude) - 2)) / 60

                ' Hemisphere letters are compared exactly, so only 'S' or 'W' negate; lower case,
                ' empty or any other text leaves the value positive.
                If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
                If InEastWest = "W" Then OutLongitude = OutLongitude * -1

                ' A parse that lands too far from home counts as failure, which is how a wrong
                ' guess at the layout is rejected.
                If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                    Return True
                Else
                    Return False
                End If
            Else
                'No full stop at end
                OutLatitude = CDbl(InLatitude)

                ' When the longitude has no point, the position is not converted: the later
                ' layouts would put a second point into the latitude.
                If InStr(InLongitude, ".") > 0 Then
                    ' Decimal degrees are taken as written, e.g. '51.47' and '0.45'; the latitude
                    ' was converted the same way above.
                    OutLongitude = CDbl(InLongitude)

                    If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
                    If InEastWest = "W" Then OutLongitude = OutLongitude * -1

                    If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If

            End If
        End If

        ' Seven characters are read as degrees (3), minutes (2) and seconds (2); only the latitude
        ' is checked digit by digit, and the longitude is sliced with the same layout unchecked.
        If Len(InLatitude) = 7 Then
            For CheckLoop = 1 To 7
                ' One-character string comparison rejects anything outside '0' to '9', such as a
                ' leading sign, sending that text on to the point-insertion attempts below.
                If Mid(InLatitude, CheckLoop, 1) < "0" Or Mid(InLatitude, CheckLoop, 1) > "9" Then
                    TestLatLongFailed = True
                    Exit For
                End If
            Next
            If TestLatLongFailed = False Then
                'Is of the form: 5123472
                OutLatitude = CDbl(Mid(InLatitude, 1, 3)) + _
                              CDbl(Mid(InLatitude, 4, 2)) / 60 + _
                              CDbl(Mid(InLatitude, 6, 2)) / 3600

                ' Longitude '0011530' gives 1 + 15/60 + 30/3600 = 1.258333.
                OutLongitude = CDbl(Mid(InLongitude, 1, 3)) + _
                               CDbl(Mid(InLongitude, 4, 2)) / 60 + _
                               CDbl(Mid(InLongitude, 6, 2)) / 3600

                If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
                If InEastWest = "W" Then OutLongitude = OutLongitude * -1

                ' Unlike the attempts below, a seven-digit result outside the distance limit
                ' returns False at once instead of trying another layout.
                If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                    Return True
                Else
                    Return False
                End If
            End If
        End If

        ' The remaining attempts insert a decimal point counted from the right of digit-only text:
        ' here three decimals for both, so '51500' and '1200' become 51.5 and 1.2. Each attempt
        ' must give latitude below 90 and longitude below 180 and pass the distance test, or the
        ' next layout is tried, with signs applied afresh to the newly parsed values.
        OutLatitude = CDbl(Strings.Left(InLatitude, Len(InLatitude) - 3) & "." & Strings.Right(InLatitude, 3))
        OutLongitude = CDbl(Strings.Left(InLongitude, Len(InLongitude) - 3) & "." & Strings.Right(InLongitude, 3))

        If OutLatitude < 90 And OutLongitude < 180 Then
            'Both numbers within range
            If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
            If InEastWest = "W" Then OutLongitude = OutLongitude * -1

            If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                Return True
            End If
        End If

        ' Four decimals for latitude but still three for longitude, so latitude '514800' becomes
        ' 51.48.
        OutLatitude = CDbl(Strings.Left(InLatitude, Len(InLatitude) - 4) & "." & Strings.Right(InLatitude, 4))
        OutLongitude = CDbl(Strings.Left(InLongitude, Len(InLongitude) - 3) & "." & Strings.Right(InLongitude, 3))

        If OutLatitude < 90 And OutLongitude < 180 Then
            'Both numbers within range
            If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
            If InEastWest = "W" Then OutLongitude = OutLongitude * -1

            If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                Return True
            End If
        End If

        ' Two decimals for both, so '5148' and '012' become 51.48 and 0.12.
        OutLatitude = CDbl(Strings.Left(InLatitude, Len(InLatitude) - 2) & "." & Strings.Right(InLatitude, 2))
        OutLongitude = CDbl(Strings.Left(InLongitude, Len(InLongitude) - 2) & "." & Strings.Right(InLongitude, 2))

        If OutLatitude < 90 And OutLongitude < 180 Then
            'Both numbers within range
            If InNorthSouth = "S" Then OutLatitude = OutLatitude * -1
            If InEastWest = "W" Then OutLongitude = OutLongitude * -1

            If CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, OutLatitude, OutLongitude) < SENSIBLEPOSITIONDISTANCE Then
                Return True
            End If
        End If

    End Function

    ''' <summary>
    ''' Looks up an aircraft by exact Registration through a bound parameter and copies each
    ''' non-null column into the ByRef outputs. Only ModeS, ICAOTypeCode and OperatorFlagCode are
    ''' cleared first; AircraftId, Type, SerialNo and RegisteredOwners keep the caller's values when
    ''' no row matches or a column is null. With several matching rows each one overwrites the
    ''' previous, so the last row read wins.
    ''' </summary>
    Private Sub GetAircraftInfo(ByVal GAIInputRegistration As String, _
                                ByVal GAIInputDatabaseName As String, _
                                ByRef GAIAircraftId As Integer, _
                                ByRef GAIModeS As String, _
                                ByRef GAIICAOTypeCode As String, _
                                ByRef GAIType As String, _
                                ByRef GAISerialNo As String, _
                                ByRef GAIRegisteredOwners As String, _
                                ByRef GAIOperatorFlagCode As String)

        Dim SQLConnectionAircraft As New SQLiteConnection
        Dim SQLCommand As SQLiteCommand = Nothing
        Dim SQLReader As SQLiteDataReader = Nothing
        Dim SQLString As String = ""
        Dim ExecuteSQLType As String = ""
        Dim RowCount As Short = 0

        Try
            GAIModeS = ""
            GAIICAOTypeCode = ""
            GAIOperatorFlagCode = ""

            SQLString = "SELECT AircraftId, ModeS, ICAOTypeCode, Type, SerialNo, RegisteredOwners, OperatorFlagCode FROM Aircraft WHERE Registration = @Registration"

            SQLConnectionAircraft.ConnectionString = "Data Source=" & GAIInputDatabaseName
            ' The 'Open' step runs through ExecuteDatabase before the command is created from the
            ' connection, and 'ExecuteReader' only after the text and parameter are set, because
            ' SQLReader is read straight after that call.
            ExecuteDatabase("Open", "GetAircraftInfo", SQLString, SQLConnectionAircraft, SQLCommand, SQLReader, ExecuteSQLType)
            SQLCommand = SQLConnectionAircraft.CreateCommand
            SQLCommand.CommandText = SQLString
            SQLCommand.Parameters.AddWithValue("@Registration", GAIInputRegistration)
            ExecuteDatabase("ExecuteReader", "GetAircraftInfo", SQLString, SQLConnectionAircraft, SQLCommand, SQLReader, ExecuteSQLType)

            Do While SQLReader.Read
                If IsDBNull(SQLReader.Item(0)) = False Then GAIAircraftId = SQLReader.GetInt32(0)
                If IsDBNull(SQLReader.Item(1)) = False Then GAIModeS = SQLReader.GetString(1)
                If IsDBNull(SQLReader.Item(2)) = False Then GAIICAOTypeCode = SQLReader.GetString(2)
                If IsDBNull(SQLReader.Item(3)) = False Then GAIType = SQLReader.GetString(3)
                If IsDBNull(SQLReader.Item(4)) = False Then GAISerialNo = SQLReader.GetString(4)
                If IsDBNull(SQLReader.Item(5)) = False Then GAIRegisteredOwners = SQLReader.GetString(5)
                If IsDBNull(SQLReader.Item(6)) = False Then GAIOperatorFlagCode = SQLReader.GetString(6)
                RowCount += 1
            Loop
            SQLReader.Close()
            SQLCommand.Dispose()
            SQLConnectionAircraft.Close()
            SQLConnectionAircraft.Dispose()

        Catch ex As Exception
            ' On failure, slots 1 to 3 of the shared ErrorParameter table carry the inputs and SQL
            ' text into ProcessErrorMessage; the outputs keep whatever was assigned before the
            ' error.
            ErrorParameter(1).ParamName = "GAIInputRegistration" : ErrorParameter(1).ParamValue = GAIInputRegistration
            ErrorParameter(2).ParamName = "GAIInputDatabaseName" : ErrorParameter(2).ParamValue = GAIInputDatabaseName
            ErrorParameter(3).ParamName = "GAISQLText" : ErrorParameter(3).ParamValue = SQLString
            ProcessErrorMessage("GetAircraftInfo", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any Flights row for the aircraft has both FirstLat and LastLat non-zero;
    ''' null counts as 0, so a flight missing either end does not qualify. Example: rows (0, 51.2)
    ''' then (51.1, 51.3) return True at the second row, and no rows at all return False.
    ''' </summary>
    Private Function AircraftADSBStatus(ByVal AASInputAircraftId As Integer, _
                                        ByVal AASInputDatabaseName As String) As Boolean

        Dim SQLConnectionFlights As New SQLiteConnection
        Dim SQLCommand As SQLiteCommand = Nothing
        Dim SQLReader As SQLiteDataReader = Nothing
        Dim SQLString As String = ""
        Dim ExecuteSQLType As String = ""
        Dim RowCount As Short = 0
        Dim FirstLatitude As Double = 0
        Dim LastLatitude As Double = 0

        Try
            AircraftADSBStatus = False
            SQLString = "SELECT FirstLat, LastLat FROM Flights WHERE AircraftId = " & AASInputAircraftId

            SQLConnectionFlights.ConnectionString = "Data Source=" & AASInputDatabaseName
            ExecuteDatabase("Open", "GetAircraftADSBStatus", SQLString, SQLConnectionFlights, SQLCommand, SQLReader, ExecuteSQLType)
            SQLCommand = SQLConnectionFlights.CreateCommand
            SQLCommand.CommandText = SQLString
            ExecuteDatabase("ExecuteReader", "GetAircraftADSBStatus", SQLString, SQLConnectionFlights, SQLCommand, SQLReader, ExecuteSQLType)

            Do While SQLReader.Read
                If IsDBNull(SQLReader.Item(0)) = False Then
                    FirstLatitude = SQLReader.GetDouble(0)
                Else
                    FirstLatitude = 0
                End If

                If IsDBNull(SQLReader.Item(1)) = False Then
                    LastLatitude = SQLReader.GetDouble(1)
                Else
                    LastLatitude = 0
                End If
                If FirstLatitude <> 0 And LastLatitude <> 0 Then
                    AircraftADSBStatus = True
                    ' The first qualifying row settles the answer, so the remaining rows are not
                    ' read.
                    Exit Do
                End If
            Loop
            SQLReader.Close()
            SQLCommand.Dispose()
            SQLConnectionFlights.Close()
            SQLConnectionFlights.Dispose()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "AASInputAircraftId" : ErrorParameter(1).ParamValue = AASInputAircraftId
            ErrorParameter(2).ParamName = "AASInputDatabaseName" : ErrorParameter(2).ParamValue = AASInputDatabaseName
            ErrorParameter(3).ParamName = "AASSQLText" : ErrorParameter(3).ParamValue = SQLString
            ProcessErrorMessage("GetAircraftADSBStatus", ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Sends one MSG,3 line for each grid row whose hidden Misc cell is 'POSITION', grouped five
    ''' lines to a write, so 12 such rows give writes of 5, 5 and 2 lines. Any exception, including
    ''' one from SendMessageToPort when there is no connection, ends the tick silently and the
    ''' unsent lines are dropped.
    ''' </summary>
    Private Sub RefreshTimer_Tick(ByVal sender As System.Object, _
                                  ByVal e As System.EventArgs) Handles RefreshTimer.Tick

        Dim BlackBoxMessages As String
        Dim BlackBoxIndex As Integer
        Dim SendMessageCount As Short
        Dim BlackBoxTimeDate As DateTime

        Try

            BlackBoxMessages = ""
            SendMessageCount = 0
            BlackBoxTimeDate = Now

            For BlackBoxIndex = 0 To AircraftDataGrid.RowCount - 1
                If AircraftDataGrid.Rows(BlackBoxIndex).Cells("Misc").Value = "POSITION" Then
                    SendMessageCount += 1
                    ' Each line has 22 comma-separated fields: MSG, 3, 1, AircraftId, ModeS and
                    ' DummyFlightId, then the same date and time written twice, then mostly empty
                    ' or zero fields with Latitude and Longitude in the 15th and 16th places,
                    ' ended by CRLF.
                    BlackBoxMessages += "MSG,3,1," & AircraftDataGrid.Rows(BlackBoxIndex).Cells("AircraftId").Value & ","
                    BlackBoxMessages += AircraftDataGrid.Rows(BlackBoxIndex).Cells("ModeS").Value & ","
                    BlackBoxMessages += AircraftDataGrid.Rows(BlackBoxIndex).Cells("DummyFlightId").Value & ","
                    BlackBoxMessages += BlackBoxTimeDate.ToString("yyyy/MM/dd") & "," & BlackBoxTimeDate.ToString("HH:mm:ss.fff") & ","
                    BlackBoxMessages += BlackBoxTimeDate.ToString("yyyy/MM/dd") & "," & BlackBoxTimeDate.ToString("HH:mm:ss.fff")
                    BlackBoxMessages += ",,0,,," & AircraftDataGrid.Rows(BlackBoxIndex).Cells("Latitude").Value & "," & AircraftDataGrid.Rows(BlackBoxIndex).Cells("Longitude").Value & ",,,0,0,0,0" & vbCrLf
                    ' After five lines the batch is written and the timestamp taken again, so the
                    ' lines in one batch share a time.
                    If SendMessageCount = 5 Then
                        SendMessageToPort(BlackBoxMessages)
                        BlackBoxMessages = ""
                        SendMessageCount = 0
                        BlackBoxTimeDate = Now
                    End If
                End If
            Next

            ' Sends the final partial batch; nothing is written when no row is marked POSITION.
            If Len(BlackBoxMessages) > 0 Then
                SendMessageToPort(BlackBoxMessages)
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' CheckedChanged also fires on the button being cleared, so only the newly checked button
    ''' stores and applies its option.
    ''' </summary>
    Private Sub DisplayAllRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayAllRadioButton.CheckedChanged
        If DisplayAllRadioButton.Checked = True Then 
            DisplayOption = "DISPLAYALL"
            DisplayRequiredAircraft(DisplayOption)
        End If
    End Sub

    Private Sub DisplayNonADSBRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplayNonADSBRadioButton.CheckedChanged
        If DisplayNonADSBRadioButton.Checked = True Then 
            DisplayOption = "DISPLAYNONADSB"
            DisplayRequiredAircraft(DisplayOption)
        End If
    End Sub

    ''' <summary>
    ''' 'DISPLAYNONADSB' hides each row whose ADSB cell is True and shows the rest, while
    ''' 'DISPLAYALL' shows every row. The label then reads visible/total, e.g. 7 of 20 rows shown
    ''' gives '7/20 rows'. An empty grid leaves the label untouched, and an unknown option shows a
    ''' message box but still updates the label.
    ''' </summary>
    Private Sub DisplayRequiredAircraft(ByVal InType As String)

        Dim DGIndex As Integer

        If AircraftDataGrid.RowCount > 0 Then
            Select Case InType
                Case "DISPLAYALL"
                    For DGIndex = 0 To AircraftDataGrid.RowCount - 1
                        AircraftDataGrid.Rows(DGIndex).Visible = True
                    Next
                Case "DISPLAYNONADSB"
                    For DGIndex = 0 To AircraftDataGrid.RowCount - 1
                        If CBool(AircraftDataGrid.Rows(DGIndex).Cells("ADSB").Value) = True Then
                            AircraftDataGrid.Rows(DGIndex).Visible = False
                        Else
                            AircraftDataGrid.Rows(DGIndex).Visible = True
                        End If
                    Next
                Case Else 
                    MsgBox("Tilt")
            End Select

            RowCountLabel.Text = NumberOfVisibleRows & "/" & AircraftDataGrid.RowCount & " rows"
            ' Lets the grid and label repaint before returning.
            Application.DoEvents()
        End If

    End Sub

    ''' <summary>
    ''' Scans the whole grid on each call, counting rows with Visible set.
    ''' </summary>
    Private Function NumberOfVisibleRows() As Short

        Dim RowCounter As Integer 
        Dim VisibleRows As Short = 0

        For RowCounter = 0 To AircraftDataGrid.RowCount - 1
            If AircraftDataGrid.Rows(RowCounter).Visible = True Then VisibleRows = VisibleRows + 1
        Next

        Return VisibleRows

    End Function

    ''' <summary>
    ''' Disabling this form while the VR options form is shown keeps input on that form;
    ''' SelectedForm records which options form is open.
    ''' </summary>
    Private Sub VROptionsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VROptionsButton.Click
        SelectedForm = "VROPTIONS"
        Me.Enabled = False
        VROptionsForm.Visible = True
        VROptionsForm.Activate()
    End Sub

    Private Sub OptionsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OptionsButton.Click
        SelectedForm = "OPTIONS"
        Me.Enabled = False
        OptionsForm.Visible = True
        OptionsForm.Activate()
    End Sub

    ''' <summary>
    ''' Runs on the worker thread; RunWorkerAsync must have been given a
    ''' BackgroundWorkerServerClass, or CType throws. Any ReportProgress on this worker arrives in
    ''' BackgroundWorkerServer_ProgressChanged.
    ''' </summary>
    Private Sub BackgroundWorkerServer_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerServer.DoWork
        Dim Worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim CreateStreamServerClass As BackgroundWorkerServerClass

        CreateStreamServerClass = CType(e.Argument, BackgroundWorkerServerClass)
        CreateStreamServerClass.StartServer(Worker, e)
    End Sub


    ''' <summary>
    ''' Raised on the UI thread. Progress 20 starts the send-message worker with a fresh
    ''' BackgroundWorkerSendMessageClass, while 50 and all other values are ignored.
    ''' </summary>
    Private Sub BackgroundWorkerServer_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorkerServer.ProgressChanged
        Dim CreateBackgroundWorkerSendMessageClass As BackgroundWorkerSendMessageClass

        Try
            Select Case e.ProgressPercentage
                Case 20
                    CreateBackgroundWorkerSendMessageClass = New BackgroundWorkerSendMessageClass
                    ' RunWorkerAsync throws while the worker is still busy, so this loop pumps
                    ' messages until the previous send run finishes, keeping the UI responsive
                    ' meanwhile.
                    Do While BackgroundWorkerSendMessage.IsBusy = True
                        Application.DoEvents()
                    Loop
                    BackgroundWorkerSendMessage.RunWorkerAsync(CreateBackgroundWorkerSendMessageClass)
                Case 50 
                Case Else

            End Select
        Catch ex As Exception
            ErrorParameter(1).ParamName = "e.ProgressPercentage" : ErrorParameter(1).ParamValue = e.ProgressPercentage
            ProcessErrorMessage("BackgroundWorkerServer_ProgressChanged", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Encodes as ASCII, so any character outside that set is sent as '?', then writes the whole
    ''' buffer and flushes; the only framing is the CRLFs already in the text.
    ''' </summary>
    Private Sub SendMessageToPort(ByVal InputString As String)

        ' GetStream throws if VRTcpClient was never connected or has been closed.
        Dim clientStream As NetworkStream = VRTcpClient.GetStream()
        Dim buffer() As Byte = System.Text.Encoding.ASCII.GetBytes(InputString)

        clientStream.Write(buffer, 0, buffer.Length)
        clientStream.Flush()

    End Sub

    ''' <summary>
    ''' Worker-thread counterpart for sending: unpacks the BackgroundWorkerSendMessageClass passed
    ''' in by ProgressChanged and hands it the worker and event args.
    ''' </summary>
    Private Sub BackgroundWorkerSendMessage_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorkerSendMessage.DoWork
        Dim Worker As BackgroundWorker = CType(sender, BackgroundWorker)
        Dim CreateBackgroundWorkerSendMessageClass As BackgroundWorkerSendMessageClass

        CreateBackgroundWorkerSendMessageClass = CType(e.Argument, BackgroundWorkerSendMessageClass)
        CreateBackgroundWorkerSendMessageClass.SendMessage(Worker, e)

    End Sub

   
End Class
