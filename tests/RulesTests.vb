Imports System.IO
Imports System.Data.SQLite

''' <summary>The rules that message processing rests on.</summary>
Public Class RulesTests

    <Fact>
    Public Sub RegistrationGetsItsPrefixDash()
        Dim Form = OpenMainForm()
        Try
            Dim Dashed = Function(Registration As String) CStr(CallPrivate(Form, "ModifyRegistrationWithDash", Registration))
            ' A known prefix gets a dash after it, and an existing dash is left alone. N123AB and
            ' QQ123 come back unchanged.
            Assert.Equal("G-EUUA", Dashed("GEUUA"))
            Assert.Equal("CN-ROA", Dashed("CNROA"))      ' CN stands before C
            ' Prefixes can be longer than two characters, and 9XR is matched whole.
            Assert.Equal("9XR-WA", Dashed("9XRWA"))
            Assert.Equal("G-EUUA", Dashed("G-EUUA"))
            Assert.Equal("N123AB", Dashed("N123AB"))
            Assert.Equal("QQ123", Dashed("QQ123"))
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TemplatesCutTheirTextFromTheFirstMatchingLine()
        Dim Form = OpenMainForm()
        Dim Templates = Path.GetTempFileName()
        Try
            File.WriteAllLines(Templates, {
                "; comment", "",
                "ROUTE,H1,BA,1,RTE,5,7,9,11",
                "ROUTE,ALL,ALL,,,1,3,5,7",
                "POSITION,H1,ALL,1,POS,5,6,10,11,12,16",
                "ETA,ALL,VS,0,,1,4,6,9",
                "INTERESTING,H1,ALL,6,NOTE,11,20",
                "INTERESTING,H1,ALL,1,FREE,6,9"})
            ' As the asserts show, each line holds: kind, two keys (ALL matches any key), the
            ' 1-based column where the unique text starts (0 for none), that text, and then the
            ' 1-based inclusive columns of each piece to cut. Lines starting with ; and blank
            ' lines are skipped, and lines are tried in file order.
            CallPrivate(Form, "ReadTemplates", Templates)

            Dim Route = {"H1", "BA", "RTE LHR JFK", "", ""}
            Assert.True(CBool(CallPrivate(Form, "ExtractRouteInformation", Route)))
            ' RTE stands at column 1, and LHR and JFK are cut from columns 5-7 and 9-11.
            Assert.Equal({"LHR", "JFK"}, Route.Skip(3))
            Route = {"H1", "BA", "XYZ ABC DEF", "", ""}                     ' unique text missing: the ALL line
            Assert.True(CBool(CallPrivate(Form, "ExtractRouteInformation", Route)))
            ' The ALL line cuts columns 1-3 and 5-7 of XYZ ABC DEF.
            Assert.Equal({"XYZ", "ABC"}, Route.Skip(3))

            Dim Position = {"H1", "VS", "POS S33500E15120", "", "", "", ""}
            Assert.True(CBool(CallPrivate(Form, "ExtractPositionInformation", Position)))
            ' The hemisphere letters come from single columns, 5 and 11, and the numbers from
            ' columns 6-10 and 12-16. VS matches the line's second key, ALL.
            Assert.Equal({"S", "33500", "E", "15120"}, Position.Skip(3))
            Position = {"H2", "VS", "POS S33500E15120", "", "", "", ""}
            ' No POSITION line has H2 or ALL as its first key, so nothing is cut and False is
            ' returned.
            Assert.False(CBool(CallPrivate(Form, "ExtractPositionInformation", Position)))

            Dim Eta = {"XX", "VS", "EGLL 1145", "", ""}                     ' start 0: any text
            Assert.True(CBool(CallPrivate(Form, "ExtractETAInformation", Eta)))
            Assert.Equal({"EGLL", "1145"}, Eta.Skip(3))
            ' With BA as the second key, the ETA line, which needs VS, does not match.
            Assert.False(CBool(CallPrivate(Form, "ExtractETAInformation", New Object() {"XX", "BA", "EGLL 1145", "", ""})))

            Dim Interesting = {"H1", "BA", "FREE NOTE WINDY HERE", ""}        ' text must stand at its position
            Assert.True(CBool(CallPrivate(Form, "ExtractInterestingInformation", Interesting)))
            ' The NOTE line comes first in the file, and NOTE stands at column 6 here, so columns
            ' 11-20 are cut.
            Assert.Equal("WINDY HERE", Interesting(3))
            Interesting = {"H1", "BA", "FREE TEXT", ""}
            Assert.True(CBool(CallPrivate(Form, "ExtractInterestingInformation", Interesting)))
            ' NOTE is not at column 6, so the later FREE line is used and columns 6-9 are cut.
            Assert.Equal("TEXT", Interesting(3))
            ' Neither unique text stands at its column in NOTE FREE, so no line matches.
            Assert.False(CBool(CallPrivate(Form, "ExtractInterestingInformation", New Object() {"H1", "BA", "NOTE FREE", ""})))
        Finally
            File.Delete(Templates)
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PositionTextLayoutsConvertToDegreesNearHome()
        Dim Form = OpenMainForm()
        Try
            ' Latitude and longitude come back in the last two arguments and are rounded to four
            ' places for comparison.
            Dim Convert = Function(Latitude As String, NorthSouth As String, Longitude As String, EastWest As String) As Double()
                              Dim Args As Object() = {Latitude, NorthSouth, Longitude, EastWest, 0.0, 0.0}
                              If Not CBool(CallPrivate(Form, "ConvertPositionTextToDouble", Args)) Then Return Nothing
                              Return {Math.Round(CDbl(Args(4)), 4), Math.Round(CDbl(Args(5)), 4)}
                          End Function
            Assert.Equal({51.5, -0.5}, Convert("5130.0", "N", "0030.0", "W"))           ' degrees and minutes
            Assert.Equal({51.5, -0.75}, Convert("51.50", "N", "0.75", "W"))             ' decimal degrees
            Assert.Null(Convert("51.50", "N", "00120", "W"))                           ' ... with a longitude without a point
            ' 0513047 reads as 51 degrees, 30 minutes and 47 seconds: 51 + 30/60 + 47/3600 =
            ' 51.51306, which rounds to 51.5131.
            Assert.Equal({51.5131, -0.5131}, Convert("0513047", "N", "0003047", "W"))  ' degrees, minutes, seconds
            Assert.Null(Convert("0513047", "N", "1003047", "W"))                        ' ... 100 degrees west is past 300 nm
            Assert.Equal({51.3, -0.12}, Convert("51300", "N", "00120", "W"))            ' three implied places
            Assert.Equal({51.5083, -0.123}, Convert("515083", "N", "00123", "W"))       ' four implied places
            Assert.Equal({51.51, -0.12}, Convert("5151", "N", "0012", "W"))             ' two implied places
            Assert.Null(Convert("33500", "S", "15120", "E"))                            ' Sydney is past 300 nm
            ' A letter inside the number makes the conversion fail.
            Assert.Null(Convert("51N30", "N", "00120", "W"))
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub RhumbLineDistanceAndHeading()
        ' Distances are in nautical miles, 60 per degree of latitude and per degree of longitude
        ' at the equator. Headings are degrees clockwise from north.
        Assert.Equal(60.0, Global.TortaTra.CalculateRhumbLineDistance(50, 0, 51, 0), 6)
        Assert.Equal(0.0, Global.TortaTra.CalculateRhumbLineHeading(50, 0, 51, 0), 6)
        Assert.Equal(90.0, Global.TortaTra.CalculateRhumbLineHeading(0, 0, 0, 1), 6)
        Assert.Equal(60.0, Global.TortaTra.CalculateRhumbLineDistance(0, 0, 0, 1), 6)
        Assert.Equal(270.0, Global.TortaTra.CalculateRhumbLineHeading(0, 1, 0, 0), 6)
        ' From (0, 1) to (-1, 0) is south-west, 225, checked to one decimal place only.
        Assert.Equal(225.0, Global.TortaTra.CalculateRhumbLineHeading(0, 1, -1, 0), 1)
        ' Across the 180° meridian the short way is 2° east, and going on west from 179° west passes it
        Assert.Equal(120.0, Global.TortaTra.CalculateRhumbLineDistance(0, 179, 0, -179), 6)
        Assert.Equal(90.0, Global.TortaTra.CalculateRhumbLineHeading(0, 179, 0, -179), 6)
        Dim Latitude, Longitude As Double
        ' Going 120 nm on heading 270 from 179 west crosses the 180° meridian, and the longitude
        ' comes back as 179 east rather than -181.
        Global.TortaTra.GenerateRhumbLineLatLong(0, -179, 120, 270, Latitude, Longitude)
        Assert.Equal(179.0, Longitude, 6)
    End Sub

    <Fact>
    Public Sub CountryComesFromTheFirstMatchingModeSPrefix()
        Dim Form = OpenMainForm()
        Dim Countries = Path.GetTempFileName()
        Try
            ' Each hex digit becomes four bits, so six digits give a 24-character bit string.
            Assert.Equal("010011001010000100100011", CallPrivate(Form, "ConvertHexToBinary", "4CA123"))
            ' Each entry is name=bit prefix,prefix length,image file. With 4CA1D2 the first nine
            ' bits, 010011001, match Ireland. 400A0B misses that but matches Europe's 0100. 38A000
            ' matches 001110, and A00001 matches nothing.
            File.WriteAllLines(Countries, {"[Countries]", "; comment", "Ireland=010011001,9,Ireland.bmp", "Europe=0100,4,Europe.BMP", "Cote d'Ivoire=001110,6,Ivory.bmp"})
            CallPrivate(Form, "LoadCountriesDat", Countries)
            Dim Country = Function(ModeS As String) As String()
                              Dim Args As Object() = {CallPrivate(Form, "ConvertHexToBinary", ModeS), "x", "x"}
                              CallPrivate(Form, "GetCountryFlagName", Args)
                              ' The second output is the image file name in upper case without its
                              ' extension.
                              Return {CStr(Args(1)), CStr(Args(2))}
                          End Function
            Assert.Equal({"Ireland", "IRELAND"}, Country("4CA1D2"))
            Assert.Equal({"Europe", "EUROPE"}, Country("400A0B"))
            ' The apostrophe comes back doubled in the name.
            Assert.Equal({"Cote d''Ivoire", "IVORY"}, Country("38A000"))
            Assert.Equal({"", ""}, Country("A00001"))

            LoadAsStartDoes(Form)
            ' Lower-case baw finds the entry named BAW and returns its index, and -1 means no
            ' image was found.
            Dim Logo = CShort(CallPrivate(Form, "FindFlag", "OPERATOR", "baw"))
            Assert.Equal("BAW", CType(GetPrivate(Form, "OperatorFlagsArray"), Global.TortaTra.ImageStructure())(Logo).Name)
            Assert.Equal(-1S, CShort(CallPrivate(Form, "FindFlag", "SILHOUETTE", "B738")))
            Assert.NotEqual(-1S, CShort(CallPrivate(Form, "FindFlag", "COUNTRY", "United-Kingdom")))
        Finally
            File.Delete(Countries)
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub DatabaseLookups()
        Dim Form = OpenMainForm()
        Try
            ' The array is filled in place. For an unknown registration the 7 and type, serial and
            ' owners are kept as passed, while the other outputs are set to empty.
            Dim Info As Object() = {"G-NONE", SampleDatabase(), 7, "x", "x", "type", "serial", "owners", "x"}
            CallPrivate(Form, "GetAircraftInfo", Info)
            Assert.Equal(New Object() {7, "", "", "type", "serial", "owners", ""}, Info.Skip(2))
            ' Aircraft 1 has both a flight and a last latitude, and only it counts as ADS-B.
            Assert.True(CBool(CallPrivate(Form, "AircraftADSBStatus", 1, SampleDatabase())))
            Assert.False(CBool(CallPrivate(Form, "AircraftADSBStatus", 2, SampleDatabase())))   ' no last latitude
            Assert.False(CBool(CallPrivate(Form, "AircraftADSBStatus", 3, SampleDatabase())))   ' no flight

            Dim Worker As New System.ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
            Dim Found As Global.TortaTra.BackgroundWorkerGetAircraftInfoClass.ReturnAircraftInfo = Nothing
            ' GetAircraftData hands its result back through progress reporting, so the handler
            ' captures UserState.
            AddHandler Worker.ProgressChanged, Sub(s, e) Found = e.UserState
            Dim Lookup As New Global.TortaTra.BackgroundWorkerGetAircraftInfoClass With {.InputRegistration = "G-EUUA", .InputDatabaseName = SampleDatabase()}
            Lookup.GetAircraftData(Worker, Nothing)
            Assert.True(Found.ADSBStatus)

            Dim AirportCode = "x"
            ' An unknown code leaves the output empty rather than as passed.
            Global.TortaTra.GetAirportCode("EGLLX", SampleDatabase(), AirportCode)
            Assert.Equal("", AirportCode)
        Finally
            Form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub OutputFileInAMissingFolderIsNotRetried()
        Dim Writer As StreamWriter = Nothing
        ' The DirectoryNotFoundException reaches the caller instead of being retried.
        Assert.Throws(Of DirectoryNotFoundException)(Sub() Global.TortaTra.OpenOutputFile("CREATE", Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "list.txt"), Writer))
    End Sub

End Class
