' Pulls ETA and other chosen text out of messages using rule tables, turns a hex ModeS into a
' binary string, and matches binary prefixes to countries. It also handles the aircraft grid's
' events and the timers that remove stale rows. CheckForDeletionsTimer looks for a row whose
' DateTime is more than DeleteTimeOutMinutes old. When it finds one, it sets
' DeleteTimeoutInProgress and starts DeleteFromGridTimer at 100 ms. That tick removes stale rows
' one at a time, then clears the flag and turns the check timer back on. The double-click handler
' waits on that same flag before it reads its row, and errors go through the shared ErrorParameter
' slots to ErrorUtilities.
Option Explicit On

Imports System.Threading

Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

#Region "Global Routines"

    ''' <summary>
    ''' Scans ETAArray in order and uses the first entry whose AcarsType and AirlineIATA match,
    ''' either exactly or through "ALL", and whose unique-text test passes. It then cuts the airport
    ''' and time out of the message by 1-based inclusive positions and returns True. The function
    ''' has no As clause, so True or False comes back as Object. On no match or an exception it
    ''' returns False and leaves both ByRef outputs as the caller passed them.
    ''' </summary>
    Private Function ExtractETAInformation(ByVal EETAAcarsType As String, ByVal EETAAcarsAirlineIATA As String, ByVal EETAAcarsMessage As String, ByRef EETAAirport As String, ByRef EETATime As String)

        Dim UniqueFound As Boolean = False


        Try
            ' An unallocated ETAArray makes LBound throw, and the Catch below logs that and falls
            ' through to Return False.
            For ETAnum = LBound(ETAArray) To UBound(ETAArray)
                ' The first matching entry wins, so an "ALL" entry placed before a more specific
                ' one for the same message type hides it.
                If (ETAArray(ETAnum).AcarsType = EETAAcarsType Or ETAArray(ETAnum).AcarsType = "ALL") And
                      (ETAArray(ETAnum).AirlineIATA = EETAAcarsAirlineIATA Or ETAArray(ETAnum).AirlineIATA = "ALL") Then

                    ' A StartOfUniqueText of 0 means the entry needs no marker text. Any other
                    ' value is a 1-based position, and 0 also keeps Mid from being called with a
                    ' start of 0, which would throw.
                    If ETAArray(ETAnum).StartOfUniqueText = 0 Then
                        UniqueFound = True
                    Else
                        ' Compares as many characters as UniqueText holds, starting at the given
                        ' position. For example, position 3 with "ETA" tests characters 3 to 5. A
                        ' message too short for that range gives a shorter string, so the test
                        ' fails without an exception.
                        If Mid(EETAAcarsMessage, ETAArray(ETAnum).StartOfUniqueText, Len(ETAArray(ETAnum).UniqueText)) = ETAArray(ETAnum).UniqueText Then
                            UniqueFound = True
                        End If
                    End If

                    If UniqueFound Then
                        ' Both bounds are inclusive: StartofAirport 10 and EndOfAirport 13 give
                        ' Mid(message, 10, 4), which is characters 10 to 13. An end more than one
                        ' below the start gives a negative length, which throws into the Catch.
                        EETAAirport = Mid(EETAAcarsMessage, ETAArray(ETAnum).StartofAirport, ETAArray(ETAnum).EndOfAirport - ETAArray(ETAnum).StartofAirport + 1)
                        EETATime = Mid(EETAAcarsMessage, ETAArray(ETAnum).StartOfTime, ETAArray(ETAnum).EndOfTime - ETAArray(ETAnum).StartOfTime + 1)
                        Return True
                    End If

                End If
            Next

        Catch ex As Exception
            ' Slots 1 to 4 of the shared ErrorParameter array are filled with each input and the
            ' table size before ProcessErrorMessage is called with the routine name and exception
            ' text.
            ErrorParameter(1).ParamName = "EETAAcarsType"
            ErrorParameter(1).ParamValue = EETAAcarsType
            ErrorParameter(2).ParamName = "EETAAcarsAirlineIATA"
            ErrorParameter(2).ParamValue = EETAAcarsAirlineIATA
            ErrorParameter(3).ParamName = "EETAAcarsMessage"
            ErrorParameter(3).ParamValue = EETAAcarsMessage
            ErrorParameter(4).ParamName = "UBound(ETAArray)"
            ErrorParameter(4).ParamValue = UBound(ETAArray)
            ErrorUtilities.ProcessErrorMessage("ExtractETAInformation", ex.Message)
        End Try

        Return False    'Only change when we have the info

    End Function

    ''' <summary>
    ''' Same table-driven scan as ExtractETAInformation, over InterestingArray, with one output. The
    ''' first entry matching type and airline (exactly or by "ALL") and passing the unique-text test
    ''' supplies the inclusive range StartofMessage to EndOfMessage. It returns True with EIIMessage
    ''' set, or False with EIIMessage untouched.
    ''' </summary>
    Private Function ExtractInterestingInformation(ByVal EIIAcarsType As String, ByVal EIIAcarsAirlineIATA As String, ByVal EIIAcarsMessage As String, ByRef EIIMessage As String)

        Dim UniqueFound As Boolean = False

        Try

            For Interestingnum = LBound(InterestingArray) To UBound(InterestingArray)

                If (InterestingArray(Interestingnum).AcarsType = EIIAcarsType Or InterestingArray(Interestingnum).AcarsType = "ALL") And
                      (InterestingArray(Interestingnum).AirlineIATA = EIIAcarsAirlineIATA Or InterestingArray(Interestingnum).AirlineIATA = "ALL") Then

                    ' A zero start means no marker is required. Non-zero starts are 1-based, as
                    ' Mid expects.
                    If InterestingArray(Interestingnum).StartOfUniqueText = 0 Then
                        UniqueFound = True
                    Else
                        If Mid(EIIAcarsMessage, InterestingArray(Interestingnum).StartOfUniqueText, Len(InterestingArray(Interestingnum).UniqueText)) = InterestingArray(Interestingnum).UniqueText Then
                            UniqueFound = True
                        End If
                    End If

                    If UniqueFound Then
                        ' Inclusive range: start 20 and end 59 copy 40 characters. A range running
                        ' past the end of the message returns only what exists.
                        EIIMessage = Mid(EIIAcarsMessage, InterestingArray(Interestingnum).StartofMessage, InterestingArray(Interestingnum).EndOfMessage - InterestingArray(Interestingnum).StartofMessage + 1)
                        Return True
                    End If

                End If
            Next

        Catch ex As Exception
            ErrorParameter(1).ParamName = "EIIAcarsType"
            ErrorParameter(1).ParamValue = EIIAcarsType
            ErrorParameter(2).ParamName = "EIIAcarsAirlineIATA"
            ErrorParameter(2).ParamValue = EIIAcarsAirlineIATA
            ErrorParameter(3).ParamName = "EIIAcarsMessage"
            ErrorParameter(3).ParamValue = EIIAcarsMessage
            ErrorParameter(4).ParamName = "UBound(InterestingArray)"
            ErrorParameter(4).ParamValue = UBound(InterestingArray)
            ErrorUtilities.ProcessErrorMessage("ExtractInterestingInformation", ex.Message)
        End Try

        Return False    'Only change when we have the info

    End Function

    ''' <summary>
    ''' Reads only the first six characters, so at most 24 bits come back. Each character maps to
    ''' four bits, so "A1F" gives "101000011111", which is 12 characters.
    ''' </summary>
    Private Function ConvertHexToBinary(ByVal CH2BInputModeS As String) As String
        'Takes ModeS and converts from hex to binary

        Dim CH2BCounter As Int16 = 0
        Dim CH2BCharacter As String = ""
        Dim CH2BOutputBinary As String = ""

        ' Positions past the end of a short input give "" from Mid. That matches no Case, so
        ' shorter input simply yields a shorter result.
        For CH2BCounter = 1 To 6
            CH2BCharacter = Mid(CH2BInputModeS, CH2BCounter, 1)

            ' Only uppercase 0-9 and A-F are mapped. Lowercase letters and any other character add
            ' nothing, so the result can be shorter than four bits per input character.
            Select Case CH2BCharacter
                Case "0"
                    CH2BOutputBinary &= "0000"
                Case "1"
                    CH2BOutputBinary &= "0001"
                Case "2"
                    CH2BOutputBinary &= "0010"
                Case "3"
                    CH2BOutputBinary &= "0011"
                Case "4"
                    CH2BOutputBinary &= "0100"
                Case "5"
                    CH2BOutputBinary &= "0101"
                Case "6"
                    CH2BOutputBinary &= "0110"
                Case "7"
                    CH2BOutputBinary &= "0111"
                Case "8"
                    CH2BOutputBinary &= "1000"
                Case "9"
                    CH2BOutputBinary &= "1001"
                Case "A"
                    CH2BOutputBinary &= "1010"
                Case "B"
                    CH2BOutputBinary &= "1011"
                Case "C"
                    CH2BOutputBinary &= "1100"
                Case "D"
                    CH2BOutputBinary &= "1101"
                Case "E"
                    CH2BOutputBinary &= "1110"
                Case "F"
                    CH2BOutputBinary &= "1111"
            End Select

        Next

        Return CH2BOutputBinary

    End Function

    ''' <summary>
    ''' Finds the first CountriesDat entry whose first LengthValue characters equal the same number
    ''' of leading characters of the input binary string. It returns that entry's name and bitmap
    ''' name. The outputs are cleared first, so no match or an exception leaves both empty.
    ''' </summary>
    Private Sub GetCountryFlagName(ByVal GCFNInputBinary As String, ByRef GCFNCountryName As String, ByRef GCFNCountryBmp As String)
        'Given a ModeS in binary returns a Country Flag

        Try
            GCFNCountryName = ""
            GCFNCountryBmp = ""

            For Countrynum = LBound(CountriesDat) To UBound(CountriesDat)

                ' With LengthValue 6, the first six bits of the input are compared with the first
                ' six of BinaryValue. An input shorter than LengthValue keeps its full length
                ' under Left, so it can only match if BinaryValue's prefix is equally short.
                ' Because Exit For stops at the first hit, table order decides between overlapping
                ' prefixes.
                If Strings.Left(GCFNInputBinary, CountriesDat(Countrynum).LengthValue) = Strings.Left(CountriesDat(Countrynum).BinaryValue, CountriesDat(Countrynum).LengthValue) Then
                    GCFNCountryName = CountriesDat(Countrynum).CountryName
                    GCFNCountryBmp = CountriesDat(Countrynum).CountryBmp
                    Exit For
                End If

            Next

        Catch ex As Exception
            ErrorParameter(1).ParamName = "GCFNInputBinary"
            ErrorParameter(1).ParamValue = GCFNInputBinary
            ErrorUtilities.ProcessErrorMessage("GetCountryFlagName", ex.Message)
        End Try

    End Sub
