Public Class MainWindowTests

    <Fact>
    Public Sub OpensWithAllGridColumnsAndHidesTheSystemColumns()
        Dim Form = OpenMainForm()
        Try
            Dim Grid = Form.AircraftDataGrid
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

End Class
