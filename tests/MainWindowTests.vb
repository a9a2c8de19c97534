''' <summary>Job 1 (main window), job 9 (row highlight).</summary>
Public Class MainWindowTests

    <Fact>
    Public Sub OpensWithAllGridColumnsAndHidesTheSystemColumns()
        Dim Form = OpenMainForm()
        Try
            Dim Grid = Form.AircraftDataGrid
            ' Twenty-six columns in this exact order. The visibility checks rely on it: indexes 0
            ' to 18 are shown and indexes 19 to 25, AircraftId onward, are hidden.
            Assert.Equal(26, Grid.Columns.Count)
            Assert.Equal({"Registration", "FlightId", "ModeS", "Flag", "ICAO", "Silhouette", "Type", "SerialNo", "RegisteredOwners",
                          "Operator", "Operator Logo", "From", "To", "ETA", "Position", "Interesting", "Last Message", "Created At",
                          "Updated At", "AircraftId", "DateTime", "DummyFlightID", "Latitude", "Longitude", "Misc", "ADSB"},
                         Grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToArray())
            Assert.All(Enumerable.Range(0, 19), Sub(i) Assert.True(Grid.Columns(i).Visible))
            Assert.All(Enumerable.Range(19, 7), Sub(i) Assert.False(Grid.Columns(i).Visible))
            Assert.True(Form.StartButton.Enabled)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub AppliesTheSavedColumnWidthsAndVisibility()
        Dim Form = OpenMainForm()
        Try
            ' Widths 61 to 79 give each of the 19 visible columns a distinct width, so a width
            ' applied to the wrong column shows up in the comparison below.
            Settings.ColumnWidths = String.Join(",", Enumerable.Range(61, 19))
            ' Mono's DataGridView places a column after any of lower index that shares its DisplayIndex, so
            ' no other order can be applied (nor made by dragging) there: the order saved on Mono is this one.
            Settings.ColumnOrder = String.Join(",", Enumerable.Range(0, 19))
            ' Only index 7, the SerialNo column, is saved as hidden. Type, at index 6, is checked
            ' to stay visible, so a list applied one column off would fail.
            Settings.ColumnVisible = String.Join(",", Enumerable.Range(0, 19).Select(Function(i) i <> 7))
            CallPrivate(Form, "LoadDataGridSettings")
            Dim Grid = Form.AircraftDataGrid
            Assert.Equal(Enumerable.Range(61, 19), Enumerable.Range(0, 19).Select(Function(i) Grid.Columns(i).Width))
            Assert.False(Grid.Columns("SerialNo").Visible)
            Assert.True(Grid.Columns("Type").Visible)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ClickHighlightsTheRowAndResetsThePreviousOne()
        Dim Form = OpenMainForm()
        Try
            LoadAsStartDoes(Form)
            ProcessSampleLines(Form, 0, 1)
            ' The event args name column 0 and the given row index, with a single left click.
            Dim Click = Sub(Index As Integer) CallPrivate(Form, "AircraftDataGrid_CellMouseClick", Form.AircraftDataGrid,
                                                          New DataGridViewCellMouseEventArgs(0, Index, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            ' Clicking row 0 and then row 1 must return row 0 to white and leave only row 1 coral,
            ' so the highlight moves rather than builds up.
            Click(0)
            Click(1)
            Assert.Equal(Color.White, Form.AircraftDataGrid.Rows(0).DefaultCellStyle.BackColor)
            Assert.Equal(Color.Coral, Form.AircraftDataGrid.Rows(1).DefaultCellStyle.BackColor)
        Finally
            Form.Dispose()
        End Try
    End Sub

End Class
