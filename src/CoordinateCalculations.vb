Option Explicit On

''' <summary>
''' All three routines take and return degrees and work in radians inside. Distances are nautical
''' miles on a sphere where one degree of arc is 60 nm. A caught error ends the program, so any
''' value that comes back was computed.
''' </summary>
Module CoordinateCalculations

    '************************************************************************************************************
    '** Procedure calculates the Rhumb Line (loxodromic) distance between two [lat / long] coordinates
    '** Inputs: Degrees for coordinate 1 [lat / long]
    '**         Degrees for coordinate 2 [lat / long]
    '** Output: Distance in nautical miles
    '** Inputs, Outputs and uses the ErrorParameters() Array
    '************************************************************************************************************
    '   Rhumb Line formulae are quicker for bulk calculations than Great Circle, spherical and ellipsoidal
    '   methods; Rhumb Line is less accurate, but accurate enough for short legs within a small area
    '   (see www.movable-type.co.uk for an analysis of different route calculation methods).
    '   It has been adapted from the Vincenty Inverse Solution of Geodesics on the Ellipsoid
    '************************************************************************************************************
    Public Function CalculateRhumbLineDistance(ByVal CRLDInLat1 As Double, ByVal CRLDInLon1 As Double, ByVal CRLDInLat2 As Double, ByVal CRLDInLon2 As Double) As Double

        Dim CRLDDistance As Double
        Dim CRLDInLat1Rads As Double
        Dim CRLDInLon1Rads As Double
        Dim CRLDInLat2Rads As Double
        Dim CRLDInLon2Rads As Double
        Dim CRLDDphi As Double
        Dim CRLDdLonFmod As Double
        Dim CRLDdPsiFmod As Double
        Dim CRLDq As Double
        Dim CRLDTrueCourse As Double
        Dim CRLDConversionFactor As Double
        Dim CRLDConstantToConvertRadians As Double
        Dim CRLDM As Double

        ' Every working value starts at zero, so the error report below shows 0 for any step not
        ' reached before the failure.
        CRLDDistance = 0.0#
        CRLDdLonFmod = 0.0#
        CRLDdPsiFmod = 0.0#
        CRLDq = 0.0#
        CRLDTrueCourse = 0.0#
        CRLDConversionFactor = 0.0#
        CRLDConstantToConvertRadians = 0.0#
        CRLDInLat1Rads = 0.0#
        CRLDInLon1Rads = 0.0#
        CRLDInLat2Rads = 0.0#
        CRLDDphi = 0.0#

        Try

            'Calculate conversion factor
            CRLDConversionFactor = (2.0# * Math.PI) / 360.0#   'Calculation = 0.0174532925199433

            'Find radians inverse value (multiplication more speedy than division)
            CRLDConstantToConvertRadians = 180.0# / Math.PI  'Calculation = 57.2957795130823

            'Nautical miles per radian
            CRLDM = 3437.7467707849396

            CRLDInLat1Rads = CRLDConversionFactor * CRLDInLat1
            CRLDInLon1Rads = CRLDConversionFactor * CRLDInLon1
            CRLDInLat2Rads = CRLDConversionFactor * CRLDInLat2
            CRLDInLon2Rads = CRLDConversionFactor * CRLDInLon2

            'Calculate the Change in Longitude, taken into the range 0 - 2*PI (VB Mod keeps the sign, so 2*PI is added first)
            CRLDdLonFmod = ((CRLDInLon2Rads - CRLDInLon1Rads) Mod (2.0# * Math.PI) + 2.0# * Math.PI) Mod (2.0# * Math.PI)

            'Calculate the reverse Change in Longitude, in the same range
            CRLDdPsiFmod = ((CRLDInLon1Rads - CRLDInLon2Rads) Mod (2.0# * Math.PI) + 2.0# * Math.PI) Mod (2.0# * Math.PI)

            'Calculate the Change in Latitude (Dphi)
            CRLDDphi = Math.Log(Math.Tan(CRLDInLat2Rads / 2.0# + Math.PI / 4.0#) / Math.Tan(CRLDInLat1Rads / 2.0# + Math.PI / 4.0#))

            'Check for equator controlled course
            If Math.Abs(CRLDInLat2Rads - CRLDInLat1Rads) < Math.Sqrt(10 ^ -15) Then
                ' With almost no change in latitude, dPhi is near zero and the ratio below becomes
                ' 0/0, which gives NaN for an exact east-west leg. The limit of that ratio is
                ' cos(lat). The threshold is √1e-15 ≈ 3.16e-8 rad, about 0.0001 nm.
                CRLDq = Math.Cos(CRLDInLat1Rads)
            Else
                ' q scales the longitude change for the stretched latitude scale. From 0° to 1°
                ' latitude it is 0.0174533 / 0.0174544 ≈ 0.9999.
                CRLDq = (CRLDInLat2Rads - CRLDInLat1Rads) / CRLDDphi 'Normal calculation
            End If

            'Use the smaller of the two longitude changes
            If CRLDdLonFmod < CRLDdPsiFmod Then
                ' The longitude change is squared in the distance, so its sign does not affect the
                ' result.
                CRLDTrueCourse = Math.Atan2(-CRLDdLonFmod, CRLDDphi) Mod (2.0# * Math.PI)
                ' Distance in radians of arc is √((q·dLon)² + dLat²). Due north by 1°: √(0 +
                ' 0.0174533²) = 0.0174533 rad, and 0.0174533 × 3437.747 = 60 nm. The nm-per-radian
                ' constant is 60 × 180 / π.
                CRLDDistance = Math.Sqrt(CRLDq * CRLDq * (CRLDdLonFmod * CRLDdLonFmod) + ((CRLDInLat2Rads - CRLDInLat1Rads) * (CRLDInLat2Rads - CRLDInLat1Rads)))
            Else
                CRLDTrueCourse = Math.Atan2(CRLDdPsiFmod, CRLDDphi) Mod (2.0# * Math.PI)
                CRLDDistance = Math.Sqrt(CRLDq * CRLDq * (CRLDdPsiFmod * CRLDdPsiFmod) + ((CRLDInLat2Rads - CRLDInLat1Rads) * (CRLDInLat2Rads - CRLDInLat1Rads)))
            End If

            'Calculate distance
            CalculateRhumbLineDistance = CRLDM * CRLDDistance

        Catch ex As Exception
            ErrorParameter(1).ParamName = "Input Coordinates"
            ErrorParameter(1).ParamValue = CRLDInLat1 & " " & CRLDInLon1 & " " & CRLDInLat2 & " " & CRLDInLon2
            ErrorParameter(2).ParamName = "Dphi"
            ErrorParameter(2).ParamValue = CRLDDphi
            ErrorParameter(3).ParamName = "q"
            ErrorParameter(3).ParamValue = CRLDq
            ErrorParameter(4).ParamName = "tc"
            ErrorParameter(4).ParamValue = CRLDTrueCourse
            ErrorParameter(5).ParamName = "d"
            ErrorParameter(5).ParamValue = CRLDDistance


            ' ProcessErrorMessage ends the program, so this function never returns after an error.
            ProcessErrorMessage("Function CalculateRhumbLineDistance - Unexpected error", ex.Message)
        End Try

    End Function

    '************************************************************************************************************
    '** Procedure calculates the Rhumb Line (loxodromic) heading between two [lat / long] coordinates
    '** Inputs: Degrees for coordinate 1 [lat / long]
    '**         Degrees for coordinate 2 [lat / long]
    '** Output: True heading (compass bearing) from coordinate 1 to coordinate 2
    '** Inputs, Outputs and uses the ErrorParameters() Array
    '************************************************************************************************************
    '   It has been adapted from the Vincenty Inverse Solution of Geodesics on the Ellipsoid
    '************************************************************************************************************
    Public Function CalculateRhumbLineHeading(ByVal CRLHinlat1 As Double, ByVal CRLHinlon1 As Double, ByVal CRLHinlat2 As Double, ByVal CRLHinlon2 As Double) As Double

        Dim CRLHConversionFactor As Double
        Dim CRLHConstantToConvertRadians As Double
        Dim CRLHheading As Double
        Dim CRLHTan1 As Double
        Dim CRLHTan2 As Double
        Dim CRLHrInLat1 As Double
        Dim CRLHrInLon1 As Double
        Dim CRLHrInLat2 As Double
        Dim CRLHrInLon2 As Double
        Dim CRLHdPhi As Double
        Dim CRLHTrueCourse As Double
        Dim CRLHTc As Double
        Dim CRLHFractionalPartOfTC As Double
        Dim CRLHDivisor As Double
        Dim CRLHDividend As Double

        CRLHConversionFactor = 0.0#
        CRLHConstantToConvertRadians = 0.0#
        CRLHrInLat1 = 0.0#
        CRLHrInLon1 = 0.0#
        CRLHrInLat2 = 0.0#
        CRLHrInLon2 = 0.0#
        CRLHTrueCourse = 0.0#
        CRLHTan2 = 0.0#
        CRLHTan1 = 0.0#
        CRLHdPhi = 0.0#
        CRLHTc = 0.0#
        CRLHDivisor = 0.0#
        CRLHDividend = 0.0#
        CRLHFractionalPartOfTC = 0.0#

        Try
            'Calculate conversion factor
            CRLHConversionFactor = (2.0# * Math.PI) / 360.0#   'Calculation = 0.0174532925199433

            'Find radians inverse value (radians - degrees conversion!)
            '   (multiplication slightly faster than division)
            CRLHConstantToConvertRadians = 180.0# / Math.PI 'Calculation = 57.2957795130823

            'find heading
            'convert input degrees to radians
            CRLHrInLat1 = CRLHConversionFactor * CRLHinlat1
            CRLHrInLon1 = CRLHConversionFactor * CRLHinlon1
            CRLHrInLat2 = CRLHConversionFactor * CRLHinlat2
            CRLHrInLon2 = CRLHConversionFactor * CRLHinlon2

            'Calculate dPhi
            CRLHTan2 = Math.Tan(CRLHrInLat2 / 2.0# + Math.PI / 4.0#)
            CRLHTan1 = Math.Tan(CRLHrInLat1 / 2.0# + Math.PI / 4.0#)
            ' dPhi is the latitude difference on the Mercator stretched scale. From 0° to 1° it is
            ' ln(tan 45.5° / tan 45°) ≈ 0.017454. At ±90° the Tan term reaches 0 or its pole, so
            ' dPhi becomes infinite or very large; Double arithmetic does not raise for this.
            CRLHdPhi = Math.Log(CRLHTan2 / CRLHTan1)

            'Calculate true course from dLam (dividend) and dPhi (divisor)
            CRLHDivisor = CRLHdPhi
            ' Longitude change is east-positive and dPhi north-positive, so Atan2(east, north)
            ' measures clockwise from north. Due east gives Atan2(+, 0) = π/2, which is 90°.
            CRLHDividend = CRLHrInLon2 - CRLHrInLon1
            ' The change is taken the short way round, into the range -PI to PI, so a course across
            ' the 180° meridian points the near way.
            If CRLHDividend > Math.PI Then CRLHDividend = CRLHDividend - 2.0# * Math.PI
            If CRLHDividend < -Math.PI Then CRLHDividend = CRLHDividend + 2.0# * Math.PI
            ' Identical start and end give Atan2(0, 0) = 0, so the heading is 0°.
            CRLHTc = Math.Atan2(CRLHDividend, CRLHDivisor)

            'Reduce the course to the range 0 - 2*PI
            CRLHDividend = CRLHTc
            ' Int rounds toward negative infinity, so a negative course gains one whole turn. For
            ' example, −π/2 gives Int(−0.25) = −1, then −π/2 + 2π = 3π/2, which becomes 270°.
            CRLHDivisor = 2.0# * Math.PI

            'Remove the whole units of 2*PI, and leave ONLY the fractional part (uncorrected course)
            CRLHFractionalPartOfTC = CRLHDividend - CRLHDivisor * Int(CRLHDividend / CRLHDivisor)

            'Check for results < 0
            If CRLHFractionalPartOfTC < 0.0# Then
                CRLHFractionalPartOfTC = CRLHFractionalPartOfTC + CRLHDivisor    'Add "2*PI" to results less than zero
            End If

            ' The heading comes out in degrees, from 0 up to but not including 360.
            CRLHheading = CRLHConstantToConvertRadians * CRLHFractionalPartOfTC

        Catch ex As Exception
            ErrorParameter(1).ParamName = "Input Coordinates"
            ErrorParameter(1).ParamValue = CRLHinlat1 & " " & CRLHinlon1 & " " & CRLHinlat2 & " " & CRLHinlon2
            ErrorParameter(2).ParamName = "TrueCourse"
            ErrorParameter(2).ParamValue = CRLHTrueCourse

            ProcessErrorMessage("Function CalculateRhumbLineHeading - Unexpected error", ex.Message)
        End Try

        ' After an error the program has already ended, so this return runs only on success.
        Return CRLHheading

    End Function


    '************************************************************************************************************
    '** Procedure calculates the end [Lat, Lon] coordinates of a heading / distance starting from given [Lat, Lon]
    '** Inputs: Degrees for initial coordinates [lat / long]
    '**         Distance to travel (nautical miles)
    '**         heading
    '** Outputs: Calculated end coordinates for heading / distance
    '** Inputs, Outputs and uses the ErrorParameters() Array
    '************************************************************************************************************
    '   It has been adapted from the Vincenty Inverse Solution of Geodesics on the Ellipsoid
    '************************************************************************************************************

    Public Sub GenerateRhumbLineLatLong(ByVal GRLLLInLat As Double, ByVal GRLLLInLon As Double, ByVal GRLLLInDistance As Double, ByVal GRLLLInHeading As Double, _
                                     ByRef GRLLLCalculatedLat As Double, ByRef GRLLLCalculatedLon As Double)

        Dim GRLLLConversionFactor As Double
        Dim GRLLLConstantToConvertRadians As Double
        Dim GRLLLrInLat As Double
        Dim GRLLLrInLon As Double
        Dim GRLLLDistance As Double
        Dim GRLLLrInHeading As Double
        Dim GRLLLdPhi As Double
        Dim GRLLLdLon As Double
        Dim GRLLLcLambDivisor As Double

        'Initialise variables
        GRLLLConversionFactor = 0.0#
        GRLLLConstantToConvertRadians = 0.0#
        GRLLLrInLat = 0.0#
        GRLLLrInLon = 0.0#
        GRLLLDistance = 0.0#
        GRLLLrInHeading = 0.0#
        GRLLLdPhi = 0.0#
        GRLLLdLon = 0.0#
        GRLLLcLambDivisor = 0.0#

        ' Distance goes from nm to degrees (÷60) to radians: 60 nm → 1° → 0.0174533 rad. The
        ' heading is in degrees clockwise from north.
        Try
            'Calculate conversion factor
            GRLLLConversionFactor = (2.0# * Math.PI) / 360.0#   'Calculation = 0.0174532925199433

            'Find radians inverse value (radians - degrees conversion!)
            '   (multiplication slightly faster than division)
            GRLLLConstantToConvertRadians = 180.0# / Math.PI 'Calculation = 57.2957795130823

            'Convert input coordinates to radians
            GRLLLrInLat = GRLLLConversionFactor * GRLLLInLat
            GRLLLrInLon = GRLLLConversionFactor * GRLLLInLon

            'Convert distance from nautical miles to radians (divide by 60 for degrees)
            GRLLLDistance = GRLLLConversionFactor * GRLLLInDistance / 60.0#

            'Convert course to radians
            GRLLLrInHeading = GRLLLConversionFactor * GRLLLInHeading

            'Start vincenty with calculation of Lat2
            GRLLLCalculatedLat = GRLLLrInLat + GRLLLDistance * Math.Cos(GRLLLrInHeading)

            'Calculate dPhi
            GRLLLdPhi = Math.Log(Math.Tan(GRLLLCalculatedLat / 2.0# + Math.PI / 4.0#) / Math.Tan(GRLLLrInLat / 2 + Math.PI / 4))

            'Check for equator controlled course
            If Math.Abs(GRLLLCalculatedLat - GRLLLrInLat) < Math.Sqrt(10 ^ -15) Then
                ' This is the same near-zero dPhi guard as in the distance routine. A due-east leg
                ' at 60° latitude keeps its latitude, so q = cos 60° = 0.5. Then 60 nm covers
                ' 0.0174533 / 0.5 = 0.0349 rad, which is 2° of longitude.
                GRLLLcLambDivisor = Math.Cos(GRLLLrInLat)
            Else
                ' CalculatedLat still holds radians here and must stay so until dPhi and q are
                ' done.
                GRLLLcLambDivisor = (GRLLLCalculatedLat - GRLLLrInLat) / GRLLLdPhi  'Normal calculation
            End If

            'Calculate dLon from q
            GRLLLdLon = (GRLLLDistance * Math.Sin(GRLLLrInHeading)) / GRLLLcLambDivisor

            'Find calculated longitude
            '   Adding PI, taking Mod 2*PI and subtracting PI brings the result back into the -PI to PI range
            '   (VB Mod keeps the sign of a negative value, so 2*PI is added and Mod taken again first)
            GRLLLCalculatedLon = (((GRLLLrInLon + GRLLLdLon + Math.PI) Mod (2 * Math.PI) + 2 * Math.PI) Mod (2 * Math.PI)) - Math.PI

            'Convert OUTPUT radians to degrees for output values
            GRLLLCalculatedLat = GRLLLConstantToConvertRadians * GRLLLCalculatedLat
            ' Longitude wrap example: 3.3 rad gives (3.3 + π) Mod 2π − π ≈ −2.983 rad, about
            ' −170.9°.
            GRLLLCalculatedLon = GRLLLConstantToConvertRadians * GRLLLCalculatedLon

        Catch ex As Exception
            ' An error before the final conversion leaves the ByRef outputs holding radians or the
            ' caller's values, and that is what "Output Coordinates" then shows.
            ErrorParameter(1).ParamName = "Input Coordinates"
            ErrorParameter(1).ParamValue = GRLLLInLat & " " & GRLLLInLon
            ErrorParameter(2).ParamName = "Input Distance"
            ErrorParameter(2).ParamValue = GRLLLInDistance
            ErrorParameter(3).ParamName = "Input Heading"
            ErrorParameter(3).ParamValue = GRLLLInHeading
            ErrorParameter(4).ParamName = "Distance"
            ErrorParameter(4).ParamValue = GRLLLDistance
            ErrorParameter(5).ParamName = "TrueCourse"
            ErrorParameter(5).ParamValue = GRLLLrInHeading
            ErrorParameter(6).ParamName = "Dphi"
            ErrorParameter(6).ParamValue = GRLLLdPhi
            ErrorParameter(7).ParamName = "q"
            ErrorParameter(7).ParamValue = GRLLLcLambDivisor
            ErrorParameter(8).ParamName = "Dlon"
            ErrorParameter(8).ParamValue = GRLLLdLon
            ErrorParameter(9).ParamName = "Output Coordinates"
            ErrorParameter(9).ParamValue = GRLLLCalculatedLat & " " & GRLLLCalculatedLon

            ProcessErrorMessage("Procedure GenerateRhumbLineLatlong - Unexpected error", ex.Message)
        End Try

    End Sub

End Module
