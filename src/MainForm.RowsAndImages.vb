' Builds and colours rows of the aircraft grid and loads the image and country tables the rows
' draw on. LoadCountryFlags, LoadOperatorFlags and LoadSilhouettes each rebuild one ImageStructure
' array from the .BMP files in a folder. LoadCountriesDat rebuilds CountriesDat from a
' comma-separated text file. AddToAircraftDatagrid fills a row from the BaseStation lookups, then
' uses FindFlag to pick images from those three arrays, so the loaders must run before rows are
' added or every image lookup returns -1. The dummy counters, the DeleteTimeoutInProgress flag and
' the ErrorParameter slots are shared form-level state.
Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appends a row holding only the registration, then finds it again by registration and fills
    ''' the other cells from GetAircraftInfo and AircraftADSBStatus. Failures in the image step are
    ''' logged through ProcessErrorMessage and the row keeps its text cells. Any other failure only
    ''' shows a message box.
    ''' </summary>
    Private Sub AddToAircraftDatagrid(ByVal InputBasestationDatabaseFilename As String, ByVal InputTime As String, ByVal InputRegistration As String, ByVal InputFlightId As String, ByVal InputMessage As String)
        Dim AircraftId As Integer = 0
        Dim ModeS As String = ""
        Dim ICAO As String = ""
        Dim AircraftType As String = ""
        Dim SerialNo As String
        Dim RegisteredOwners As String
        Dim AircraftOperator As String
        Dim ADSB As Boolean
        Dim CountryName As String = ""
        Dim CountryBmp As String = ""
        Dim ModeSBinary As String = ""
        Dim FlagIndex As Int16

        ADSB = False
        Try
            'Retrieve Aircraft information from BaseStation database
            SerialNo = ""
            RegisteredOwners = ""
            AircraftOperator = ""
            FlagIndex = 0
            ' GetAircraftInfo fills its outputs by reference. AircraftId starts at 0, so only a
            ' positive id leads to an ADSB query; otherwise the row is marked non-ADSB.
            GetAircraftInfo(InputRegistration, InputBasestationDatabaseFilename, AircraftId, ModeS, ICAO, AircraftType, SerialNo, RegisteredOwners, AircraftOperator)

            'Check if aircraft supports ADSB
            If AircraftId > 0 Then
                ADSB = AircraftADSBStatus(AircraftId, InputBasestationDatabaseFilename)
            Else
                ADSB = False
            End If

            'Add row to datagrid
            AircraftDataGrid.Rows.Add(InputRegistration)
            ' The row is already added, but filling waits until DeleteTimeoutInProgress clears.
            ' DoEvents keeps the message loop running so other handlers can clear the flag.
            Do While DeleteTimeoutInProgress = True
                Application.DoEvents()
            Loop
            ' Only the first row whose Registration equals the input is filled. With a duplicate
            ' registration, the earlier row is the one updated, and the newly added row stays with
            ' just its registration.
            For i = 0 To AircraftDataGrid.RowCount - 1
                If AircraftDataGrid.Rows(i).Cells("Registration").Value = InputRegistration Then
                    ' DummyFlightId counts every filled row, whether or not its data is missing,
                    ' and is stored on the row as text.
                    DummyFlightId += 1
                    ' With no ModeS from the database, a placeholder is made from the next counter
                    ' value. For example, DummyModeSNumeric 9 becomes 10, Hex gives "A", and
                    ' padding gives "00000A". A new, lower dummy aircraft id is also taken.
                    If Len(ModeS) = 0 Then
                        ' Missing data (at the moment only data held on mentioned aircraft)
                        DummyModeSNumeric += 1
                        DummyModeS = Hex(DummyModeSNumeric)
                        ModeS = DummyModeS.PadLeft(6, "0")
                        DummyAircraftId -= 1
                        AircraftId = DummyAircraftId
                        AircraftDataGrid.Rows(i).DefaultCellStyle.BackColor = MissingDataColour
                        AircraftDataGrid.Rows(i).DefaultCellStyle.ForeColor = DefaultForeColour
                    Else
                        ' The selection colours equal the normal colours, so a selected row does
                        ' not look selected until the click handler highlights it.
                        AircraftDataGrid.Rows(i).DefaultCellStyle.BackColor = DefaultBackColour
                        AircraftDataGrid.Rows(i).DefaultCellStyle.ForeColor = DefaultForeColour
                        AircraftDataGrid.Rows(i).DefaultCellStyle.SelectionBackColor = DefaultBackColour
                        AircraftDataGrid.Rows(i).DefaultCellStyle.SelectionForeColor = DefaultForeColour
                    End If
                    AircraftDataGrid.Rows(i).Cells("ModeS").Value = ModeS
                    AircraftDataGrid.Rows(i).Cells("ICAO").Value = ICAO
                    AircraftDataGrid.Rows(i).Cells("Type").Value = AircraftType
                    AircraftDataGrid.Rows(i).Cells("SerialNo").Value = SerialNo
                    AircraftDataGrid.Rows(i).Cells("RegisteredOwners").Value = RegisteredOwners
                    AircraftDataGrid.Rows(i).Cells("Operator").Value = AircraftOperator
                    AircraftDataGrid.Rows(i).Cells("AircraftId").Value = CStr(AircraftId)
                    AircraftDataGrid.Rows(i).Cells("ADSB").Value = ADSB
                    AircraftDataGrid.Rows(i).Cells("FlightId").Value = InputFlightId
                    AircraftDataGrid.Rows(i).Cells("DummyFlightId").Value = CStr(DummyFlightId)
                    AircraftDataGrid.Rows(i).Cells("Last Message").Value = InputMessage
                    AircraftDataGrid.Rows(i).Cells("Created At").Value = InputTime
                    AircraftDataGrid.Rows(i).Cells("Updated At").Value = InputTime
                    ' Created At and Updated At keep the caller's time string, while DateTime
                    ' holds the local clock at fill time and is set again after the images.
                    AircraftDataGrid.Rows(i).Cells("DateTime").Value = Now
                    AircraftDataGrid.Rows(i).Visible = True
                    ' Rows start visible. Under the DISPLAYNONADSB option, an ADSB-capable
                    ' aircraft is hidden at once.
                    If DisplayOption = "DISPLAYNONADSB" And ADSB = True Then
                        AircraftDataGrid.Rows(i).Visible = False
                    End If
                    Try
                        'Add flag images and country information to table (use ModeS to calculate from Countries database)
                        ModeSBinary = ConvertHexToBinary(ModeS)
                        GetCountryFlagName(ModeSBinary, CountryName, CountryBmp)
                        FlagIndex = FindFlag("COUNTRY", CountryBmp)
                        If FlagIndex = -1 Then
                            ' When no image is found, the cell style is cleared and its Value is
                            ' left as it was.
                            AircraftDataGrid.Rows(i).Cells("Flag").Style = Nothing
                        Else
                            AircraftDataGrid.Rows(i).Cells("Flag").Value = CountryFlagsArray(FlagIndex).Image
                        End If
                        FlagIndex = FindFlag("OPERATOR", AircraftOperator)
                        If FlagIndex = -1 Then
                            AircraftDataGrid.Rows(i).Cells("Operator Logo").Style = Nothing
                        Else
                            AircraftDataGrid.Rows(i).Cells("Operator Logo").Value = OperatorFlagsArray(FlagIndex).Image
                        End If
                        FlagIndex = FindFlag("SILHOUETTE", ICAO)
                        If FlagIndex = -1 Then
                            AircraftDataGrid.Rows(i).Cells("Silhouette").Style = Nothing
                        Else
                            AircraftDataGrid.Rows(i).Cells("Silhouette").Value = SilhouettesArray(FlagIndex).Image
                        End If
                        AircraftDataGrid.Rows(i).Cells("DateTime").Value = Now
                        ' The counter shows visible rows over all rows, for example "12/15 rows".
                        RowCountLabel.Text = NumberOfVisibleRows & "/" & AircraftDataGrid.RowCount & " rows"
                        Application.DoEvents()
                    Catch ex As Exception
                        ' Slots 1 to 6 of ErrorParameter carry the inputs to ProcessErrorMessage,
                        ' which reads them under the routine name.
                        ErrorParameter(1).ParamName = "InputTime"
                        ErrorParameter(1).ParamValue = InputTime
                        ErrorParameter(2).ParamName = "InputRegistration"
                        ErrorParameter(2).ParamValue = InputRegistration
                        ErrorParameter(3).ParamName = "InputFlightId"
                        ErrorParameter(3).ParamValue = InputFlightId
                        ErrorParameter(4).ParamName = "InputMessage"
                        ErrorParameter(4).ParamValue = InputMessage
                        ErrorParameter(5).ParamName = "AircraftDataGrid.RowCount"
                        ErrorParameter(5).ParamValue = AircraftDataGrid.RowCount
                        ErrorParameter(6).ParamName = "InputBasestationDatabaseFilename"
                        ErrorParameter(6).ParamValue = InputBasestationDatabaseFilename
                        ProcessErrorMessage("AddToAircraftDatagrid", ex.Message)
                    End Try
                    ' Stops after the first match so only one row is filled.
                    Exit For
                End If
            Next i
            Application.DoEvents()
        Catch ex As Exception
            ' Covers failures outside the image step, such as in the database lookups or the row
            ' filling.
            MsgBox("ADDTOAIRCRAFTDATAGRID " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Highlights the clicked row and resets earlier highlighted rows. Header clicks (RowIndex -1)
    ''' are ignored.
    ''' </summary>
    Private Sub AircraftDataGrid_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles AircraftDataGrid.CellMouseClick
        If e.RowIndex >= 0 Then
            Do While DeleteTimeoutInProgress = True
                Application.DoEvents()
            Loop
            ' Only highlighted rows are reset. A missing-data row, which carries a placeholder ModeS
            ' and one of the dummy ids counting down from 10000000, goes back to MissingDataColour
            ' and the scan continues; the first other row ends the scan.
            For i = 0 To AircraftDataGrid.RowCount - 1                                                                 'Reset all rows to original colour scheme
                If AircraftDataGrid.Rows(i).DefaultCellStyle.BackColor = HighlightedColour Then
                    ' In this file DummyAircraftId is only decremented, so every dummy id handed
                    ' out so far is at or above its current value. A highlighted row with such an
                    ' id is treated as missing-data, and its ForeColor is left unchanged.
                    If CInt(AircraftDataGrid.Rows(i).Cells("AircraftId").Value) >= DummyAircraftId Then
                        AircraftDataGrid.Rows(i).DefaultCellStyle.BackColor = MissingDataColour
                    Else
                        AircraftDataGrid.Rows(i).DefaultCellStyle.BackColor = DefaultBackColour
                        AircraftDataGrid.Rows(i).DefaultCellStyle.ForeColor = DefaultForeColour
                        ' Ends the scan after the first highlighted row with a real id is
                        ' restored.
                        Exit For
                    End If
                End If
            Next i
            ' Selection colours are set to the highlight too, so the row looks the same whether or
            ' not the grid also selects it.
            AircraftDataGrid.Rows.Item(e.RowIndex).DefaultCellStyle.BackColor = HighlightedColour    'Highlight selected row
            AircraftDataGrid.Rows.Item(e.RowIndex).DefaultCellStyle.ForeColor = DefaultForeColour
            AircraftDataGrid.Rows(e.RowIndex).DefaultCellStyle.SelectionBackColor = HighlightedColour
            AircraftDataGrid.Rows(e.RowIndex).DefaultCellStyle.SelectionForeColor = DefaultForeColour
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds CountryFlagsArray from the top level of the given folder. Each entry is keyed by
    ''' its upper-cased file name without extension, which FindFlag compares against.
    ''' </summary>
    Private Sub LoadCountryFlags(ByVal InCountryFlagsFolder As String)

        Dim LCFFileArray(-1) As String

        ' Cleared first, so an empty folder setting or a failed folder read leaves an empty array
        ' and every country lookup returns -1.
        CountryFlagsArray = New ImageStructure() {}

        Try
            If Len(InCountryFlagsFolder) = 0 Then
                MsgBox("No Country Flags folder entered. Use Options to assign", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
            LCFFileArray = IO.Directory.GetFiles(InCountryFlagsFolder)
            For i = LBound(LCFFileArray) To UBound(LCFFileArray)
                Try
                    ' The extension test ignores case: "abc.Bmp" passes and becomes entry "ABC",
                    ' while other files are skipped.
                    If UCase(IO.Path.GetExtension(LCFFileArray(i))) = ".BMP" Then
                        ' Grows by one slot per bitmap; an empty array has UBound -1, so the first
                        ' file goes to index 0.
                        ReDim Preserve CountryFlagsArray(UBound(CountryFlagsArray) + 1)
                        CountryFlagsArray(UBound(CountryFlagsArray)).Name = UCase(IO.Path.GetFileNameWithoutExtension(IO.Path.GetFileName((LCFFileArray(i)))))
                        CountryFlagsArray(UBound(CountryFlagsArray)).Image = New Drawing.Bitmap(LCFFileArray(i))
                    End If
                Catch ex As Exception
                    ' One unreadable file is logged and the loop moves on. If the Bitmap
                    ' constructor throws, the slot already grown and named stays with no image.
                    ErrorParameter(1).ParamName = "InCountryFlagsFolder"
                    ErrorParameter(1).ParamValue = InCountryFlagsFolder
                    ErrorParameter(2).ParamName = "LCFFileArray(i)"
                    ErrorParameter(2).ParamValue = LCFFileArray(i)
                    ErrorParameter(3).ParamName = "Index i"
                    ErrorParameter(3).ParamValue = i
                    ProcessErrorMessage("LoadCountryFlags", ex.Message)
                End Try
            Next i
        Catch ex As Exception
            ErrorParameter(1).ParamName = "InCountryFlagsFolder"
            ErrorParameter(1).ParamValue = InCountryFlagsFolder
            ErrorParameter(2).ParamName = "UBound(LCFFileArray)"
            ErrorParameter(2).ParamValue = UBound(LCFFileArray)
            ProcessErrorMessage("LoadCountryFlags", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as LoadCountryFlags, filling OperatorFlagsArray. Entry names must match operator
    ''' names as stored on the grid, after upper-casing.
    ''' </summary>
    Private Sub LoadOperatorFlags(ByVal InOperatorFlagsFolder As String)
        Dim LOFFileArray(-1) As String

        OperatorFlagsArray = New ImageStructure() {}

        Try
            If Len(InOperatorFlagsFolder) = 0 Then
                MsgBox("No Operator Flags folder entered. Use Options to assign", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
            LOFFileArray = IO.Directory.GetFiles(InOperatorFlagsFolder)
            For i = LBound(LOFFileArray) To UBound(LOFFileArray)
                Try
                    If UCase(IO.Path.GetExtension(LOFFileArray(i))) = ".BMP" Then
                        ReDim Preserve OperatorFlagsArray(UBound(OperatorFlagsArray) + 1)
                        OperatorFlagsArray(UBound(OperatorFlagsArray)).Name = UCase(IO.Path.GetFileNameWithoutExtension(IO.Path.GetFileName((LOFFileArray(i)))))
                        OperatorFlagsArray(UBound(OperatorFlagsArray)).Image = New Drawing.Bitmap(LOFFileArray(i))
                    End If
                Catch ex As Exception
                    ErrorParameter(1).ParamName = "InOperatorFlagsFolder"
                    ErrorParameter(1).ParamValue = InOperatorFlagsFolder
                    ErrorParameter(2).ParamName = "LOFFileArray(i)"
                    ErrorParameter(2).ParamValue = LOFFileArray(i)
                    ErrorParameter(3).ParamName = "Index i"
                    ErrorParameter(3).ParamValue = i
                    ProcessErrorMessage("LoadOperatorFlags", ex.Message)
                End Try
            Next i
        Catch ex As Exception
            ErrorParameter(1).ParamName = "InOperatorFlagsFolder"
            ErrorParameter(1).ParamValue = InOperatorFlagsFolder
            ErrorParameter(2).ParamName = "UBound(LOFFileArray)"
            ErrorParameter(2).ParamValue = UBound(LOFFileArray)
            ProcessErrorMessage("LoadOperatorFlags", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as LoadCountryFlags, filling SilhouettesArray. Entry names must match the ICAO
    ''' type codes used as FindFlag keys.
    ''' </summary>
    Private Sub LoadSilhouettes(ByVal InSilhouettesFolder As String)

        Dim LFFileArray(-1) As String

        SilhouettesArray = New ImageStructure() {}

        Try
            If Len(InSilhouettesFolder) = 0 Then
                MsgBox("No Silhouette folder entered. Use Options to assign", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If
            LFFileArray = IO.Directory.GetFiles(InSilhouettesFolder)
            For i = LBound(LFFileArray) To UBound(LFFileArray)
                Try
                    If UCase(IO.Path.GetExtension(LFFileArray(i))) = ".BMP" Then
                        ReDim Preserve SilhouettesArray(UBound(SilhouettesArray) + 1)
                        SilhouettesArray(UBound(SilhouettesArray)).Name = UCase(IO.Path.GetFileNameWithoutExtension(IO.Path.GetFileName((LFFileArray(i)))))
                        SilhouettesArray(UBound(SilhouettesArray)).Image = New Drawing.Bitmap(LFFileArray(i))
                    End If
                Catch ex As Exception
                    ErrorParameter(1).ParamName = "InSilhouettesFolder"
                    ErrorParameter(1).ParamValue = InSilhouettesFolder
                    ErrorParameter(2).ParamName = "LFFileArray(i)"
                    ErrorParameter(2).ParamValue = LFFileArray(i)
                    ErrorParameter(3).ParamName = "Index i"
                    ErrorParameter(3).ParamValue = i
                    ProcessErrorMessage("LoadSilhouettes", ex.Message)
                End Try
            Next i
        Catch ex As Exception
            ErrorParameter(1).ParamName = "InSilhouettesFolder"
            ErrorParameter(1).ParamValue = InSilhouettesFolder
            ErrorParameter(2).ParamName = "UBound(LFFileArray)"
            ErrorParameter(2).ParamValue = UBound(LFFileArray)
            ProcessErrorMessage("LoadSilhouettes", ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds CountriesDat from a text file whose data lines have the form
    ''' name=bits,length,file.bmp. Lines starting with "[" or ";" are skipped.
    ''' </summary>
    Private Sub LoadCountriesDat(ByVal InCountriesDatFilename As String)
        Dim InputStream As IO.StreamReader = Nothing
        Dim LCDCurrentLine As String = ""
        Dim LCDSplitByComma() As String = Nothing
        Dim LCDSplitByEquals() As String = Nothing

        ' Cleared first, so a failed load keeps only the entries read before the failure.
        CountriesDat = New CountriesDatStucture() {}

        Try

            OpenInputFile(InCountriesDatFilename, InputStream)

            'Loop processing input file until 'End of file
            Do Until InputStream.EndOfStream
                LCDCurrentLine = ReadNextInputLine(InputStream, "ReadNextInputLine", "LoadCountriesDat - Read line from input file")
                If Strings.Left(LCDCurrentLine, 1) <> "[" And Strings.Left(LCDCurrentLine, 1) <> ";" Then
                    ReDim LCDSplitByComma(-1)
                    ReDim LCDSplitByEquals(-1)
                    ' For "Name=1010,4,Flag.bmp", this gives CountryName "Name", BinaryValue
                    ' "1010", LengthValue "4" and CountryBmp "FLAG". A blank line or one missing
                    ' fields raises an index error, and the Catch ends loading.
                    LCDSplitByComma = Split(LCDCurrentLine, ",")
                    LCDSplitByEquals = Split(LCDSplitByComma(0), "=")                                           ' "Prettty Italian",1000001
                    ReDim Preserve CountriesDat(UBound(CountriesDat) + 1)
                    ' Single quotes in the name are doubled, so O'X is stored as O''X.
                    LCDSplitByEquals(0) = Replace(LCDSplitByEquals(0), "'", "''")
                    CountriesDat(UBound(CountriesDat)).CountryName = LCDSplitByEquals(0)
                    CountriesDat(UBound(CountriesDat)).BinaryValue = LCDSplitByEquals(1)
                    CountriesDat(UBound(CountriesDat)).LengthValue = LCDSplitByComma(1)
                    ' The entry is already added before this check, so a line without a .bmp file
                    ' keeps a record with no CountryBmp.
                    If UCase(Strings.Right(LCDSplitByComma(2), 4)) = ".BMP" Then
                        CountriesDat(UBound(CountriesDat)).CountryBmp = UCase(Strings.Left(LCDSplitByComma(2), Len(LCDSplitByComma(2)) - 4))
                    Else
                        CloseInputFileStream(InputStream)
                        MsgBox("Error in 'Countries.dat' file. Line '" & LCDCurrentLine & "' should be an 'bmp'", MsgBoxStyle.Critical, "BS Acars Aircraft List v0.15")
                    End If
                End If
            Loop
        Catch ex As Exception
            ErrorParameter(1).ParamName = "InCountriesDatFilename"
            ErrorParameter(1).ParamValue = InCountriesDatFilename
            ErrorParameter(2).ParamName = "LCDCurrentLine"
            ErrorParameter(2).ParamValue = LCDCurrentLine
            ProcessErrorMessage("LoadCountriesDat", ex.Message)
        End Try
        ' Runs after both a normal end of file and a caught failure.
        CloseInputFileStream(InputStream)
    End Sub

    ''' <summary>
    ''' Copies two user settings into form fields; nothing is checked here.
    ''' </summary>
    Private Sub LoadVRSettings()
        VRPortNumber = My.Settings.VRPortNumber
        VRSendPositions = My.Settings.VRSendPositions
    End Sub

    ''' <summary>
    ''' Each of the three types searches its own array in order, so the first matching name wins.
    ''' </summary>
    Private Function FindFlag(ByVal FlagType As String, ByVal FlagName As String) As Int16

        'Called with flag type and name (ie Operator and an operator logo)
        'Search returns the index (Int16) of the required flag, or -1 if not found

        Try
            If FlagType = "SILHOUETTE" Then
                For x = LBound(SilhouettesArray) To UBound(SilhouettesArray)
                    ' Both sides are upper-cased, so keys differing only in case still match.
                    If UCase(SilhouettesArray(x).Name) = UCase(FlagName) Then
                        Return x
                    End If
                Next x
            ElseIf FlagType = "OPERATOR" Then
                For x = LBound(OperatorFlagsArray) To UBound(OperatorFlagsArray)
                    If UCase(OperatorFlagsArray(x).Name) = UCase(FlagName) Then
                        Return x
                    End If
                Next x
            ElseIf FlagType = "COUNTRY" Then
                For x = LBound(CountryFlagsArray) To UBound(CountryFlagsArray)
                    If UCase(CountryFlagsArray(x).Name) = UCase(FlagName) Then
                        Return x
                    End If
                Next x
            Else
                ' An unrecognised FlagType shows a message and falls through to -1.
                MsgBox("Tilt")
            End If
        Catch ex As Exception
            ErrorParameter(1).ParamName = "FlagType"
            ErrorParameter(1).ParamValue = FlagType
            ErrorParameter(2).ParamName = "FlagName"
            ErrorParameter(2).ParamValue = FlagName
            ErrorParameter(3).ParamName = "UBound(SilhouettesArray)"
            ErrorParameter(3).ParamValue = UBound(SilhouettesArray)
            ErrorParameter(4).ParamName = "UBound(OperatorFlagsArray)"
            ErrorParameter(4).ParamValue = UBound(OperatorFlagsArray)
            ErrorParameter(5).ParamName = "UBound(CountryFlagsArray)"
            ErrorParameter(5).ParamValue = UBound(CountryFlagsArray)
            ProcessErrorMessage("FindFlag", ex.Message)
        End Try
        ' Also reached when an array is empty (UBound -1, so the loop never runs) or when an index
        ' above Int16 range causes an overflow that the Catch logs.
        Return -1
    End Function

End Class