#End Region

#Region "Event Handlers"

#Region "Data Grid Stuff"

    ''' <summary>
    ''' Opens the content of an Interesting, Position or Last Message cell on a separate thread,
    ''' after waiting out any grid deletion in progress.
    ''' </summary>
    Private Sub AircraftDataGrid_CellMouseDoubleClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AircraftDataGrid.CellMouseDoubleClick

        ' A RowIndex or ColumnIndex of -1 means a header cell was double-clicked, which has no
        ' data to show.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub

        Select Case AircraftDataGrid.Columns(e.ColumnIndex).Name

            Case "Interesting", "Position", "Last Message"

                ' The row is held, not its index: rows removed or re-sorted during the wait below
                ' move it, and a removed row belongs to no grid.
                Dim ClickedRow As DataGridViewRow = AircraftDataGrid.Rows(e.RowIndex)

                ' Pumping messages here lets DeleteFromGridTimer_Tick run and finish. That tick
                ' clears DeleteTimeoutInProgress, which ends the wait, and the event handler is
                ' re-entered on the same UI thread while this loop spins.
                Do While DeleteTimeoutInProgress
                    Application.DoEvents()
                Loop
                ' A row removed during the wait no longer belongs to a grid, so its cells are not
                ' read.
                If ClickedRow.DataGridView Is Nothing Then Exit Sub

                ' Len of a Nothing cell value is 0, so empty and unset cells open nothing.
                If Len(ClickedRow.Cells(AircraftDataGrid.Columns(e.ColumnIndex).Name).Value) > 0 Then
                    ' Every value is copied to a String on the UI thread before the new thread
                    ' starts, so DisplayColumn works from these copies instead of reading the
                    ' grid. CStr turns a Nothing cell into "".
                    Dim ColumnToDisplay As New ThreadDisplayColumnClass(AircraftDataGrid.Columns(e.ColumnIndex).Name, CStr(ClickedRow.Cells("Registration").Value), CStr(ClickedRow.Cells("FlightId").Value), CStr(ClickedRow.Cells("ModeS").Value), CStr(ClickedRow.Cells(AircraftDataGrid.Columns(e.ColumnIndex).Name).Value))
                    Dim ThreadDisplayColumn As New Thread(AddressOf ColumnToDisplay.DisplayColumn)
                    ' BelowNormal priority favours the UI thread. IsBackground is not set, so this
                    ' is a foreground thread and the process stays alive until DisplayColumn
                    ' returns.
                    ThreadDisplayColumn.Priority = ThreadPriority.BelowNormal
                    ThreadDisplayColumn.Start()
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Stores the clicked column so ReSortAircraftDataGrid can sort on it again later.
    ''' </summary>
    Private Sub AircraftDataGrid_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AircraftDataGrid.ColumnHeaderMouseClick

        CurrentSortedColumn = AircraftDataGrid.Columns(e.ColumnIndex)

    End Sub

#End Region

#Region "UI Stuff"

#Region "Buttons"

    ''' <summary>
    ''' Stops deletion and clears KeepGoing for whatever loop watches it. CheckForDeletionsTimer is
    ''' left running, and its next tick can turn DeleteFromGridTimer back on if a stale row exists.
    ''' </summary>
    Private Sub StopButton_Click(sender As Object, e As EventArgs) Handles StopButton.Click

        DeleteFromGridTimer.Enabled = False
        KeepGoing = False

    End Sub

#End Region

#End Region

#Region "Timers"
    ''' <summary>
    ''' Sorts again on the column last clicked, keeping the grid's current direction. If no header
    ''' has been clicked yet, CurrentSortedColumn is Nothing and the grid is left as it is.
    ''' </summary>
    Private Sub ReSortAircraftDataGrid()
        'Resorts the data grid

        If Not CurrentSortedColumn Is Nothing Then
            ' Any SortOrder other than Ascending, including None, sorts Descending.
            If AircraftDataGrid.SortOrder = SortOrder.Ascending Then
                AircraftDataGrid.Sort(CurrentSortedColumn, System.ComponentModel.ListSortDirection.Ascending)
            Else
                AircraftDataGrid.Sort(CurrentSortedColumn, System.ComponentModel.ListSortDirection.Descending)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Removes every row whose DateTime is more than DeleteTimeOutMinutes before the time of this
    ''' tick. When done, it releases the double-click wait and turns the check timer back on.
    ''' </summary>
    Private Sub DeleteFromGridTimer_Tick(sender As Object, e As EventArgs) Handles DeleteFromGridTimer.Tick

        Dim DeletionsComplete As Boolean
        Dim FoundDateTime As Date
        Dim RowToDelete As DataGridViewRow = Nothing
        ' The time is captured once per tick, so a row that becomes stale during the passes waits
        ' for a later check.
        Dim TimeNow As Date = Now()
        Dim i As Int32

        Try

            ' The timer is switched off first. It only runs again when CheckForDeletionsTimer_Tick
            ' finds a stale row, and this keeps the DoEvents calls below from starting a nested
            ' tick.
            DeleteFromGridTimer.Enabled = False
            DeletionsComplete = False

            If AircraftDataGrid.RowCount > 0 Then
                ' DeletionsComplete is set True to end the loop. That happens either when a full pass
                ' reaches the last row without removing anything, or when the grid is empty. With
                ' 3 stale rows this takes 4 passes.
                Do Until DeletionsComplete

                    ' Each pass starts again at row 0 because a removal shifts later rows up and
                    ' shrinks RowCount, so the loop bound would be wrong after the Exit For.
                    For i = 0 To AircraftDataGrid.RowCount - 1
                        FoundDateTime = CDate(AircraftDataGrid.Rows(i).Cells("DateTime").Value)

                        ' The test is strictly greater: with DeleteTimeOutMinutes at 5, a row 7
                        ' minutes old is removed and one 5 minutes old is kept.
                        If DateDiff(DateInterval.Minute, FoundDateTime, TimeNow) > DeleteTimeOutMinutes Then
                            RowToDelete = AircraftDataGrid.Rows(i)
                            AircraftDataGrid.Rows.Remove(RowToDelete)
                            Exit For
                        Else
                            If i = AircraftDataGrid.RowCount - 1 Then
                                DeletionsComplete = True
                            End If
                        End If

                    Next

                    ' Covers the pass that removes the last remaining row. The For exits before it
                    ' can reach the end-of-grid check, and an empty grid would otherwise never end
                    ' the Do loop.
                    If AircraftDataGrid.RowCount = 0 Then
                        DeletionsComplete = True
                    End If

                    RowCountLabel.Text = NumberOfVisibleRows() & "/" & AircraftDataGrid.RowCount & " rows"

                    ' Runs between passes so the form stays responsive while many rows are removed
                    ' one pass at a time.
                    Application.DoEvents()
                Loop

                Application.DoEvents()
            End If

            ' Clearing the flag lets a waiting double-click handler continue and check whether its
            ' row still exists.
            DeleteTimeoutInProgress = False
            CheckForDeletionsTimer.Enabled = True
            Application.DoEvents()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "AircraftDataGrid.RowCount"
            ErrorParameter(1).ParamValue = AircraftDataGrid.RowCount
            ErrorUtilities.ProcessErrorMessage("DeleteFromGridTimer_Tick", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Scans the grid for the first row older than DeleteTimeOutMinutes. If one exists, it hands
    ''' removal to DeleteFromGridTimer 100 ms later instead of deleting here.
    ''' </summary>
    Private Sub CheckForDeletionsTimer_Tick(sender As Object, e As EventArgs) Handles CheckForDeletionsTimer.Tick

        Dim FoundDateTime As Date
        Dim TimeNow As Date = Now()
        Dim i As Int32

        Try
            ' The timer is off during the scan and always switched on again afterwards, unless an
            ' exception occurs first.
            CheckForDeletionsTimer.Enabled = False
            If AircraftDataGrid.RowCount > 0 Then
                For i = 0 To AircraftDataGrid.RowCount - 1
                    FoundDateTime = CDate(AircraftDataGrid.Rows(i).Cells("DateTime").Value)

                    If DateDiff(DateInterval.Minute, FoundDateTime, TimeNow) > DeleteTimeOutMinutes Then
                        ' The flag is raised before deletion starts, so a double-click arriving
                        ' during the 100 ms delay already waits. A check tick before the deletion
                        ' finishes sets the same flag, interval and Enabled again.
                        DeleteTimeoutInProgress = True
                        DeleteFromGridTimer.Interval = 100
                        DeleteFromGridTimer.Enabled = True
                        Exit For
                    End If

                Next

            End If

            CheckForDeletionsTimer.Enabled = True
            Application.DoEvents()

        Catch ex As Exception
            ErrorParameter(1).ParamName = "AircraftDataGrid.RowCount"
            ErrorParameter(1).ParamValue = AircraftDataGrid.RowCount
            ErrorUtilities.ProcessErrorMessage("CheckForDeletionsTimer_Tick", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shutdown runs from a WinForms timer tick, which is raised on the UI thread, so
    ''' ExitApplication runs there.
    ''' </summary>
    Private Sub ExitTimer_Tick(sender As Object, e As EventArgs) Handles ExitTimer.Tick

        ExitApplication()

    End Sub

#End Region

#Region "Initialise Strings"

    ''' <summary>
    ''' ReDim creates a fresh 231-entry table, indexes 0 to 230, and drops any earlier contents.
    ''' Several prefixes occur more than once (F, B, HB, OY, SU, VP, VQ), so the text alone does not
    ''' identify an entry and the index does.
    ''' </summary>
    Private Sub InitialiseRegistrationPrefixArray()
        ReDim RegistrationPrefixArray(0 To 230)

        RegistrationPrefixArray(0) = "G"
        RegistrationPrefixArray(1) = "M"
        RegistrationPrefixArray(2) = "C2"
        RegistrationPrefixArray(3) = "C3"
        RegistrationPrefixArray(4) = "C5"
        RegistrationPrefixArray(5) = "C6"
        RegistrationPrefixArray(6) = "C9"
        RegistrationPrefixArray(7) = "CC"
        RegistrationPrefixArray(8) = "CN"
        RegistrationPrefixArray(9) = "CP"
        RegistrationPrefixArray(10) = "CR"
        RegistrationPrefixArray(11) = "CS"
        RegistrationPrefixArray(12) = "CU"
        RegistrationPrefixArray(13) = "CX"
        ' The single letter C follows the longer C prefixes. The same layout is used for D, P and
        ' Z, so a search taking the first prefix that fits reaches the longer ones first.
        RegistrationPrefixArray(14) = "C"
        RegistrationPrefixArray(15) = "D2"
        RegistrationPrefixArray(16) = "D4"
        RegistrationPrefixArray(17) = "D6"
        RegistrationPrefixArray(18) = "DQ"
        RegistrationPrefixArray(19) = "D"
        RegistrationPrefixArray(20) = "F"
        ' Indexes 20 to 24 all hold "F"; the repeats keep later entries at their fixed indexes.
        RegistrationPrefixArray(21) = "F"
        RegistrationPrefixArray(22) = "F"
        RegistrationPrefixArray(23) = "F"
        RegistrationPrefixArray(24) = "F"
        RegistrationPrefixArray(25) = "3A"
        RegistrationPrefixArray(26) = "3B"
        RegistrationPrefixArray(27) = "3C"
        RegistrationPrefixArray(28) = "3D"
        RegistrationPrefixArray(29) = "3X"
        RegistrationPrefixArray(30) = "4K"
        RegistrationPrefixArray(31) = "4L"
        RegistrationPrefixArray(32) = "4O"
        RegistrationPrefixArray(33) = "4R"
        RegistrationPrefixArray(34) = "4U"
        RegistrationPrefixArray(35) = "4W"
        RegistrationPrefixArray(36) = "4X"
        RegistrationPrefixArray(37) = "5A"
        RegistrationPrefixArray(38) = "5B"
        RegistrationPrefixArray(39) = "5H"
        RegistrationPrefixArray(40) = "5N"
        RegistrationPrefixArray(41) = "5R"
        RegistrationPrefixArray(42) = "5T"
        RegistrationPrefixArray(43) = "5U"
        RegistrationPrefixArray(44) = "5V"
        RegistrationPrefixArray(45) = "5W"
        RegistrationPrefixArray(46) = "5X"
        RegistrationPrefixArray(47) = "5Y"
        RegistrationPrefixArray(48) = "6O"
        RegistrationPrefixArray(49) = "6V"
        RegistrationPrefixArray(50) = "6Y"
        RegistrationPrefixArray(51) = "7O"
        RegistrationPrefixArray(52) = "7P"
        RegistrationPrefixArray(53) = "7Q"
        RegistrationPrefixArray(54) = "7T"
        RegistrationPrefixArray(55) = "8P"
        RegistrationPrefixArray(56) = "8Q"
        RegistrationPrefixArray(57) = "8R"
        RegistrationPrefixArray(58) = "9A"
        RegistrationPrefixArray(59) = "9G"
        RegistrationPrefixArray(60) = "9H"
        RegistrationPrefixArray(61) = "9J"
        RegistrationPrefixArray(62) = "9K"
        RegistrationPrefixArray(63) = "9L"
        RegistrationPrefixArray(64) = "9M"
        RegistrationPrefixArray(65) = "9N"
        RegistrationPrefixArray(66) = "9Q"
        RegistrationPrefixArray(67) = "9U"
        RegistrationPrefixArray(68) = "9V"
        RegistrationPrefixArray(69) = "9XR"
        RegistrationPrefixArray(70) = "9Y"
        RegistrationPrefixArray(71) = "A2"
        RegistrationPrefixArray(72) = "A3"
        RegistrationPrefixArray(73) = "A4O"
        RegistrationPrefixArray(74) = "A5"
        RegistrationPrefixArray(75) = "A6"
        RegistrationPrefixArray(76) = "A7"
        RegistrationPrefixArray(77) = "A8"
        RegistrationPrefixArray(78) = "A9C"
        RegistrationPrefixArray(79) = "AP"
        RegistrationPrefixArray(80) = "B"
        RegistrationPrefixArray(81) = "B"
        RegistrationPrefixArray(82) = "B"
        RegistrationPrefixArray(83) = "B"
        RegistrationPrefixArray(84) = "B"
        RegistrationPrefixArray(85) = "B"
        RegistrationPrefixArray(86) = "E3"
        RegistrationPrefixArray(87) = "E4"
        RegistrationPrefixArray(88) = "E5"
        RegistrationPrefixArray(89) = "E7"
        RegistrationPrefixArray(90) = "EC"
        RegistrationPrefixArray(91) = "EI"
        RegistrationPrefixArray(92) = "EK"
        RegistrationPrefixArray(93) = "EP"
        RegistrationPrefixArray(94) = "ER"
        RegistrationPrefixArray(95) = "ES"
        RegistrationPrefixArray(96) = "ET"
        RegistrationPrefixArray(97) = "EW"
        RegistrationPrefixArray(98) = "EX"
        RegistrationPrefixArray(99) = "EY"
        RegistrationPrefixArray(100) = "EZ"
        RegistrationPrefixArray(101) = "H4"
        RegistrationPrefixArray(102) = "HA"
        RegistrationPrefixArray(103) = "HB"
        RegistrationPrefixArray(104) = "HB"
        RegistrationPrefixArray(105) = "HC"
        RegistrationPrefixArray(106) = "HH"
        RegistrationPrefixArray(107) = "HI"
        RegistrationPrefixArray(108) = "HJ"
        RegistrationPrefixArray(109) = "HK"
        RegistrationPrefixArray(110) = "HP"
        RegistrationPrefixArray(111) = "HR"
        RegistrationPrefixArray(112) = "HS"
        RegistrationPrefixArray(113) = "HZ"
        RegistrationPrefixArray(114) = "I"
        RegistrationPrefixArray(115) = "J2"
        RegistrationPrefixArray(116) = "J3"
        RegistrationPrefixArray(117) = "J5"
        RegistrationPrefixArray(118) = "J6"
        RegistrationPrefixArray(119) = "J7"
        RegistrationPrefixArray(120) = "J8"
        RegistrationPrefixArray(121) = "JU"
        RegistrationPrefixArray(122) = "JY"
        RegistrationPrefixArray(123) = "LN"
        RegistrationPrefixArray(124) = "LQ"
        RegistrationPrefixArray(125) = "LV"
        RegistrationPrefixArray(126) = "LX"
        RegistrationPrefixArray(127) = "LY"
        RegistrationPrefixArray(128) = "LZ"
        RegistrationPrefixArray(129) = "OB"
        RegistrationPrefixArray(130) = "OD"
        RegistrationPrefixArray(131) = "OE"
        RegistrationPrefixArray(132) = "OH"
        RegistrationPrefixArray(133) = "OK"
        RegistrationPrefixArray(134) = "OM"
        RegistrationPrefixArray(135) = "OO"
        RegistrationPrefixArray(136) = "OY"
        RegistrationPrefixArray(137) = "OY"
        RegistrationPrefixArray(138) = "OY"
        RegistrationPrefixArray(139) = "P2"
        RegistrationPrefixArray(140) = "P4"
        RegistrationPrefixArray(141) = "PH"
        RegistrationPrefixArray(142) = "PJ"
        RegistrationPrefixArray(143) = "PK"
        RegistrationPrefixArray(144) = "PP"
        RegistrationPrefixArray(145) = "PR"
        RegistrationPrefixArray(146) = "PT"
        RegistrationPrefixArray(147) = "PU"
        RegistrationPrefixArray(148) = "PZ"
        RegistrationPrefixArray(149) = "P"
        ' Entries are not all one or two characters: "RDPL", "RP-C", "9XR", "A4O" and "A9C" are
        ' longer, and "RP-C" contains a hyphen.
        RegistrationPrefixArray(150) = "RA"
        RegistrationPrefixArray(151) = "RDPL"
        RegistrationPrefixArray(152) = "RF"
        RegistrationPrefixArray(153) = "RP-C"
        RegistrationPrefixArray(154) = "S2"
        RegistrationPrefixArray(155) = "S5"
        RegistrationPrefixArray(156) = "S7"
        RegistrationPrefixArray(157) = "S9"
        RegistrationPrefixArray(158) = "SE"
        RegistrationPrefixArray(159) = "SN"
        RegistrationPrefixArray(160) = "SP"
        RegistrationPrefixArray(161) = "ST"
        RegistrationPrefixArray(162) = "SU"
        RegistrationPrefixArray(163) = "SU"
        RegistrationPrefixArray(164) = "SX"
        RegistrationPrefixArray(165) = "T2"
        RegistrationPrefixArray(166) = "T3"
        RegistrationPrefixArray(167) = "T7"
        RegistrationPrefixArray(168) = "T9"
        RegistrationPrefixArray(169) = "TC"
        RegistrationPrefixArray(170) = "TF"
        RegistrationPrefixArray(171) = "TG"
        RegistrationPrefixArray(172) = "TI"
        RegistrationPrefixArray(173) = "TJ"
        RegistrationPrefixArray(174) = "TL"
        RegistrationPrefixArray(175) = "TN"
        RegistrationPrefixArray(176) = "TR"
        RegistrationPrefixArray(177) = "TS"
        RegistrationPrefixArray(178) = "TT"
        RegistrationPrefixArray(179) = "TU"
        RegistrationPrefixArray(180) = "TY"
        RegistrationPrefixArray(181) = "TZ"
        RegistrationPrefixArray(182) = "UK"
        RegistrationPrefixArray(183) = "UP"
        RegistrationPrefixArray(184) = "UR"
        RegistrationPrefixArray(185) = "V2"
        RegistrationPrefixArray(186) = "V3"
        RegistrationPrefixArray(187) = "V4"
        RegistrationPrefixArray(188) = "V5"
        RegistrationPrefixArray(189) = "V6"
        RegistrationPrefixArray(190) = "V7"
        RegistrationPrefixArray(191) = "V8"
        RegistrationPrefixArray(192) = "VH"
        RegistrationPrefixArray(193) = "VN"
        RegistrationPrefixArray(194) = "VP"
        RegistrationPrefixArray(195) = "VP"
        RegistrationPrefixArray(196) = "VP"
        RegistrationPrefixArray(197) = "VP"
        RegistrationPrefixArray(198) = "VP"
        RegistrationPrefixArray(199) = "VP"
        RegistrationPrefixArray(200) = "VP"
        RegistrationPrefixArray(201) = "VQ"
        RegistrationPrefixArray(202) = "VQ"
        RegistrationPrefixArray(203) = "VQ"
        RegistrationPrefixArray(204) = "VT"
        RegistrationPrefixArray(205) = "XA"
        RegistrationPrefixArray(206) = "XB"
        RegistrationPrefixArray(207) = "XC"
        RegistrationPrefixArray(208) = "XT"
        RegistrationPrefixArray(209) = "XU"
        RegistrationPrefixArray(210) = "XY"
        RegistrationPrefixArray(211) = "XZ"
        RegistrationPrefixArray(212) = "YA"
        RegistrationPrefixArray(213) = "YI"
        RegistrationPrefixArray(214) = "YJ"
        RegistrationPrefixArray(215) = "YK"
        RegistrationPrefixArray(216) = "YL"
        RegistrationPrefixArray(217) = "YN"
        RegistrationPrefixArray(218) = "YR"
        RegistrationPrefixArray(219) = "YS"
        RegistrationPrefixArray(220) = "YU"
        RegistrationPrefixArray(221) = "YV"
        RegistrationPrefixArray(222) = "Z3"
        RegistrationPrefixArray(223) = "Z6"
        RegistrationPrefixArray(224) = "ZA"
        RegistrationPrefixArray(225) = "ZK"
        RegistrationPrefixArray(226) = "ZP"
        RegistrationPrefixArray(227) = "ZS"
        RegistrationPrefixArray(228) = "ZT"
        RegistrationPrefixArray(229) = "ZU"
        ' "Z" sits at the last index, after every Z-prefixed entry above it.
        RegistrationPrefixArray(230) = "Z"

    End Sub

#End Region

#End Region

End Class
