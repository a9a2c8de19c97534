Imports System.IO
Imports System.Net.Sockets

''' <summary>
''' Jobs 4 and 5 (ProcessMessage, shared by the live feed and the log replay), the live feed's
''' buffer, job 7 (display filter), job 8 (sort), job 11 (timed removal) and job 12 (VR display).
''' </summary>
Public Class MessageTests

    ' The relay ends the program once the program's own client closes, so the clients of the VR
    ' test stay open for the rest of the run.
    Private Shared ReadOnly KeptOpen As New List(Of Object)

    <Fact>
    Public Sub MessagesAddEnrichedRowsAndUpdateThemByRegistration()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            ' G-EUUA route, ETA and position; EI-DEA free text; G-ZZZZ, not in the database; no registration
            ProcessSampleLines(Form, 0, 2, 6, 3, 4, 5)
            ' Six lines give three rows. G-EUUA's three lines all update one row, and the line
            ' with no registration adds none.
            Assert.Equal(3, Form.AircraftDataGrid.RowCount)

            Dim Known = Row(Form, "G-EUUA")
            ' The looked-up values are compared against the column names listed after them, so the
            ' two arrays must stay aligned position by position.
            Assert.Equal({"BA0123", "400A0B", "A320", "Airbus A320-232", "1661", "British Airways Plc", "BAW", "1"},
                         {"FlightId", "ModeS", "ICAO", "Type", "SerialNo", "RegisteredOwners", "Operator", "AircraftId"}.Select(Function(c) CStr(Known.Cells(c).Value)))
            Assert.True(CBool(Known.Cells("ADSB").Value))
            Assert.All({"Flag", "Operator Logo", "Silhouette"}, Sub(c) Assert.IsType(Of Bitmap)(Known.Cells(c).Value))
            Assert.Equal({"LHR", "JFK", "EGLL @ 1145"}, {"From", "To", "ETA"}.Select(Function(c) CStr(Known.Cells(c).Value)))
            ' StartsWith is used because the Position text goes on past the heading, distance,
            ' time and coordinates checked here.
            Assert.StartsWith("118° 6 nm at 2026/12/15 10:00:21 (51.420 -0.300)", CStr(Known.Cells("Position").Value))
            ' Created At keeps the first message's time, while Updated At and Last Message follow
            ' the latest one, so the row was updated in place.
            Assert.Equal({"2026/12/15 10:00:01", "2026/12/15 10:00:21", "POS N51420W00300 FL360"},
                         {"Created At", "Updated At", "Last Message"}.Select(Function(c) CStr(Known.Cells(c).Value)))

            ' The Interesting cell holds the text cut by the matching template, followed by two CR
            ' LF pairs.
            Assert.Equal("TEXT: SMOOTH RIDE, NO DELAYS" & vbCrLf & vbCrLf, Row(Form, "EI-DEA").Cells("Interesting").Value)
            Assert.False(CBool(Row(Form, "EI-DEA").Cells("ADSB").Value))

            ' A registration missing from the database still gets a row. The checks below cover
            ' the values it gets in place of looked-up data.
            Dim Unknown = Row(Form, "G-ZZZZ")
            Assert.Equal("000001", Unknown.Cells("ModeS").Value)
            Assert.Equal(Color.Yellow, Unknown.DefaultCellStyle.BackColor)
            Assert.True(CInt(Unknown.Cells("AircraftId").Value) < 10000000)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FeedBufferIsSplitIntoCrLfLines()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            ' The last piece has no CR LF, so only the two complete lines are processed and the
            ' fragment adds no row.
            CallPrivate(Form, "ProcessBuffer", SampleLine(0) & vbCrLf & SampleLine(1) & vbCrLf & "ACARS,2026/12/15 10:00:30,,,GE")
            Assert.Equal(2, Form.AircraftDataGrid.RowCount)
            Assert.Equal("RTE LHR JFK", Row(Form, "G-EUUA").Cells("Last Message").Value)
            Assert.Equal("POS N51300W00120 FL350", Row(Form, "G-VROS").Cells("Last Message").Value)

            ' The live feed: a line that arrives over three reads is joined before it is processed.
            Dim Feed As New TcpListener(Net.IPAddress.Loopback, 30008)
            ' The test holds the feed's fixed port 30008 itself, so nothing else may listen there
            ' while it runs.
            Feed.Start()
            Dim Line = SampleLine(3) & vbCrLf
            Dim Sender As New Threading.Thread(Sub()
                                                   Using Program = Feed.AcceptTcpClient()
                                                       ' Cutting at characters 20 and 40 splits the line
                                                       ' across three reads. The row check afterward shows
                                                       ' the pieces were joined before processing.
                                                       SendInParts(Program, Line.Substring(0, 20), Line.Substring(20, 20), Line.Substring(40))
                                                       Threading.Thread.Sleep(500)
                                                       ' The feed loop below blocks the test thread.
                                                       ' Clearing KeepGoing from this thread half a second
                                                       ' after the last part lets that call return.
                                                       SetPrivate(Form, "KeepGoing", False)
                                                   End Using
                                               End Sub)
            Sender.Start()
            SetPrivate(Form, "ExitExecuted", True)                      ' no "Processing Stopped" box
            CallPrivate(Form, "ProcessRealtimeData")
            Feed.Stop()
            Assert.Equal("FREE TEXT: SMOOTH RIDE, NO DELAYS", Row(Form, "EI-DEA").Cells("Last Message").Value)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NonAdsbFilterHidesAdsbRowsAndTheCountFollows()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            ProcessSampleLines(Form, 0, 1, 3)
            Form.DisplayNonADSBRadioButton.Checked = True
            Assert.False(Row(Form, "G-EUUA").Visible)
            Assert.True(Row(Form, "G-VROS").Visible)
            ' The label shows visible rows over total rows.
            Assert.Equal("2/3 rows", Form.RowCountLabel.Text)
            ' A new message for a hidden row must not show it again, so the filter also applies to
            ' updated rows.
            ProcessSampleLines(Form, 6)
            Assert.False(Row(Form, "G-EUUA").Visible)
            Form.DisplayAllRadioButton.Checked = True
            Assert.True(Row(Form, "G-EUUA").Visible)
            Assert.Equal("3/3 rows", Form.RowCountLabel.Text)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub GridIsSortedAgainByTheChosenColumnAfterEachChange()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            Dim Grid = Form.AircraftDataGrid
            ' Rows then arrive in the order G-VROS, G-EUUA, EI-DEA. The check expects registration
            ' order, so each added or updated row must cause the grid to sort again by the chosen
            ' column.
            CallPrivate(Form, "AircraftDataGrid_ColumnHeaderMouseClick", Grid,
                        New DataGridViewCellMouseEventArgs(0, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Grid.Sort(Grid.Columns("Registration"), System.ComponentModel.ListSortDirection.Ascending)
            ProcessSampleLines(Form, 1, 0, 3)
            Assert.Equal({"EI-DEA", "G-EUUA", "G-VROS"}, Grid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Registration").Value)))
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TimersRemoveRowsOlderThanTheTimeoutAndKeepFreshOnes()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            ProcessSampleLines(Form, 0, 1)
            ' One row is 12 minutes old and the other 9, so the timeout in force lies between
            ' these two ages.
            Row(Form, "G-EUUA").Cells("DateTime").Value = Now.AddMinutes(-12)
            Row(Form, "G-VROS").Cells("DateTime").Value = Now.AddMinutes(-9)
            ' Removal takes two steps. The check tick only turns on DeleteFromGridTimer, and that
            ' timer's tick removes the old rows and clears DeleteTimeoutInProgress.
            CallPrivate(Form, "CheckForDeletionsTimer_Tick", Nothing, EventArgs.Empty)
            Assert.True(Form.DeleteFromGridTimer.Enabled)
            CallPrivate(Form, "DeleteFromGridTimer_Tick", Nothing, EventArgs.Empty)
            Assert.Equal({"G-VROS"}, Form.AircraftDataGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Registration").Value)))
            Assert.False(CBool(GetPrivate(Form, "DeleteTimeoutInProgress")))
            Assert.Equal("1/1 rows", Form.RowCountLabel.Text)

            ' A double-click that waits for a removal in progress opens nothing for a row it removed.
            ProcessSampleLines(Form, 0, 3)
            Row(Form, "G-VROS").Cells("DateTime").Value = Now.AddMinutes(-12)
            Row(Form, "EI-DEA").Cells("DateTime").Value = Now.AddMinutes(-12)
            CallPrivate(Form, "CheckForDeletionsTimer_Tick", Nothing, EventArgs.Empty)
            ' The rows are G-VROS, G-EUUA and EI-DEA, so LastIndex is 2, which is EI-DEA, a row
            ' marked for removal. After the double-click only G-EUUA remains.
            Dim LastIndex = Form.AircraftDataGrid.RowCount - 1
            CallPrivate(Form, "AircraftDataGrid_CellMouseDoubleClick", Form.AircraftDataGrid,
                        New DataGridViewCellMouseEventArgs(Form.AircraftDataGrid.Columns("Last Message").Index, LastIndex, 0, 0, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0)))
            Assert.Equal({"G-EUUA"}, Form.AircraftDataGrid.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Registration").Value)))
        Finally
            ' Turned off before disposal so it cannot tick on a disposed form.
            Form.CheckForDeletionsTimer.Enabled = False
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PositionsAreRelayedToTheVRDisplay()
        EndTheRunAtExit()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            Dim Port = FreePort()
            ' As Start does: the relay server, a two-second wait, then the program's own client.
            Form.BackgroundWorkerServer.RunWorkerAsync(New Global.TortaTra.BackgroundWorkerServerClass With {.InputIPAddress = "127.0.0.1", .InputPortNumber = CStr(Port)})
            Global.TortaTra.Sleep(2000)
            ' The form's own TcpClient is connected here, and the relay treats this first
            ' connection as the source of the lines it passes on.
            Dim Own = CType(GetPrivate(Form, "VRTcpClient"), TcpClient)
            Own.Connect("127.0.0.1", Port)
            KeptOpen.Add(Own)
            WaitFor(Function() Form.BackgroundWorkerSendMessage.IsBusy)
            ' The display connects only once the sender is busy. That makes it the relay's second
            ' connection, which is counted in RemoteClientList.
            Dim Display As New TcpClient("127.0.0.1", Port)
            KeptOpen.Add(Display)
            WaitFor(Function() Global.TortaTra.RemoteClientList.Length = 1)
            Dim Reader As New StreamReader(Display.GetStream())
            ' A five-second read timeout makes a missing line fail the test instead of hanging it.
            Reader.BaseStream.ReadTimeout = 5000

            SetPrivate(Form, "VRSendPositions", "DISPLAYNONADSB")
            ProcessSampleLines(Form, 6, 1, 7)                           ' G-EUUA (line 6) is ADS-B: not sent
            Dim Lines = Enumerable.Range(0, 5).Select(Function(i) Reader.ReadLine()).ToArray()
            Assert.Equal({"AIR,,1,2,4005C1,", "ID,,1,2,4005C1,", "MSG,1,1,2,4005C1,", "MSG,3,1,2,4005C1,", "MSG,3,1,2,4005C1,"},
                         Lines.Select(Function(l) l.Substring(0, l.IndexOf("4005C1,") + 7)))
            Assert.Contains(",,0,,,51.30000,-0.12000,,,0,0,0,0", Lines(3))
            Assert.Contains(",,0,,,51.35000,-0.25000,,,0,0,0,0", Lines(4))

            ' A refresh tick sends the latest position again, the second one, as a single MSG,3
            ' line.
            CallPrivate(Form, "RefreshTimer_Tick", Nothing, EventArgs.Empty)
            Dim Refreshed = Reader.ReadLine()
            Assert.StartsWith("MSG,3,1,2,4005C1,", Refreshed)
            Assert.EndsWith(",,0,,,51.35000,-0.25000,,,0,0,0,0", Refreshed)

            ' A line that reaches the relay in two reads goes on whole.
            SendInParts(Own, "MSG,3,1,2,4005C1,", "1" & vbCrLf)
            Assert.Equal("MSG,3,1,2,4005C1,1", Reader.ReadLine())
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ThreadServerRelaysLinesSplitAcrossReads()
        Dim Port = FreePort()
        ' Marked as a background thread, so the relay cannot keep the test process alive if it
        ' hangs.
        Dim Relay As New Threading.Thread(AddressOf New Global.TortaTra.ThreadServerClass("127.0.0.1", Port).StartServer) With {.IsBackground = True}
        Relay.Start()
        Threading.Thread.Sleep(500)
        ' The relay takes the first connection as the source and the second as the destination, so
        ' the order of these two clients matters.
        Using Source As New TcpClient("127.0.0.1", Port), Destination As New TcpClient("127.0.0.1", Port)
            Threading.Thread.Sleep(300)
            ' The parts split the text both inside a line and between a line's text and its CR LF.
            SendInParts(Source, "ONE" & vbCrLf & "TW", "O", vbCrLf)
            Dim Reader As New StreamReader(Destination.GetStream())
            Reader.BaseStream.ReadTimeout = 5000
            Assert.Equal({"ONE", "TWO"}, {Reader.ReadLine(), Reader.ReadLine()})
        End Using
        ' Once both clients close on leaving the Using block, StartServer must return within five
        ' seconds.
        Assert.True(Relay.Join(5000))
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system choose a free port, which is read and then released for the relay
        ' to use.
        Dim Listener As New TcpListener(Net.IPAddress.Loopback, 0)
        Listener.Start()
        FreePort = CType(Listener.LocalEndpoint, Net.IPEndPoint).Port
        Listener.Stop()
    End Function

    ''' <summary>Writes each part with a pause after it, so that each arrives in a read of its own.</summary>
    Private Shared Sub SendInParts(Client As TcpClient, ParamArray Parts() As String)
        For Each Part In Parts
            ' Part.Length serves as the byte count, which matches because ASCII encodes one byte
            ' per character.
            Client.GetStream().Write(Text.Encoding.ASCII.GetBytes(Part), 0, Part.Length)
            Threading.Thread.Sleep(300)
        Next
    End Sub

    Private Shared Sub WaitFor(Condition As Func(Of Boolean))
        Dim Deadline = Now.AddSeconds(10)
        ' DoEvents keeps the form's message loop running, so worker events are handled while
        ' waiting. After ten seconds the final assert fails.
        Do Until Condition() OrElse Now > Deadline
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(Condition())
    End Sub

End Class
