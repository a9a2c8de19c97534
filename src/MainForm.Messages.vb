' Reads a live text feed from a local TCP port, cuts it into LF-terminated lines and turns each
' comma-separated line into updates of the aircraft grid. ProcessRealtimeData owns the socket and
' the read loop, keeps any unfinished line between reads, and hands complete lines to
' ProcessBuffer, which passes each one to ProcessMessage. ProcessMessage adds registrations not
' yet in the grid, extracts route, position, ETA and other details from the message text, writes
' them to the matching row, and can pass positions on as synthetic lines through
' SendMessageToPort. Grid scans wait while DeleteTimeoutInProgress is set, and DoEvents calls
' throughout keep the form responsive while the loop runs on the UI thread.
Imports System.Math
Imports System.Data.SQLite
Imports System.Drawing.Color
Imports System.Net.Sockets
Imports System.Text.ASCIIEncoding
Imports System.Runtime.InteropServices
Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Connects to port 30008 on the local machine and reads until KeepGoing is cleared elsewhere,
    ''' then closes the connection and puts the Start, Stop and options buttons back into their idle
    ''' state.
    ''' </summary>
    Private Sub ProcessRealtimeData()

        ' Reads ask for at most 8 * 2048 = 16384 bytes, so the array is a little larger than any
        ' single read can fill.
        Dim buffer(8 * 2048 + 10) As Byte
        Dim ClientConnection As New System.Net.Sockets.TcpClient()
        Dim LastLF As Integer
        Dim NumberOfBytesRead As Integer
        Dim StreamData As String
        Dim SplitMsg As String
        Dim RemainingData As String
        Dim DataStream As System.Net.Sockets.NetworkStream = Nothing
        NumberOfBytesRead = 0
        StreamData = ""
        LastLF = 0
        SplitMsg = ""
        RemainingData = ""

        LastMessageLabel.Text = "Connecting to Basestation port 30008 ..."
        System.Windows.Forms.Application.DoEvents()
        Try
            ' A failed connect is only reported here and the method carries on; the stream calls
            ' in the block below then fail into its handler, which reports again and falls through
            ' to the button reset.
            ClientConnection.Connect("127.0.0.1", 30008)
        Catch ex As Exception
            ErrorParameter(1).ParamName = "LastMessageLabel.Text"
            ErrorParameter(1).ParamValue = LastMessageLabel.Text
            Call ProcessErrorMessage("ProcessRealtimeData - tcpClient.Connect", ex.Message)
        End Try

        LastMessageLabel.Text = "Running ..."
        System.Windows.Forms.Application.DoEvents()
        ' The loop runs while KeepGoing stays True, with DoEvents giving the Stop button and other
        ' handlers a chance to run.
        KeepGoing = True
        Try
            ' The deletion timer runs only while this loop is active and is switched off again
            ' after the loop ends.
            CheckForDeletionsTimer.Interval = DELETETIMEOUTPERIOD
            CheckForDeletionsTimer.Enabled = True
            RefreshTimer.Interval = REFRESHINTERVAL   ' 180 seconds = 3 minutes
            RefreshTimer.Enabled = True
            While KeepGoing

                DataStream = ClientConnection.GetStream()
                ' Drains everything currently buffered before yielding, so a burst of data is
                ' parsed in back-to-back reads.
                While DataStream.DataAvailable
                    NumberOfBytesRead = DataStream.Read(buffer, 0, 8 * 2048)
                    ' Bytes are decoded as ASCII, and SplitMsg holds the partial line left over
                    ' from the previous read, so a line split across two reads is joined before it
                    ' is parsed.
                    StreamData = SplitMsg & System.Text.Encoding.ASCII.GetString(buffer, 0, NumberOfBytesRead)
                    ' InStrRev is 1-based and gives the position of the final LF in the text kept
                    ' from earlier reads plus this read. Only the text up to and including it goes
                    ' on for parsing. For example, 100 bytes with the last LF at 90 parse 90 bytes
                    ' and keep the last 10 in SplitMsg; a read with no LF is all kept.
                    LastLF = InStrRev(StreamData, vbLf)
                    RemainingData = Strings.Right(StreamData, Len(StreamData) - LastLF)
                    StreamData = Strings.Left(StreamData, LastLF)
                    ' Only whole lines reach ProcessBuffer; when the combined text has no LF,
                    ' LastLF is 0 and an empty string is passed while the whole text waits in
                    ' SplitMsg.
                    ProcessBuffer(StreamData)
                    SplitMsg = RemainingData
                End While
                ' With no data waiting, the loop sleeps about a millisecond between checks, with
                ' DoEvents on either side to keep the form responsive.
                System.Windows.Forms.Application.DoEvents()
                Call Sleep(1)
                System.Windows.Forms.Application.DoEvents()
            End While
            DataStream.Dispose()
            DataStream.Close()
            ClientConnection.Close()

        Catch ex As Exception
            ' The values of the failing read are recorded in ErrorParameter before
            ' ProcessErrorMessage is called, so the report shows the state at the time of the
            ' error.
            ErrorParameter(1).ParamName = "NumberOfBytesRead"
            ErrorParameter(1).ParamValue = CStr(NumberOfBytesRead)
            ErrorParameter(2).ParamName = "StreamData"
            ErrorParameter(2).ParamValue = StreamData
            ErrorParameter(3).ParamName = "LastLF"
            ErrorParameter(3).ParamValue = CStr(LastLF)
            ErrorParameter(4).ParamName = "SplitMsg"
            ErrorParameter(4).ParamValue = RemainingData
            Call ProcessErrorMessage("ProcessRealtimeData", ex.Message)
        End Try
        System.Windows.Forms.Application.DoEvents()
        ' Reached after a normal stop and after an error alike, so the buttons are always reset
        ' and Start becomes Restart.
        OptionsButton.Enabled = True
        VROptionsButton.Enabled = True
        StartButton.Text = "Restart"
        StartButton.Enabled = True
        StopButton.Enabled = False
        CheckForDeletionsTimer.Enabled = False
        ' The message box is skipped when ExitExecuted is set, so closing the application does not
        ' stop on a prompt.
        If ExitExecuted = False Then MsgBox("Processing Stopped", vbInformation, "BS Acars Aircraft List v0.15")
        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Walks the text from one LF to the next and sends each line, without its ending, to
    ''' ProcessMessage, showing it in LastMessageLabel first.
    ''' </summary>
    Private Sub ProcessBuffer(ByVal InputString As String)
        Dim AllDone As Boolean
        Dim FindLFPosition As Integer
        Dim PrevLFPosition As Integer
        Dim IndividualMessage As String
        AllDone = False
        FindLFPosition = 0
        ' InStr and Mid are 1-based, so scanning starts at position 1.
        PrevLFPosition = 1
        IndividualMessage = ""
        Try
            Do Until AllDone
                FindLFPosition = InStr(PrevLFPosition, InputString, vbLf)
                If FindLFPosition <> 0 Then
                    ' The length leaves out the LF and the one character before it, so the text
                    ' "ABC" followed by CR LF at positions 1 to 5 gives Mid(s, 1, 5 - 1 - 1) =
                    ' "ABC".
                    IndividualMessage = Mid(InputString, PrevLFPosition, FindLFPosition - PrevLFPosition - 1)
                    LastMessageLabel.Text = IndividualMessage
                    System.Windows.Forms.Application.DoEvents()
                    ProcessMessage(IndividualMessage)
                    'read from PrevLFPosition to FindLFPosition, send for processing
                    PrevLFPosition = FindLFPosition + 1
                Else
                    ' Text after the last LF would be ignored here, but ProcessRealtimeData only
                    ' passes text that ends in an LF.
                    AllDone = True
                End If
            Loop
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' The input text and the scan positions are recorded so the report shows which line
            ' and offset failed.
            ErrorParameter(1).ParamName = "InputString"
            ErrorParameter(1).ParamValue = InputString
            ErrorParameter(2).ParamName = "IndividualMessage"
            ErrorParameter(2).ParamValue = IndividualMessage
            ErrorParameter(3).ParamName = "StartingPosition"
            ErrorParameter(3).ParamValue = CStr(PrevLFPosition)
            ErrorParameter(4).ParamName = "NextLF"
            ErrorParameter(4).ParamValue = CStr(FindLFPosition)
            Call ProcessErrorMessage("ProcessBuffer", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Splits one comma-separated line, adds its registration to the grid if it is new, and when
    ''' the line carries message text, writes any route, position, ETA and other details found in it
    ''' to that aircraft's row.
    ''' </summary>
    Private Sub ProcessMessage(ByVal Inputstring As String)
        Dim Registration As String = ""
        Dim NewRegistration As String = ""
        Dim MessageGeneratedAt As String = ""
        Dim AcarsType As String = ""
        Dim AirlineIATA As String = ""
        Dim CallSignDetails As String = ""
        Dim [From] As String = ""
        Dim ToDestination As String = ""
        Dim LatitudeIndicator As String = ""
        Dim LatitudeText As String = ""
        Dim LongitudeIndicator As String = ""
        Dim LongitudeText As String = ""
        Dim ETAAirport As String = ""
        Dim ETATime As String = ""
        Dim InterestingInformation As String = ""
        Dim LastMessage As String = ""
        Dim RouteInformationFound As Boolean = False
        Dim PositionInformationFound As Boolean = False
        Dim ETAInformationFound As Boolean = False
        Dim InterestingInformationFound As Boolean = False
        Dim FullPositionString As String = ""
        Dim ValidRegistration As Boolean = False
        Dim Latitude As Double = 0.0
        Dim Longitude As Double = 0.0
        Dim RecentDistance As Double = 0.0
        Dim RecentBearing As Double = 0.0
        Dim RecentPositionString As String = ""
        Dim StringArray() As String
        Dim loopCounter As Integer
        Dim TimeStamp As DateTime
        Dim SyntheticMsg As String
        Try

            ReDim StringArray(-1)

            ' The limit of 11 keeps any commas in the message text inside the last element, so
            ' field 10 holds the whole message.
            StringArray = Split(Inputstring, ",", 11)

            ' rudimentary check to see if the required fields exist in the string ... 
            ValidRegistration = False
            ' UBound greater than 8 means at least ten fields; field 1 is the time, field 4 the
            ' registration, field 6 the ACARS type and field 9 the callsign details.
            If (UBound(StringArray) > 8) Then
                MessageGeneratedAt = StringArray(1)
                Registration = StringArray(4)
                AcarsType = StringArray(6)
                CallSignDetails = StringArray(9)
                ' The airline code is taken from the first two characters of the callsign details
                ' field.
                AirlineIATA = Strings.Left(CallSignDetails, 2)
                ' With exactly ten fields there is no message text, LastMessage stays empty and
                ' only the add-if-new step below runs.
                If (UBound(StringArray) > 9) Then
                    LastMessage = StringArray(10)
                End If

                If Len(Registration) > 0 And Len(CallSignDetails) > 0 Then
                    ' The registration must not start with a space or a NUL character; the outer
                    ' length check keeps Asc from being given an empty string.
                    If Strings.Left(Registration, 1) <> " " And Asc(Strings.Left(Registration, 1)) <> 0 Then
                        ValidRegistration = True
                    End If
                End If
            End If

            If ValidRegistration = True Then
                ' Registrations are stored and compared in their dashed form, so this lookup and
                ' the row search below match how rows are added.
                NewRegistration = ModifyRegistrationWithDash(Registration)

                If RegistrationExists(NewRegistration) Then
                    ' update the display as necessary
                Else
                    AddToAircraftDatagrid(BasestationDatabaseFilename, MessageGeneratedAt, NewRegistration, CallSignDetails, LastMessage)
                    Call ReSortAircraftDataGrid()
                End If
                ' add the entry if not seen before, just update the existing entry as well as the dates ... sort the datagrid
                If Len(LastMessage) > 0 Then
                    ' All grid updates below, including Last Message and Updated At, happen only
                    ' when the line has message text.
                    RouteInformationFound = ExtractRouteInformation(AcarsType, AirlineIATA, LastMessage, [From], ToDestination)
                    PositionInformationFound = ExtractPositionInformation(AcarsType, AirlineIATA, LastMessage, LatitudeIndicator, LatitudeText, LongitudeIndicator, LongitudeText)
                    If PositionInformationFound Then
                        ' When the text converts to numbers, the position is described by its
                        ' rhumb-line bearing and distance from HomeLatitude and HomeLongitude,
                        ' followed by the rounded and the raw coordinates.
                        If ConvertPositionTextToDouble(LatitudeText, LatitudeIndicator, LongitudeText, LongitudeIndicator, Latitude, Longitude) Then
                            RecentPositionString = FormatNumber(Latitude, 3) & " " & FormatNumber(Longitude, 3)
                            RecentBearing = CoordinateCalculations.CalculateRhumbLineHeading(HomeLatitude, HomeLongitude, Latitude, Longitude)
                            RecentDistance = CoordinateCalculations.CalculateRhumbLineDistance(HomeLatitude, HomeLongitude, Latitude, Longitude)
                            ' For example, a bearing of 45.2 and a distance of 120.4 give "045°
                            ' 120 nm", because the bearing is rounded to a whole number and
                            ' left-padded to three digits.
                            FullPositionString = FormatNumber(RecentBearing, 0).PadLeft(3, "0"c) & "° " & FormatNumber(RecentDistance, 0) & " nm"
                            FullPositionString = FullPositionString & " at " & MessageGeneratedAt & " (" & RecentPositionString & ")"
                            FullPositionString = FullPositionString & " (" & LatitudeText & " " & LatitudeIndicator & " " & LongitudeText & " " & LongitudeIndicator & ")"
                        Else
                            ' A position that cannot be converted is treated as not found, so no
                            ' grid cell gets it and nothing is sent on.
                            PositionInformationFound = False
                            FullPositionString = LatitudeText & " " & LatitudeIndicator & " " & LongitudeText & " " & LongitudeIndicator & " at " & MessageGeneratedAt
                        End If
                    End If
                    ETAInformationFound = ExtractETAInformation(AcarsType, AirlineIATA, LastMessage, ETAAirport, ETATime)
                    InterestingInformationFound = ExtractInterestingInformation(AcarsType, AirlineIATA, LastMessage, InterestingInformation)

                    ' Waits for any deletion pass to finish so rows are not removed while this
                    ' loop indexes them.
                    While DeleteTimeoutInProgress
                        System.Windows.Forms.Application.DoEvents()
                    End While
                    ' Only the first row whose Registration matches is updated; Exit For ends the
                    ' scan after it.
                    For loopCounter = 0 To AircraftDataGrid.RowCount - 1
                        If AircraftDataGrid.Rows(loopCounter).Cells("Registration").Value = NewRegistration Then
                            If ETAInformationFound Or RouteInformationFound Or PositionInformationFound Or InterestingInformationFound Then
                                ' overwrite with latest information
                                If RouteInformationFound Then
                                    AircraftDataGrid.Rows(loopCounter).Cells("From").Value = [From]
                                    AircraftDataGrid.Rows(loopCounter).Cells("To").Value = ToDestination
                                End If
                                If PositionInformationFound Then
                                    ' A new position line is added at the top of the cell only
                                    ' when its three-decimal coordinates are not already in the
                                    ' history, so repeated reports of one spot add one entry.
                                    If InStr(AircraftDataGrid.Rows(loopCounter).Cells("Position").Value, RecentPositionString) = 0 Then
                                        AircraftDataGrid.Rows(loopCounter).Cells("Position").Value = (FullPositionString & vbCrLf) & AircraftDataGrid.Rows(loopCounter).Cells("Position").Value
                                    End If
                                    AircraftDataGrid.Rows(loopCounter).Cells("Latitude").Value = FormatNumber(Latitude, 5)
                                    AircraftDataGrid.Rows(loopCounter).Cells("Longitude").Value = FormatNumber(Longitude, 5)
                                    ' Positions are passed on for every aircraft under DISPLAYALL,
                                    ' and under DISPLAYNONADSB only for rows whose ADSB cell is
                                    ' false.
                                    If VRSendPositions = "DISPLAYALL" Or (VRSendPositions = "DISPLAYNONADSB" And (Not AircraftDataGrid.Rows(loopCounter).Cells("ADSB").Value)) Then
                                        Try
                                            SyntheticMsg = ""
                                            TimeStamp = Now()
                                            ' The first position sent for a row is preceded by
                                            ' AIR, ID and MSG,1 lines, and Misc is then set to
                                            ' POSITION so those lines are sent only once per row.
                                            If AircraftDataGrid.Rows(loopCounter).Cells("Misc").Value <> "POSITION" Then
                                                SyntheticMsg = "AIR,,1," & AircraftDataGrid.Rows(loopCounter).Cells("AircraftId").Value & "," & AircraftDataGrid.Rows(loopCounter).Cells("ModeS").Value & ","
                                                SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("DummyFlightId").Value & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & vbCrLf
                                                SyntheticMsg += "ID,,1," & AircraftDataGrid.Rows(loopCounter).Cells("AircraftId").Value & "," & AircraftDataGrid.Rows(loopCounter).Cells("ModeS").Value & ","
                                                SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("DummyFlightId").Value & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                                SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("FlightId").Value & vbCrLf
                                                SyntheticMsg += "MSG,1,1," & AircraftDataGrid.Rows(loopCounter).Cells("AircraftId").Value & "," & AircraftDataGrid.Rows(loopCounter).Cells("ModeS").Value & ","
                                                SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("DummyFlightId").Value & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                                SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                                SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("FlightId").Value & ",,,,,,,,,,," & vbCrLf
                                                AircraftDataGrid.Rows(loopCounter).Cells("Misc").Value = "POSITION"
                                            End If

                                            ' Each position is sent as a MSG,3 line that carries
                                            ' the latitude and longitude to five decimals and
                                            ' stamps both date and time pairs with the current
                                            ' local time.
                                            SyntheticMsg += "MSG,3,1," & AircraftDataGrid.Rows(loopCounter).Cells("AircraftId").Value & ","
                                            SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("ModeS").Value & ","
                                            SyntheticMsg += AircraftDataGrid.Rows(loopCounter).Cells("DummyFlightId").Value & ","
                                            SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff") & ","
                                            SyntheticMsg = SyntheticMsg & TimeStamp.ToString("yyyy/MM/dd") & "," & TimeStamp.ToString("HH:mm:ss.fff")
                                            SyntheticMsg = SyntheticMsg & ",,0,,," & FormatNumber(Latitude, 5) & "," & FormatNumber(Longitude, 5) & ",,,0,0,0,0" & vbCrLf

                                            ' Any exception while building or sending the lines is
                                            ' caught and dropped without a report, so the grid
                                            ' update goes on.
                                            SendMessageToPort(SyntheticMsg)

                                        Catch ex As Exception
                                        End Try
                                    End If
                                End If
                                If ETAInformationFound Then
                                    AircraftDataGrid.Rows(loopCounter).Cells("ETA").Value = ETAAirport & " @ " & ETATime
                                End If
                                If InterestingInformationFound Then
                                    ' New details are added above the earlier ones, with a blank
                                    ' line between entries, so the newest is read first.
                                    AircraftDataGrid.Rows(loopCounter).Cells("Interesting").Value = ((InterestingInformation & vbCrLf) & vbCrLf) & AircraftDataGrid.Rows(loopCounter).Cells("Interesting").Value
                                End If
                            End If
                            ' These three cells are set for the matched row whether or not any
                            ' details were found, and the grid is then sorted again.
                            AircraftDataGrid.Rows(loopCounter).Cells("Last Message").Value = LastMessage
                            AircraftDataGrid.Rows(loopCounter).Cells("Updated At").Value = MessageGeneratedAt
                            AircraftDataGrid.Rows(loopCounter).Cells("DateTime").Value = Now()
                            Call ReSortAircraftDataGrid()
                            Exit For ' exit loopCounter
                        End If
                    Next loopCounter
                End If
            End If
        Catch ex As Exception
            ' The full input line is recorded in the error report so the line that failed can be
            ' seen.
            ErrorParameter(1).ParamName = "InputString"
            ErrorParameter(1).ParamValue = Inputstring
            ErrorParameter(2).ParamName = "AircraftDataGrid.RowCount"
            ErrorParameter(2).ParamValue = CStr(AircraftDataGrid.RowCount)
            Call ProcessErrorMessage("ProcessMessage", ex.Message)
        End Try

        System.Windows.Forms.Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Returns the registration unchanged when it already has a dash or starts with N; otherwise it
    ''' puts a dash after the first entry of RegistrationPrefixArray that the registration starts
    ''' with, so a "G" entry turns "GABCD" into "G-ABCD". When two entries both match, the one
    ''' earlier in the array wins, and with no match the input comes back as it was.
    ''' </summary>
    Private Function ModifyRegistrationWithDash(ByVal InRegistration As String) As String
        Dim i1 As Integer
        If InStr(InRegistration, "-") > 0 Or Strings.Left(InRegistration, 1) = "N" Then
            ModifyRegistrationWithDash = InRegistration
            Exit Function
        End If
        For i1 = 0 To UBound(RegistrationPrefixArray)
            If Strings.Left(InRegistration, Len(RegistrationPrefixArray(i1))) = RegistrationPrefixArray(i1) Then
                ModifyRegistrationWithDash = RegistrationPrefixArray(i1) & "-" & Strings.Right(InRegistration, Len(InRegistration) - Len(RegistrationPrefixArray(i1)))
                Exit Function
            End If
        Next i1
        ModifyRegistrationWithDash = InRegistration
    End Function

    ''' <summary>
    ''' Returns True as soon as a row's Registration equals the input, after waiting for any
    ''' deletion pass to finish; it returns False when no row matches or when the scan fails
    ''' outright.
    ''' </summary>
    Private Function RegistrationExists(ByVal InputRegistration As String) As Boolean
        Dim i As Integer
        Try
            While DeleteTimeoutInProgress
                System.Windows.Forms.Application.DoEvents()
            End While
            For i = 0 To AircraftDataGrid.RowCount - 1
                ' An error on one row is reported and the scan moves on to the next row rather
                ' than ending early.
                Try
                    If AircraftDataGrid.Rows(i).Cells("Registration").Value = InputRegistration Then
                        RegistrationExists = True
                        Exit Function
                    End If
                Catch ex As Exception
                    ErrorParameter(1).ParamName = "AircraftDataGrid.RowCount"
                    ErrorParameter(1).ParamValue = CStr(AircraftDataGrid.RowCount)
                    ErrorParameter(2).ParamName = "InputRegistration"
                    ErrorParameter(2).ParamValue = InputRegistration
                    ErrorParameter(3).ParamName = "Index i"
                    ErrorParameter(3).ParamValue = CStr(i)
                    Call ProcessErrorMessage("RegistrationExists", ex.Message)
                End Try
            Next
        Catch ex As Exception
            ErrorParameter(1).ParamName = "AircraftDataGrid.RowCount"
            ErrorParameter(1).ParamValue = CStr(AircraftDataGrid.RowCount)
            ErrorParameter(2).ParamName = "InputRegistration"
            ErrorParameter(2).ParamValue = InputRegistration
            Call ProcessErrorMessage("RegistrationExists", ex.Message)
        End Try
        RegistrationExists = False
    End Function

End Class
