' Loads a text file of ACARS message templates into four form-level arrays, then uses the route
' and position templates to cut fields out of raw message text. ReadTemplates has to run first. It
' empties RoutesArray, PositionsArray, ETAArray and InterestingArray, parses each comma-separated
' line by its leading keyword, checks field counts and numeric fields, and appends each accepted
' template. The extraction functions then scan their array in file order. They take the first
' template whose type, airline and optional marker text fit the message, and slice fixed 1-based
' character ranges from it. Exceptions in every method are reported through the shared
' ErrorParameter slots and ProcessErrorMessage.
Option Explicit On

Imports System.IO
Imports System.Data.Sqlite

Partial Public Class MainForm
    Inherits Form

    ''' <summary>
    ''' Reads the file named by InConfigurationFilename one line at a time and collects every
    ''' invalid line into one message. If any line failed, a single dialog lists all the problems
    ''' after the whole file is read, and the application then terminates, so a partly invalid
    ''' template set is never left in use.
    ''' </summary>
    Private Sub ReadTemplates(ByVal InConfigurationFilename As String)

        '	Open file with templates
        '	Read each template
        '	Extract ACARS type and airline
        '	Extract field data
        '	Validate
        '	Sample for ETA
        'ETA,FANS,KAL,14,Kori China Eastern Airlines,20,23,40,48,57,64,89,94

        Dim TemplateInputStream As StreamReader = Nothing
        ' Declared outside the Try so the Catch block can report the line that was being parsed
        ' when the exception occurred.
        Dim TemplateCurrentLine As String = ""
        Dim ParameterArray() As String
        ' Gathers the text of every validation error across the whole file; it is shown only if
        ' IsThereAnErrorInTemplate ends up True.
        Dim TemplateErrorMessage As String = ""
        ' A 1-based count of every physical line read, including blank and comment lines, so
        ' reported numbers match the file as seen in an editor. As a Short it overflows past 32767
        ' lines, and that overflow lands in the Catch block.
        Dim TemplateLineCounter As Short = 0
        ' Set by any rejected line and never cleared, so once one line fails no later template is
        ' appended. Every later line is still checked, so all errors appear in the message, and
        ' the application ends after the loop either way.
        Dim IsThereAnErrorInTemplate As Boolean = False

        '   Delete any existing items in arrays
        ReDim Me.ETAArray(-1)
        ' Bounds of -1 leave each array empty with UBound = -1. The first ReDim Preserve (0 To
        ' UBound + 1) then creates index 0, the extraction loops run zero times when a kind has no
        ' templates, and a second call cannot append duplicates to old entries.
        ReDim Me.PositionsArray(-1)
        ReDim Me.RoutesArray(-1)
        ReDim Me.InterestingArray(-1)

        ' One loop counter per keyword block; each walks every split field, but only index 3 and
        ' the kind-specific indexes from 5 upward are checked.
        Dim RouteParameterCounter As Integer
        Dim PositionParameterCounter As Integer
        Dim ETAParameterCounter As Integer
        Dim InterestingParameterCounter As Integer
        Try

            '   If no file then exit
            If Len(InConfigurationFilename) = 0 Then
                ' An empty name shows a warning and returns with all four arrays already emptied,
                ' so no route or position extraction can match until templates are loaded.
                MsgBox("No Configuration File enetered. Use Options to assign", MsgBoxStyle.Exclamation, "BS Acars Aircraft List v0.15")
                Exit Sub
            End If

            '   Open input file
            OpenInputFile(InConfigurationFilename, TemplateInputStream)

            '   Read input file
            TemplateErrorMessage = "INVALID Template" & vbCrLf & vbCrLf
            ' EndOfStream is tested before each read, so an empty file produces no templates and
            ' no error.
            Do Until TemplateInputStream.EndOfStream
                TemplateCurrentLine = ReadNextInputLine(TemplateInputStream, "ReadNextInputLine", "ReadRouteAndPositionTemplates - Read line from input file")
                ' Counted before the blank/comment test so skipped lines still advance the
                ' reported line number.
                TemplateLineCounter = TemplateLineCounter + 1

                '   If blank line or comment (starts with ;) then ignore
                If Len(TemplateCurrentLine) = 0 Or Strings.Left(TemplateCurrentLine, 1) = ";" Then
                Else
                    '   Extract parameters from template
                    ReDim ParameterArray(-1)
                    ' Split keeps empty fields, so "a,,b" gives three elements with an empty
                    ' middle one rather than two. A line with no comma becomes a single element:
                    ' it is rejected by the count check if it is a bare keyword, or by the
                    ' unknown-keyword branch otherwise.
                    ParameterArray = Split(TemplateCurrentLine, ",")

                    ' Field layout shared by all four kinds: index 0 keyword, 1 ACARS type, 2
                    ' airline IATA code, 3 optional start position of the marker text, 4 marker
                    ' text, then kind-specific character positions from index 5.
                    If ParameterArray(0) = "ROUTE" Then

                        '   Check at least 9 parameters
                        If UBound(ParameterArray) < 8 Then
                            ' UBound is zero-based, so UBound < 8 means fewer than 9 fields.
                            ' Fields beyond index 8 are accepted without checks and never stored.
                            TemplateErrorMessage = TemplateErrorMessage & "ROUTE should have at least 9 parameters." & vbCrLf
                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf & vbCrLf
                            IsThereAnErrorInTemplate = True
                        Else

                            '   Check parameters are numeric if they should be
                            For RouteParameterCounter = LBound(ParameterArray) To UBound(ParameterArray)
                                ' Indexes 0 to 2 and 4 are free text and are not validated; index
                                ' 4 may even be empty.
                                Select Case RouteParameterCounter
                                    Case 3
                                        ' Field 3 may be left empty, meaning no marker check. Both
                                        ' sides of And are evaluated, but neither can fail on an
                                        ' empty string.
                                        If Len(ParameterArray(RouteParameterCounter)) > 0 And Not IsNumeric(ParameterArray(RouteParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & RouteParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                    Case 5 To 8
                                        ' Indexes 5 to 8 are mandatory numbers: from-route start
                                        ' and end, then to-route start and end. IsNumeric also
                                        ' accepts values CShort cannot hold, such as 40000, which
                                        ' then raise an overflow below and go to the Catch block.
                                        If Not IsNumeric(ParameterArray(RouteParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & RouteParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                End Select
                            Next RouteParameterCounter
                        End If

                        '   If no errors then save template
                        If Not IsThereAnErrorInTemplate Then
                            ' Grows the array by one and writes at the new last index, keeping
                            ' templates in file order. Extraction depends on that order because
                            ' the first matching template wins.
                            ReDim Preserve RoutesArray(0 To UBound(RoutesArray) + 1)
                            RoutesArray(UBound(RoutesArray)).AcarsType = ParameterArray(1)
                            RoutesArray(UBound(RoutesArray)).AirlineIATA = ParameterArray(2)
                            ' An empty field 3 is stored as 0, the value the extraction functions
                            ' treat as "no marker text required".
                            If Len(ParameterArray(3)) = 0 Then
                                RoutesArray(UBound(RoutesArray)).StartOfUniqueText = 0
                            Else
                                RoutesArray(UBound(RoutesArray)).StartOfUniqueText = CShort(ParameterArray(3))
                            End If
                            RoutesArray(UBound(RoutesArray)).UniqueText = ParameterArray(4)
                            ' Stored as 1-based inclusive character positions, the form the
                            ' extraction functions pass to Mid$.
                            RoutesArray(UBound(RoutesArray)).StartOfFromRoute = CShort(ParameterArray(5))
                            RoutesArray(UBound(RoutesArray)).EndOfFromRoute = CShort(ParameterArray(6))
                            RoutesArray(UBound(RoutesArray)).StartOfToRoute = CShort(ParameterArray(7))
                            RoutesArray(UBound(RoutesArray)).EndOfToRoute = CShort(ParameterArray(8))
                        End If

                    ElseIf ParameterArray(0) = "POSITION" Then

                        '   Check at least 11 parameters
                        If UBound(ParameterArray) < 10 Then
                            ' POSITION needs indexes 0 through 10, that is 11 fields.
                            TemplateErrorMessage = TemplateErrorMessage & "POSITION should have at least 11 parameters." & vbCrLf
                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf & vbCrLf
                            IsThereAnErrorInTemplate = True
                        Else

                            '   Check parameters are numeric if they should be
                            For PositionParameterCounter = LBound(ParameterArray) To UBound(ParameterArray)
                                Select Case PositionParameterCounter
                                    Case 3
                                        If Len(ParameterArray(PositionParameterCounter)) > 0 And Not IsNumeric(ParameterArray(PositionParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & PositionParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                    ' Indexes 5 to 10 are the north/south indicator position,
                                    ' latitude start and end, east/west indicator position, and
                                    ' longitude start and end.
                                    Case 5 To 10
                                        If Not IsNumeric(ParameterArray(PositionParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & PositionParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                End Select
                            Next PositionParameterCounter
                        End If

                        '   If no errors then save template
                        If Not IsThereAnErrorInTemplate Then
                            ' Appends in file order exactly as for routes, so
                            ' ExtractPositionInformation also takes the earliest matching line.
                            ReDim Preserve PositionsArray(0 To UBound(PositionsArray) + 1)
                            PositionsArray(UBound(PositionsArray)).AcarsType = ParameterArray(1)
                            PositionsArray(UBound(PositionsArray)).AirlineIATA = ParameterArray(2)
                            If Len(ParameterArray(3)) = 0 Then
                                PositionsArray(UBound(PositionsArray)).StartOfUniqueText = 0
                            Else
                                PositionsArray(UBound(PositionsArray)).StartOfUniqueText = CShort(ParameterArray(3))
                            End If
                            PositionsArray(UBound(PositionsArray)).UniqueText = ParameterArray(4)
                            ' The two indicator fields hold a single character position, not a
                            ' range; the extraction reads one character there.
                            PositionsArray(UBound(PositionsArray)).NorthSouthIndicator = CShort(ParameterArray(5))
                            PositionsArray(UBound(PositionsArray)).StartOfLatitude = CShort(ParameterArray(6))
                            PositionsArray(UBound(PositionsArray)).EndOfLatitude = CShort(ParameterArray(7))
                            PositionsArray(UBound(PositionsArray)).EastWestIndicator = CShort(ParameterArray(8))
                            PositionsArray(UBound(PositionsArray)).StartOfLongitude = CShort(ParameterArray(9))
                            PositionsArray(UBound(PositionsArray)).EndOfLongitude = CShort(ParameterArray(10))
                        End If

                    ElseIf ParameterArray(0) = "ETA" Then

                        '   Check at least 9 parameters
                        If UBound(ParameterArray) < 8 Then
                            ' ETA uses the same 9-field layout and checks as ROUTE, with an
                            ' airport range and a time range in place of the from and to routes.
                            TemplateErrorMessage = TemplateErrorMessage & "ETA should have at least 9 parameters." & vbCrLf
                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf & vbCrLf
                            IsThereAnErrorInTemplate = True
                        Else

                            '   Check parameters are numeric if they should be
                            For ETAParameterCounter = LBound(ParameterArray) To UBound(ParameterArray)
                                Select Case ETAParameterCounter
                                    Case 3
                                        If Len(ParameterArray(ETAParameterCounter)) > 0 And Not IsNumeric(ParameterArray(ETAParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & ETAParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                    Case 5 To 8
                                        If Not IsNumeric(ParameterArray(ETAParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & ETAParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                End Select
                            Next ETAParameterCounter
                        End If

                        '   If no errors then save template
                        If Not IsThereAnErrorInTemplate Then
                            ReDim Preserve ETAArray(0 To UBound(ETAArray) + 1)
                            ETAArray(UBound(ETAArray)).AcarsType = ParameterArray(1)
                            ETAArray(UBound(ETAArray)).AirlineIATA = ParameterArray(2)
                            If Len(ParameterArray(3)) = 0 Then
                                ETAArray(UBound(ETAArray)).StartOfUniqueText = 0
                            Else
                                ETAArray(UBound(ETAArray)).StartOfUniqueText = CShort(ParameterArray(3))
                            End If
                            ETAArray(UBound(ETAArray)).UniqueText = ParameterArray(4)
                            ' For the sample line in the header comment, StartOfUniqueText is 14
                            ' and the marker text comes from field 4. The airport range is 20 to
                            ' 23 (4 characters), the time range is 40 to 48 (9 characters), and
                            ' the trailing 57, 64, 89 and 94 are ignored.
                            ETAArray(UBound(ETAArray)).StartofAirport = CShort(ParameterArray(5))
                            ETAArray(UBound(ETAArray)).EndOfAirport = CShort(ParameterArray(6))
                            ETAArray(UBound(ETAArray)).StartOfTime = CShort(ParameterArray(7))
                            ETAArray(UBound(ETAArray)).EndOfTime = CShort(ParameterArray(8))
                        End If

                    ElseIf ParameterArray(0) = "INTERESTING" Then

                        '   Check at least 7 parameters
                        If UBound(ParameterArray) < 6 Then
                            ' INTERESTING needs only 7 fields: the five common ones plus one
                            ' message range.
                            TemplateErrorMessage = TemplateErrorMessage & "INTERESTING should have at least 7 parameters." & vbCrLf
                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf & vbCrLf
                            IsThereAnErrorInTemplate = True
                        Else

                            '   Check parameters are numeric if they should be
                            For InterestingParameterCounter = LBound(ParameterArray) To UBound(ParameterArray)
                                Select Case InterestingParameterCounter
                                    Case 3
                                        If Len(ParameterArray(InterestingParameterCounter)) > 0 And Not IsNumeric(ParameterArray(InterestingParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & InterestingParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                    ' Only the message start and end positions at indexes 5 and 6
                                    ' must be numeric.
                                    Case 5 To 6
                                        If Not IsNumeric(ParameterArray(InterestingParameterCounter)) Then
                                            TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                                            TemplateErrorMessage = TemplateErrorMessage & "Parameter " & InterestingParameterCounter + 1 & " should be numeric" & vbCrLf & vbCrLf
                                            IsThereAnErrorInTemplate = True
                                        End If
                                End Select
                            Next InterestingParameterCounter
                        End If

                        '   If no errors then save template
                        If Not IsThereAnErrorInTemplate Then
                            ReDim Preserve InterestingArray(0 To UBound(InterestingArray) + 1)
                            InterestingArray(UBound(InterestingArray)).AcarsType = ParameterArray(1)
                            InterestingArray(UBound(InterestingArray)).AirlineIATA = ParameterArray(2)
                            If Len(ParameterArray(3)) = 0 Then
                                InterestingArray(UBound(InterestingArray)).StartOfUniqueText = 0
                            Else
                                InterestingArray(UBound(InterestingArray)).StartOfUniqueText = CShort(ParameterArray(3))
                            End If
                            InterestingArray(UBound(InterestingArray)).UniqueText = ParameterArray(4)
                            ' Start and end of the message range, 1-based and inclusive like the
                            ' other templates.
                            InterestingArray(UBound(InterestingArray)).StartofMessage = CShort(ParameterArray(5))
                            InterestingArray(UBound(InterestingArray)).EndOfMessage = CShort(ParameterArray(6))
                        End If

                    Else
                        ' Any other first field is reported with its line number, including a
                        ' keyword with surrounding spaces, since Split does not trim. Unlike the
                        ' other messages, this one adds no blank line after the entry.
                        TemplateErrorMessage = TemplateErrorMessage & "Template must start with with the text ETA, INTERESTING, POSITION or ROUTE" & vbCrLf

                        TemplateErrorMessage = TemplateErrorMessage & "Line no " & TemplateLineCounter & " " & TemplateCurrentLine & vbCrLf
                        IsThereAnErrorInTemplate = True
                    End If

                End If

            Loop

            '   Close stream
            CloseInputFileStream(TemplateInputStream)

            ' Tested only after the whole file is read, so the user sees every bad line in one
            ' dialog rather than one per run.
            If IsThereAnErrorInTemplate Then
                TemplateErrorMessage = TemplateErrorMessage & vbCrLf & "Please correct. Application will end"
                ' The End statement after this dialog terminates the whole application as soon as
                ' the dialog is dismissed.
                MsgBox(TemplateErrorMessage, MsgBoxStyle.Critical, "BS Acars Aircraft List v0.15")
                End
            End If

        Catch ex As Exception
            ' Slots 1 and 2 of the shared ErrorParameter array carry the file name and the line
            ' being parsed to ProcessErrorMessage. An exception, such as a CShort overflow, stops
            ' reading at that line, and the templates appended so far stay in the arrays.
            ErrorParameter(1).ParamName = "InConfigurationFilename"
            ErrorParameter(1).ParamValue = InConfigurationFilename

            ErrorParameter(2).ParamName = "TemplateCurrentLine"
            ErrorParameter(2).ParamValue = TemplateCurrentLine

            ProcessErrorMessage("ReadTemplates", ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Searches RoutesArray for the first template fitting the message's ACARS type and airline. If
    ''' one is found, it writes the from and to route substrings into the ByRef arguments and
    ''' returns True. Otherwise those arguments are left unchanged and False is returned.
    ''' </summary>
    Private Function ExtractRouteInformation(ByVal ERIAcarsType As String, ByVal ERIAcarsAirlineIATA As String, ByVal ERIAcarsMessage As String, ByRef ERIFromRoute As String, ByRef ERIToRoute As String) As Boolean

        '   Function to extract route information from message before displaying on listview.
        Dim RouteCounter As Integer
        ' Only ever set True just before the function exits, so it never needs resetting between
        ' loop iterations.
        Dim MatchFound As Boolean = False
        Try

            '   Search for template based on ACARS type, Airline and unique text
            For RouteCounter = LBound(RoutesArray) To UBound(RoutesArray)
                ' "ALL" in a template's type or airline field acts as a wildcard. Because
                ' templates are tried in file order, an ALL template listed earlier hides a more
                ' specific one listed later.
                If (RoutesArray(RouteCounter).AcarsType = ERIAcarsType Or RoutesArray(RouteCounter).AcarsType = "ALL") And (RoutesArray(RouteCounter).AirlineIATA = ERIAcarsAirlineIATA Or RoutesArray(RouteCounter).AirlineIATA = "ALL") Then

                    '   If no unique text search required reset match found
                    If RoutesArray(RouteCounter).StartOfUniqueText = 0 Then
                        MatchFound = True
                    Else
                        ' Mid$ positions are 1-based, and a start beyond the end of the message
                        ' yields an empty string, so the test fails. An empty marker text with a
                        ' nonzero start compares "" with "" and always matches. A negative start
                        ' makes Mid$ throw, which goes to the Catch block.
                        If Mid$(ERIAcarsMessage, (RoutesArray(RouteCounter).StartOfUniqueText), Len(RoutesArray(RouteCounter).UniqueText)) = RoutesArray(RouteCounter).UniqueText Then
                            '   Match found
                            MatchFound = True
                        End If
                    End If

                    '   Found a template for ACARS typeand airline - now extract data
                    If MatchFound Then
                        ' Length is End - Start + 1 so both ends are included; start 20 and end 23
                        ' take characters 20, 21, 22 and 23. A message shorter than the range
                        ' yields a shorter or empty string rather than an error, and this still
                        ' counts as success.
                        ERIFromRoute = Mid$(ERIAcarsMessage, RoutesArray(RouteCounter).StartOfFromRoute, RoutesArray(RouteCounter).EndOfFromRoute - RoutesArray(RouteCounter).StartOfFromRoute + 1)
                        ERIToRoute = Mid$(ERIAcarsMessage, RoutesArray(RouteCounter).StartOfToRoute, RoutesArray(RouteCounter).EndOfToRoute - RoutesArray(RouteCounter).StartOfToRoute + 1)
                        ' Assigning the function name and exiting returns True immediately, so
                        ' later templates are never examined.
                        ExtractRouteInformation = True
                        Exit Function
                    End If

                End If
            Next RouteCounter
        Catch ex As Exception
            ' Records the three inputs and the highest template index in ErrorParameter slots 1 to
            ' 4 before calling ProcessErrorMessage. Execution then falls through to the final
            ' Return False.
            ErrorParameter(1).ParamName = "ERIAcarsType"
            ErrorParameter(1).ParamValue = ERIAcarsType

            ErrorParameter(2).ParamName = "ERIAcarsAirlineIATA"
            ErrorParameter(2).ParamValue = ERIAcarsAirlineIATA

            ErrorParameter(3).ParamName = "ERIAcarsMessage"
            ErrorParameter(3).ParamValue = ERIAcarsMessage

            ErrorParameter(4).ParamName = "UBound(RoutesArray)"
            ErrorParameter(4).ParamValue = CStr(UBound(RoutesArray))

            ProcessErrorMessage("ExtractRouteInformation", ex.Message)
        End Try

        '   Match not found
        Return False

    End Function

    ''' <summary>
    ''' With no As clause the return type is Object, holding the Boolean values returned below. The
    ''' result is True only when a matching template yields both indicator characters; the four
    ''' ByRef strings receive the indicators and the two coordinate ranges.
    ''' </summary>
    Private Function ExtractPositionInformation(ByVal EPIAcarsType As String, ByVal EPIAcarsAirlineIATA As String, ByVal EPIAcarsMessage As String, ByRef EPILatitudeIndicator As String, ByRef EPILatitude As String, _
                                                ByRef EPILongitudeIndicator As String, ByRef EPILongitude As String)

        '   Function to extract position information from message before displaying on listview.

        Dim PositionCounter As Integer
        ' Same matching flow as ExtractRouteInformation: it is set only when a template matches,
        ' and the function always returns before another iteration.
        Dim MatchFound As Boolean = False
        Try

            '   Search for template based on ACARS type, Airline and unique text
            For PositionCounter = LBound(PositionsArray) To UBound(PositionsArray)
                ' "ALL" is a wildcard for type or airline here too, and the first fitting template
                ' in file order is used.
                If (PositionsArray(PositionCounter).AcarsType = EPIAcarsType Or PositionsArray(PositionCounter).AcarsType = "ALL") And (PositionsArray(PositionCounter).AirlineIATA = EPIAcarsAirlineIATA Or PositionsArray(PositionCounter).AirlineIATA = "ALL") Then

                    '   If no unique text search required reset match found
                    If PositionsArray(PositionCounter).StartOfUniqueText = 0 Then
                        MatchFound = True
                    Else
                        ' An empty marker text with a nonzero start always matches, and a message
                        ' too short for the marker position fails the test instead of raising an
                        ' error.
                        If Mid$(EPIAcarsMessage, (PositionsArray(PositionCounter).StartOfUniqueText), Len(PositionsArray(PositionCounter).UniqueText)) = PositionsArray(PositionCounter).UniqueText Then
                            '   Match found
                            MatchFound = True
                        End If
                    End If

                    '   Found a template for ACARS and airline - now extract data
                    If MatchFound Then
                        ' Reads the single character at the configured north/south position; if
                        ' the message ends before that position, Mid$ returns an empty string.
                        EPILatitudeIndicator = Mid$(EPIAcarsMessage, PositionsArray(PositionCounter).NorthSouthIndicator, 1)
                        ' An empty indicator rejects the message outright. The function returns
                        ' False without trying later templates, and EPILatitudeIndicator has
                        ' already been overwritten with the empty string.
                        If Len(EPILatitudeIndicator) = 0 Then
                            Return False
                        End If
                        ' Inclusive range as for routes; start 6 and end 10 read 5 characters.
                        EPILatitude = Mid$(EPIAcarsMessage, PositionsArray(PositionCounter).StartOfLatitude, PositionsArray(PositionCounter).EndOfLatitude - PositionsArray(PositionCounter).StartOfLatitude + 1)
                        ' Spaces inside the range become zeros, so a latitude read as " 512"
                        ' becomes "0512", a digit string with no gaps.
                        EPILatitude = Replace(EPILatitude, " ", "0")
                        EPILongitudeIndicator = Mid$(EPIAcarsMessage, PositionsArray(PositionCounter).EastWestIndicator, 1)
                        ' By this point the latitude outputs are already assigned, so a False
                        ' return here still leaves EPILatitudeIndicator and EPILatitude changed.
                        If Len(EPILongitudeIndicator) = 0 Then
                            Return False
                        End If
                        EPILongitude = Mid$(EPIAcarsMessage, PositionsArray(PositionCounter).StartOfLongitude, PositionsArray(PositionCounter).EndOfLongitude - PositionsArray(PositionCounter).StartOfLongitude + 1)
                        ' Same space-to-zero padding as the latitude, so both coordinates leave as
                        ' strings with no spaces.
                        EPILongitude = Replace(EPILongitude, " ", "0")
                        ' Reached only after all four ByRef outputs have been set.
                        Return True
                    End If

                End If
            Next PositionCounter
        Catch ex As Exception
            ' Fills ErrorParameter slots 1 to 4 with the inputs and the highest template index
            ' before ProcessErrorMessage; the function then returns False below.
            ErrorParameter(1).ParamName = "EPIAcarsType"
            ErrorParameter(1).ParamValue = EPIAcarsType

            ErrorParameter(2).ParamName = "EPIAcarsAirlineIATA"
            ErrorParameter(2).ParamValue = EPIAcarsAirlineIATA

            ErrorParameter(3).ParamName = "EPIAcarsMessage"
            ErrorParameter(3).ParamValue = EPIAcarsMessage

            ErrorParameter(4).ParamName = "UBound(PositionsArray)"
            ErrorParameter(4).ParamValue = CStr(UBound(PositionsArray))

            ProcessErrorMessage("ExtractPositionInformation", ex.Message)
        End Try

        '   Match not found
        Return False


    End Function

End Class
