-- Sample BaseStation database for the Options dialog (only the tables and columns TortaTra reads).
-- Make it with:  sqlite3 stubs/sample/BaseStation.sqb < stubs/sample/BaseStation.sql
CREATE TABLE Aircraft (AircraftId INTEGER PRIMARY KEY, ModeS TEXT, Registration TEXT, ICAOTypeCode TEXT,
    Type TEXT, SerialNo TEXT, RegisteredOwners TEXT, OperatorFlagCode TEXT);
CREATE TABLE Flights (FlightId INTEGER PRIMARY KEY, AircraftId INTEGER, FirstLat REAL, LastLat REAL);
INSERT INTO Aircraft VALUES (1, '400A0B', 'G-EUUA', 'A320', 'Airbus A320-232', '1661', 'British Airways Plc', 'BAW');
INSERT INTO Aircraft VALUES (2, '4005C1', 'G-VROS', 'B744', 'Boeing 747-443', '32340', 'Virgin Atlantic Airways Ltd', 'VIR');
INSERT INTO Aircraft VALUES (3, '4CA1D2', 'EI-DEA', 'A320', 'Airbus A320-214', '1394', 'Aer Lingus', 'EIN');
INSERT INTO Flights VALUES (1, 1, 51.47, 52.10);
INSERT INTO Flights VALUES (2, 2, 51.15, NULL);
